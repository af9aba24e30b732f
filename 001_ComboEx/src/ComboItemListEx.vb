' Extends the generic list so that items added through these overloads record their zero-based
' position, which the combo control uses as SelectedIndex.
Option Strict On

Imports System.Collections.Generic
Imports System.Security

Public Class ComboItemListEx
    Inherits List(Of ComboItemEx)

    Public Shadows Sub Add(ByVal setText As String)
        MyBase.Add(New ComboItemEx(setText))
        Me.Last.WriteIndex(Me.Count - 1)
    End Sub

    ''' <summary>
    ''' Example: on a two-item list, the new item gets index 2. Calls made through a base List
    ''' reference bypass this numbering.
    ''' </summary>
    Public Shadows Sub Add(ByVal setItem As ComboItemEx)
        MyBase.Add(setItem)
        setItem.WriteIndex(Me.Count - 1)
    End Sub

    Public Shadows Sub AddRange(ByVal ParamArray setText() As String)
        For I As Integer = 0 To setText.Length - 1
            MyBase.Add(New ComboItemEx(setText(I)))
            Me.Last.WriteIndex(Me.Count - 1)
        Next
    End Sub
End Class
