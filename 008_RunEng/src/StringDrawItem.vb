' Draws a single string through DxLib as a textured chip that is built once, when the object is
' constructed. The constructor stores text, size, position, colour and depth and calls CreateChip,
' which makes the font chip and sets it fully opaque; Render then places and draws it, and Dispose
' frees its texture. Changing the text, size, position, colour or depth properties afterwards only
' updates the stored values and does not rebuild the chip.
Imports DxLib

Public Class StringDrawItem
    Implements IDisposable

    Public Enum DrawDepth
        Mono
        Four
    End Enum

    Private lCharChip As DxVector.CHIP
    Private lsetChar As String = ""
    Private lSize As Integer = 12
    Private lColorArgb As New Color
    Private lShowDevice As DxDrawSet

    Private lX As Integer
    Private lY As Integer

    ''' <summary>
    ''' Set by CreateChip and cleared by Dispose; Render draws only while it is True.
    ''' </summary>
    Private flgInitialized As Boolean = False

    ''' <summary>
    ''' Passed to MakeFont when the chip is made; Four is used unless the constructor is given
    ''' another value.
    ''' </summary>
    Private lDepth As DrawDepth = DrawDepth.Four
    Public Property Depth() As DrawDepth
        Get
            Return lDepth
        End Get
        Set(ByVal value As DrawDepth)
            lDepth = value
        End Set
    End Property

    Public Property Y() As Integer
        Get
            Return lY
        End Get
        Set(ByVal value As Integer)
            lY = value
        End Set
    End Property

    Public Property X() As Integer
        Get
            Return lX
        End Get
        Set(ByVal value As Integer)
            lX = value
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return lColorArgb
        End Get
        Set(ByVal value As Color)
            lColorArgb = value
        End Set
    End Property
    ''' <summary>
    ''' Clamps the alpha to the range 0 to 255, so 300 becomes 255 and -5 becomes 0, and reapplies
    ''' the stored colour's red, green and blue with it. It uses the device, so it must not be
    ''' called after Dispose.
    ''' </summary>
    Public Sub SetAlpha(ByVal val As Integer)
        If val > 255 Then val = 255
        If val < 0 Then val = 0
        lShowDevice.DxObj.SetColor(val, lColorArgb.R, lColorArgb.G, lColorArgb.B, lCharChip)
    End Sub

    Public Property Size() As Integer
        Get
            Return lSize
        End Get
        Set(ByVal value As Integer)
            lSize = value
        End Set
    End Property

    Public Property CharChip() As DxVector.CHIP
        Get
            Return lCharChip
        End Get
        Set(ByVal value As DxVector.CHIP)
            lCharChip = value
        End Set
    End Property


    Public Property SetChar() As String
        Get
            Return lsetChar
        End Get
        Set(ByVal value As String)
            lsetChar = value
        End Set
    End Property
    Public Sub New(ByVal setStr As String, _
                   ByVal setSize As Integer, _
                   ByVal setX As Integer, _
                   ByVal setY As Integer, _
                   ByVal setColor As Color, _
                   ByVal setShowDev As DxDrawSet, _
                   ByVal setDepth As DrawDepth)
        lShowDevice = setShowDev
        lsetChar = setStr
        lSize = setSize
        lX = setX
        lY = setY
        lColorArgb = setColor
        lDepth = setDepth
        ' Must run after the fields above are set, since the chip is built from them.
        CreateChip()
    End Sub
    Private Sub CreateChip()
        ' Guards against building the chip a second time.
        If Not flgInitialized Then
            lShowDevice.DxObj.MakeFont(lCharChip, lX, lY, lSize, lsetChar, lDepth)
            lShowDevice.DxObj.SetColor(255, lColorArgb.R, lColorArgb.G, lColorArgb.B, lCharChip)
        End If
        flgInitialized = True
    End Sub
    Public Sub Render(ByVal setOffsetX As Integer, ByVal setOffsetY As Integer)

        If flgInitialized Then
            ' Places the chip with the offsets passed in; X and Y were used only when the chip was
            ' made.
            lShowDevice.DxObj.SetPosition(lCharChip, setOffsetX, setOffsetY)
            lShowDevice.DxObj.RenderPolygone(lCharChip)
        End If

    End Sub

    Public Sub SetLock(ByVal Value As Boolean)
        lCharChip.lockshowpos = Value
    End Sub

#Region "デストラクタ"

    'IDisposable
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' アイテムは明示的に削除する必要があります
    ' IDisposable を実装するクラスは Dispose を呼び出す必要があります
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            flgInitialized = False
            ' The texture is freed only while the device object still exists; otherwise
            ' Debugger.Break is called.
            If lShowDevice.DxObj IsNot Nothing Then
                If lCharChip.Texture IsNot Nothing Then
                    Dim errPtr = lShowDevice.DxObj.CleanupTexture(lCharChip.Texture)
                End If
            Else
                Debugger.Break()
            End If
            ' After this, calls that use the chip or device fail, while Render simply draws
            ' nothing.
            lCharChip = Nothing
            lShowDevice = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic はこのコードを、削除可能なパターンを正しく実装できるように追加しました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
