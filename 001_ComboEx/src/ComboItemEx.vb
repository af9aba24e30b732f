' Holds one drop-down entry: its display text, an arbitrary tag object, and the position number
' assigned when the item is added to a ComboItemListEx.
Option Strict On

Imports System.Security

<Serializable()> _
Public Class ComboItemEx
    Dim lText As String
    Dim lTag As Object
    Dim lIndex As Integer

    Public Sub New(ByVal setText As String)
        lText = setText
    End Sub

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Set by ComboItemListEx when adding, and nothing renumbers it later.
    ''' </summary>
    Public Sub WriteIndex(ByVal setInt As Integer)
        lIndex = setInt
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return lIndex
        End Get
    End Property

    ''' <summary>
    ''' Returns the text, so the item shows its label wherever it is converted to a string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return lText
    End Function

    Public Property Tag() As Object
        Get
            Return lTag
        End Get
        Set(ByVal value As Object)
            lTag = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return lText
        End Get
        Set(ByVal value As String)
            lText = value
        End Set
    End Property
End Class
