''' <summary>
''' Holds the per-item state of a program list: display text, an arbitrary tag, back and fore
''' colours, selection, an auto-colour switch, an integer check flag and a position index. Each
''' public property only stores or returns its backing field, so drawing, colouring and flag
''' handling happen in code that reads these values. Index has no setter, but lIndex is Friend, so
''' only code in the same assembly can assign it; until then it reads -1.
''' </summary>
<ComClass()> _
Public Class ProgramListItem

    '====================== Property values ==========================
    Private lTag As Object
    Private lText As String
    ''' <summary>
    ''' Colours start as black on white, and the setters accept any value without checking.
    ''' </summary>
    Private lBackColor As Color = Color.White
    Private lForeColor As Color = Color.Black
    Private lSelected As Boolean
    ''' <summary>
    ''' Starts True, while Selected and CheckFlag start False and zero.
    ''' </summary>
    Private lAutoColor As Boolean = True

    '====================== Class values ======================
    Friend lIndex As Integer = -1
    Private lChkFlag As Integer

    Public Property CheckFlag As Integer
        Get
            Return lChkFlag
        End Get
        Set(value As Integer)
            lChkFlag = value
        End Set
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return lIndex
        End Get
    End Property

    Public Property AutoColor As Boolean
        Get
            Return lAutoColor
        End Get
        Set(value As Boolean)
            lAutoColor = value
        End Set
    End Property

    Public Property Tag As Object
        Get
            Return lTag
        End Get
        Set(setTag As Object)
            lTag = setTag
        End Set
    End Property

    Public Property Text As String
        Get
            Return lText
        End Get
        Set(setText As String)
            lText = setText
        End Set
    End Property

    Public Property BackColor As Color
        Get
            Return lBackColor
        End Get
        Set(setBackColor As Color)
            lBackColor = setBackColor
        End Set
    End Property

    Public Property ForeColor As Color
        Get
            Return lForeColor
        End Get
        Set(setForeColor As Color)
            lForeColor = setForeColor
        End Set
    End Property

    Public Property Selected As Boolean
        Get
            Return lSelected
        End Get
        Set(value As Boolean)
            lSelected = value
        End Set
    End Property

End Class

''' <summary>
''' Event data naming which item's flag changed and which mouse button caused it; both values are
''' fixed by the constructor, as neither property has a setter.
''' </summary>
Public Class FlagChangedEventArgs
    Public Sub New(setIndex As Integer, setMouseButton As MouseButtons)
        lIndex = setIndex
        lMouseButton = setMouseButton
    End Sub
    Private lIndex As Integer
    Private lMouseButton As System.Windows.Forms.MouseButtons
    Public ReadOnly Property Index As Integer
        Get
            Return lIndex
        End Get
    End Property
    Public ReadOnly Property MouseButton As System.Windows.Forms.MouseButtons
        Get
            Return lMouseButton
        End Get
    End Property
End Class
