''' <summary>
''' Places one cell of a MapChips sheet on a drawing device at a screen position, size and alpha.
''' Each setter that changes the look rebuilds the vertex data through CreateChip, which does
''' nothing until a device, a non-zero width and height and a chip sheet are all present. The source
''' cell comes from PicturePointX and PicturePointY scaled by the chip size. Clones share the sheet
''' and the device with the original.
''' </summary>
Public Class PutChips
    Implements IDisposable, ICloneable
#Region "変数宣言"
    Private lLeft As Integer
    Private lTop As Integer
    Private lPicturePointX As Integer
    Private lPicturePointY As Integer
    Private lWidth As UInt16
    Private lHeight As UInt16

    Private lChipPicture As MapChips
    Private lchpChip As DxLib.DxVector.CHIP
    Private lAlpha As Byte = 255

    Private lShowDevice As DxDrawSet
#End Region

    Public Sub New(ByVal getShowDevice As DxDrawSet)
        ' The device is fixed here; with Nothing, CreateChip never builds vertices.
        lShowDevice = getShowDevice
    End Sub

    ''' <summary>
    ''' Two placements match when they show the same cell of the same MapChips instance, compared by
    ''' reference; position, size and alpha are ignored.
    ''' </summary>
    Public Function EqualsChip(ByVal mChip As PutChips) As Boolean
        If (mChip.PicturePointX = Me.PicturePointX And mChip.PicturePointY = Me.PicturePointY And mChip.ChipPicture Is Me.ChipPicture) Then
            EqualsChip = True
        Else
            EqualsChip = False
        End If
    End Function
    Public Property Alpha() As Integer
        Get
            Return lAlpha
        End Get
        Set(ByVal value As Integer)
            ' Clamps to the byte range: 300 becomes 255 and -5 becomes 0, before the chip is
            ' rebuilt.
            If value > 255 Then
                lAlpha = 255
            ElseIf value < 0 Then
                lAlpha = 0
            Else
                lAlpha = value
            End If
            Me.CreateChip()
        End Set
    End Property

    Public Property PicturePointX() As Integer
        Get
            Return Me.lPicturePointX
        End Get
        Set(ByVal value As Integer)
            Me.lPicturePointX = value
            Me.CreateChip()
        End Set
    End Property
    Public Property PicturePointY() As Integer
        Get
            Return Me.lPicturePointY
        End Get
        Set(ByVal value As Integer)
            Me.lPicturePointY = value
            Me.CreateChip()
        End Set
    End Property
    Public Property ChipPicture() As MapChips
        Get
            Return lChipPicture
        End Get
        Set(ByVal Value As MapChips)
            lChipPicture = Value
            Me.CreateChip()
        End Set
    End Property
    Public Property Chip() As DxLib.DxVector.CHIP
        Get
            Return lchpChip
        End Get
        Set(ByVal value As DxLib.DxVector.CHIP)
            ' Replaces the vertex data directly without calling CreateChip; the next setter that
            ' calls CreateChip builds it again.
            lchpChip = value
        End Set
    End Property

    Public Property Left() As Integer
        Get
            Return lLeft
        End Get
        Set(ByVal Value As Integer)
            lLeft = Value
            Me.CreateChip()
        End Set
    End Property
    Public Property Top() As Integer
        Get
            Return lTop
        End Get
        Set(ByVal Value As Integer)
            lTop = Value
            Me.CreateChip()
        End Set
    End Property
    Public Property Width() As UInt16
        Get
            Return lWidth
        End Get
        Set(ByVal Value As UInt16)
            lWidth = Value
            Me.CreateChip()
        End Set
    End Property
    Public Property Height() As UInt16
        Get
            Return lHeight
        End Get
        Set(ByVal Value As UInt16)
            lHeight = Value
            Me.CreateChip()
        End Set
    End Property
    ''' <summary>
    ''' The source rectangle spans PicturePointX*Width to PicturePointX*Width+Width across and
    ''' PicturePointY*Height to that plus Height down: PicturePointX 3 with Width 32 gives 96 to
    ''' 128.
    ''' </summary>
    Public Sub CreateChip()
        If Not lShowDevice Is Nothing Then
            ' Setters called before the sheet, width and height are all set do nothing here, so
            ' they can be set in any order and the last one builds the chip.
            If Me.lHeight <> 0 And Me.lWidth <> 0 And Not Me.lChipPicture Is Nothing Then
                lShowDevice.DxObj.AddVertex(Me.lchpChip, Me.lLeft, Me.lTop, lWidth, lHeight, lChipPicture(lShowDevice).ltexPicture, Me.lPicturePointX * Width, _
                                            Me.lPicturePointX * Width + Width, Me.lPicturePointY * Height, Me.lPicturePointY * Height + Height, Me.lAlpha)
            End If
        End If
    End Sub

    Public Sub SetLock(ByVal setVal As Boolean)
        ' Writes straight into the chip's lockshowpos without rebuilding the vertices.
        lchpChip.lockshowpos = setVal
    End Sub

    ''' <summary>
    ''' 値を複製します
    ''' </summary>
    ''' <returns>複製結果であり，PutChips型の新しいインスタンスです</returns>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' Shallow copy: the chip sheet and the device are shared with the original.
        Return Me.MemberwiseClone
    End Function
    Public Shadows Function Clone() As PutChips
        Return MemberwiseClone()
    End Function


#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Clears the texture reference and the chip, sheet and device references on the first
            ' call only.
            lchpChip.Texture = Nothing
            lchpChip = Nothing
            lChipPicture = Nothing
            lShowDevice = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
