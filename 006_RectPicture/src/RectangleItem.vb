' Holds a rectangle's position, size, border pen and optional bitmap, and owns the drawing
' resources it holds. The coordinate and color properties read and write straight through the
' public lRect and lPen fields, so both routes change the same state. Dispose releases the pen and
' bitmap once. After Dispose, members that touch lPen must not be used.
Imports System.Runtime.InteropServices

<Serializable(), ComClass()> Public Class RectangleItem : Implements IDisposable
    ''' <summary>
    ''' Rectangle is a structure, so the X, Y, Width and Height properties write into this field
    ''' itself rather than into a copy.
    ''' </summary>
    Public lRect As Rectangle = New Rectangle
    ''' <summary>
    ''' Color and BorderWidth are stored only in this pen, not in fields of their own.
    ''' </summary>
    Public lPen As Pen = New Pen(Color.Black)
    Private lMoveEnable As Boolean = True
    Private lSizeChangeEnable As Boolean = True
    Private lBitmap As Bitmap
    Private lTag As Object
    ''' <summary>
    ''' The color is not kept separately; it is applied to the pen created in the field initializer.
    ''' </summary>
    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal setColor As Color)
        lRect.X = x
        lRect.Y = y
        lRect.Width = Width
        lRect.Height = Height

        lPen.Color = setColor
    End Sub

    Public Sub New()

    End Sub

    <ComVisible(False)> Public Property Tag As Object
        Get
            Return lTag
        End Get
        Set(value As Object)
            lTag = value
        End Set
    End Property
    ''' <summary>
    ''' Any bitmap still held here when the item is disposed is disposed with it, so assigning one
    ''' hands over its ownership.
    ''' </summary>
    Property ShowBitmap() As Bitmap
        Get
            Return lBitmap
        End Get
        Set(bmp As Bitmap)
            lBitmap = bmp
        End Set
    End Property
    Property Color() As Color
        Get
            Return lPen.Color
        End Get
        Set(ByVal NewValue As Color)
            lPen.Color = NewValue
        End Set
    End Property
    Property MoveEnable() As Boolean
        Get
            Return lMoveEnable
        End Get
        Set(ByVal Enable As Boolean)
            lMoveEnable = Enable
        End Set
    End Property
    Property SizeChangeEnable() As Boolean
        Get
            Return lSizeChangeEnable
        End Get
        Set(ByVal Enable As Boolean)
            lSizeChangeEnable = Enable
        End Set
    End Property
    Property BorderWidth() As Integer
        Get
            ' The pen width is a Single and CInt rounds it half to even, so a width of 2.5 reads
            ' back as 2 and 3.5 reads back as 4.
            Return CInt(lPen.Width)
        End Get
        Set(ByVal NewValue As Integer)
            lPen.Width = NewValue
        End Set
    End Property

    Property X() As Integer
        Get
            Return lRect.X
        End Get
        Set(ByVal NewValue As Integer)
            lRect.X = NewValue
        End Set
    End Property
    Property Y() As Integer
        Get
            Return lRect.Y
        End Get
        Set(ByVal NewValue As Integer)
            lRect.Y = NewValue
        End Set
    End Property
    Property Width() As Integer
        Get
            Return lRect.Width
        End Get
        Set(ByVal NewValue As Integer)
            lRect.Width = NewValue
        End Set
    End Property
    Property Height() As Integer
        Get
            Return lRect.Height
        End Get
        Set(ByVal NewValue As Integer)
            lRect.Height = NewValue
        End Set
    End Property

    Private disposedValue As Boolean = False        ' 偵測多餘的呼叫

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not checked, so the pen and bitmap are released the same way on
        ' every path.
        If Not Me.disposedValue Then
            If lPen IsNot Nothing Then
                lPen.Dispose()
            End If
            If lBitmap IsNot Nothing Then
                lBitmap.Dispose()
            End If
            lPen = Nothing
            lBitmap = Nothing
        End If
        ' Because this flag is set, a second Dispose call skips the release entirely.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 請勿變更這個程式碼。請將清除程式碼放入上方的 Dispose(disposing As Boolean) 中。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
