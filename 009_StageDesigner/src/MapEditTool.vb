''' <summary>
''' マップエディタのツールを提供する
''' </summary>
''' <remarks>このクラスを継承していることによりマップエディタで利用できる</remarks>
Public Class MapEditTool
    Implements IDisposable

    ''' <summary>範囲選択を行うクラス</summary>
    Protected WithEvents SelectRect As RectSelect
    ''' <summary>
    ''' Owned by the tool: Dispose disposes it, and the SetChip setter replaces it without disposing
    ''' the old one.
    ''' </summary>
    Private lPutChip As SelChipInfo '設定するチップ情報

    ''' <summary>選択チップ情報</summary>
    Public Property SetChip() As SelChipInfo
        Set(ByVal value As SelChipInfo)
            lPutChip = value
        End Set

        Get
            Return lPutChip
        End Get
    End Property

    ''' <summary>
    ''' Device and interface are only referenced; Dispose clears them without disposing them.
    ''' </summary>
    Protected lShowDevice As RunEng.DxDrawSet '使用デバイス
    Protected lI_FMapEdit As MapEditInterface

    ''' <summary>
    ''' Subclasses read these to tell the main action from the sub action, and may swap them.
    ''' </summary>
    Protected MainMouseButton As System.Windows.Forms.MouseButtons = MouseButtons.Left
    Protected SubMouseButton As System.Windows.Forms.MouseButtons = MouseButtons.Right

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="EditInterface">参照する編集インターフェース</param>
    ''' <param name="getShowDevice">操作出力をする描画デバイス</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal EditInterface As MapEditInterface, ByVal getShowDevice As RunEng.DxDrawSet)
        MyBase.New()

        lI_FMapEdit = EditInterface
        lShowDevice = getShowDevice

        ' The range selector works on the same interface and device as the tool and is disposed
        ' along with it.
        SelectRect = New RectSelect(EditInterface, getShowDevice)
    End Sub

    'IDisposable
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ''' <summary>オブジェクトを解放する際に追加の処理を実行する</summary>
    Public Overridable Sub OnDispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>
    ''' オブジェクトリソースの解放
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeat calls do nothing. The references are cleared even when
        ' disposing is False, but only a True call disposes the owned selector and chip.
        If Not Me.disposedValue Then
            If disposing Then
                If SelectRect Is Nothing = False Then
                    SelectRect.Dispose()
                End If

                If lPutChip Is Nothing = False Then
                    lPutChip.Dispose()
                End If
            End If

            SelectRect = Nothing

            lPutChip = Nothing

            lShowDevice = Nothing
            lI_FMapEdit = Nothing

            OnDispose(disposing)
        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose( ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
