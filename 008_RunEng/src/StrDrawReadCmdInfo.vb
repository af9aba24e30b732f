''' <summary>
''' Carries StringDrawer.ReadCommand's result back to its caller. It holds whether depth drawing was
''' left on, the last X and Y offsets and the last character speed read from the markup. It also
''' holds whether any offset command appeared. The four values are fixed at construction, and only
''' the two flags can change afterwards.
''' </summary>
Public Class StrDrawReadCmdInfo
    Private flgAntiAliasing As Boolean
    Private bufXMargin As Integer
    Private bufYMargin As Integer
    Private bufScrDelay As Integer
    ''' <summary>
    ''' Both flags start true here, but ReadCommand always overwrites them with whether an x or y
    ''' command was actually read.
    ''' </summary>
    Private flgIsMarginSetX As Boolean = True
    Private flgIsMarginSetY As Boolean = True

    Public Property IsMarginSetY As Boolean
        Get
            Return flgIsMarginSetY
        End Get
        Set(value As Boolean)
            flgIsMarginSetY = value
        End Set
    End Property

    Public Property IsMarginSetX As Boolean
        Get
            Return flgIsMarginSetX
        End Get
        Set(value As Boolean)
            flgIsMarginSetX = value
        End Set
    End Property

    Public ReadOnly Property IsAntiAliasing As Boolean
        Get
            Return flgAntiAliasing
        End Get
    End Property

    Public ReadOnly Property XMargin As Integer
        Get
            Return bufXMargin
        End Get
    End Property

    Public ReadOnly Property YMargin As Integer
        Get
            Return bufYMargin
        End Get
    End Property

    Public ReadOnly Property ScrDelay As Integer
        Get
            Return bufScrDelay
        End Get
    End Property

    ''' <summary>
    ''' ReadCommand passes its depth flag as setAntiAliasing and the character speed as setScrDelay.
    ''' </summary>
    Public Sub New(ByVal setAntiAliasing As Boolean, ByVal setXMargin As Integer, ByVal setYMargin As Integer, ByVal setScrDelay As Integer)
        flgAntiAliasing = setAntiAliasing
        bufXMargin = setXMargin
        bufYMargin = setYMargin
        bufScrDelay = setScrDelay
    End Sub
End Class
