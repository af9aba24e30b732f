' Keeps a map-chip selection as start and end indices, each clamped to 0 through the referenced
' ChipInfo's EditCampusWidth or EditCampusHeight while ChipInfo is set. Setting StartX or StartY
' also moves EndX or EndY to the same value. A selection is therefore begun by setting the start
' coordinates and then widened by setting the end ones, and setting a start later discards the
' end. Dispose only drops the ChipInfo reference.
Imports RunEng.MapTool

''' <summary>
''' 選択マップチップの情報を格納するためのクラスです
''' </summary>
''' <remarks></remarks>
Public Class SelChipInfo
    Implements IDisposable

    ''' <summary>開始地点のマップチップインデックス（Ｘ座標）</summary>
    Private lStartX As Integer
    ''' <summary>開始地点のマ3プチップインデックス（Ｙ座標）</summary>
    Private lStartY As Integer
    ''' <summary>終了地点のマップチップインデックス（Ｘ座標）</summary>
    Private lEndX As Integer
    ''' <summary>終了地点のマップチップインデックス（Ｙ座標）</summary>
    Private lEndY As Integer
    ''' <summary>参照するマップチップの情報</summary>
    Public ChipInfo As RunEng.MapChips


    ''' <summary>開始地点のマップチップインデックス（Ｘ座標）</summary>
    Public Property StartX() As Integer
        Set(ByVal value As Integer)
            ' With ChipInfo Nothing no clamping occurs, so negative or oversized values are stored
            ' as given.
            If ChipInfo IsNot Nothing Then
                If value < 0 Then value = 0
                ' The upper bound is inclusive: with EditCampusWidth 20, a value of 25 stores 20
                ' and -3 stores 0.
                If value > ChipInfo.EditCampusWidth Then value = ChipInfo.EditCampusWidth
            End If
            lStartX = value
            ' Collapsing the end onto the start makes a one-chip selection, so EndX must be set
            ' after StartX or it is overwritten.
            lEndX = lStartX
        End Set
        Get
            Return lStartX
        End Get
    End Property

    ''' <summary>開始地点のマップチップインデックス（Ｙ座標）</summary>
    Public Property StartY() As Integer
        Set(ByVal value As Integer)
            If ChipInfo IsNot Nothing Then
                If value < 0 Then value = 0
                If value > ChipInfo.EditCampusHeight Then value = ChipInfo.EditCampusHeight
            End If
            lStartY = value
            lEndY = lStartY
        End Set
        Get
            Return lStartY
        End Get
    End Property

    ''' <summary>終了地点のマップチップインデックス（Ｘ座標）</summary>
    Public Property EndX() As Integer
        Set(ByVal value As Integer)
            If ChipInfo IsNot Nothing Then
                If value < 0 Then value = 0
                If value > ChipInfo.EditCampusWidth Then value = ChipInfo.EditCampusWidth
            End If
            ' No ordering against the start is enforced, so EndX may end up below StartX.
            lEndX = value
        End Set
        Get
            Return lEndX
        End Get
    End Property

    ''' <summary>終了地点のマップチップインデックス（Ｙ座標）</summary>
    Public Property EndY() As Integer
        Set(ByVal value As Integer)
            If ChipInfo IsNot Nothing Then
                If value < 0 Then value = 0
                If value > ChipInfo.EditCampusHeight Then value = ChipInfo.EditCampusHeight
            End If
            lEndY = value
        End Set
        Get
            Return lEndY
        End Get
    End Property

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Only the reference is dropped, and afterwards the setters store values without
            ' clamping.
            ChipInfo = Nothing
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
