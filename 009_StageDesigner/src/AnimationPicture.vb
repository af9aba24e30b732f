''' <summary>
''' A picture box control that previews one map object through its own DirectX draw set. Once
''' refProject is set, assigning ShowObject builds a new put object centred in the control. Render
''' draws that object only after the cycle stopwatch passes RENDER_CYCLE, unless the call is forced,
''' and otherwise paints a plain background. OnPaintEx calls Render while auto rendering is on.
''' Disposal releases the put object and device, and later Render calls then return at once.
''' </summary>
Public Class AnimationPicture
    Inherits PictureBoxEx

    Private lAutoRenderEn As Boolean = True

    '自動レンダリング
    Public Property AutoRenderEnable As Boolean
        Get
            Return lAutoRenderEn
        End Get
        Set(value As Boolean)
            lAutoRenderEn = value
        End Set
    End Property

    Private lrefProject As RunEng.Projects
    Private lShowDevice As RunEng.DxDrawSet
    Private lShowObject As RunEng.MapObjects
    Private lShowPutObject As RunEng.MapPutObject
    Private flgDisposing As Boolean = False

    Private lPlayAnimationIndex As Integer = 0

    '再生時に指定するアニメパターンインデックス
    Public Property PlayAnimationIndex As Integer
        Get
            Return lPlayAnimationIndex
        End Get
        Set(value As Integer)
            lPlayAnimationIndex = value
        End Set
    End Property

    Public Property ShowObject As RunEng.MapObjects
        Set(ByVal value As RunEng.MapObjects)
            lShowObject = value
            ' Assigning Nothing skips the rebuild, so the previous put object stays on screen.
            If value IsNot Nothing Then
                Initialize()
            End If
        End Set
        Get
            Return lShowObject
        End Get
    End Property

    Public ReadOnly Property ShowPutObject As RunEng.MapPutObject
        Get
            Return lShowPutObject
        End Get
    End Property

    Public Property refProject() As RunEng.Projects
        Set(value As RunEng.Projects)
            lrefProject = value
        End Set
        Get
            Return lrefProject
        End Get
    End Property

    '表示デバイス＆オブジェクト設定
    Private Sub Initialize()
        ' Without both a project and an object nothing is rebuilt, and flgInitialize keeps its
        ' earlier value.
        If (lrefProject Is Nothing) Or (lShowObject Is Nothing) Then Exit Sub

        ' The device is created once and reused for every later object.
        If Me.lShowDevice Is Nothing Then InitializeShowDev(True)
        If Me.lShowPutObject IsNot Nothing Then Me.lShowPutObject.Dispose()

        Me.lShowPutObject = New RunEng.MapPutObject(Me.lShowDevice, True, Nothing)
        Me.lShowPutObject.RefObjectList = Me.lrefProject.ObjectFileList
        Me.lShowPutObject.ObjectID = Me.lShowObject.ID

        '表示位置調整
        Dim X As Integer = CInt(Me.Width / 2 - Me.lShowObject.Width / 2)
        Dim Y As Integer = CInt(Me.Height / 2 - Me.lShowObject.Height / 2)
        Me.lShowPutObject.X = X
        Me.lShowPutObject.Y = Y

        flgInitialize = True
    End Sub

    Private Sub InitializeShowDev(ByVal MakeDev As Boolean)
        If MakeDev Then Me.lShowDevice = New RunEng.DxDrawSet

        ' A failed init only reports the error, and zoom and camera are still set on the device.
        If Me.lShowDevice.Init_DDraw(CInt(Me.Handle), Me.Width, Me.Height) = False Then
            DirectXErrInfo.ShowGraphicError()
        End If
        Me.lShowDevice.DxObj.SetZoom(1.0F)
        Me.lShowDevice.DxObj.SetCameraPosition(0.0F, 0.0F)
    End Sub

    '再生停止
    Public Sub Pause()
        flgLoop = False
    End Sub

    Private flgLoop As Boolean = False
    Private flgInitialize As Boolean = False

    '実描画
    Private CycleManage As New RunEng.StopWatcher
    Private Const RENDER_CYCLE As Integer = 200
    Public Sub Render(Optional ByVal Compulsion As Boolean = False)
        Dim ClearPicture = True
        If flgDisposed Then Return

        ' This Static local keeps the last timestamp seen by this instance, so vertices are
        ' rebuilt once each time the picture resources change.
        Static LastUpdateTime As String = RunEng.PictureResource.LastUpdateTime
        If RunEng.PictureResource.LastUpdateTime <> LastUpdateTime Then
            LastUpdateTime = RunEng.PictureResource.LastUpdateTime
            If Me.lShowPutObject IsNot Nothing Then
                Me.lShowPutObject.UpdateVertex()
            End If
        End If

        If Me.CycleManage.Started = False Then Me.CycleManage.Start()

        ' Throttles drawing to one pass per RENDER_CYCLE stopwatch units, and Compulsion bypasses
        ' the wait.
        If Me.CycleManage.Time > RENDER_CYCLE Or Compulsion Then
            If flgDisposing = False AndAlso
                flgInitialize = True Then

                Me.lShowDevice.RenderStart()
                Try
                    ' If drawing throws, ClearPicture stays True so the background is painted, and
                    ' RenderEnd still closes the frame.
                    Me.lShowPutObject.Render(False, False)
                    ClearPicture = False
                Catch
                    If Debugger.IsAttached Then Debugger.Break()
                End Try
                Me.lShowDevice.RenderEnd()
            End If

            ' The stopwatch restarts after every due cycle, even when nothing was drawn.
            Me.CycleManage.Reset()

            '白背景を塗りつぶして表示するだけ
            If ClearPicture Then RenderBackScreen(Nothing)
        End If
    End Sub

    Public Overrides Sub OnPaintEx()
        ' With auto rendering off, the base paint is skipped too.
        If lAutoRenderEn = False Then Exit Sub  '自動描画OFFのとき
        MyBase.OnPaintEx()

        Me.Render()
    End Sub

    Sub New()
        '基本レンダリングモード
        Me.SetRenderMode(RenderMode.User)
    End Sub


    Private Sub AnimationPicture_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If Me.lShowPutObject IsNot Nothing Then
            Me.lShowPutObject.Dispose()
            Me.lShowPutObject = Nothing
        End If

        If Me.lShowDevice IsNot Nothing Then Me.lShowDevice.Dispose()
        Me.lShowDevice = Nothing
        Me.lrefProject = Nothing
        Me.lShowObject = Nothing
        Me.CycleManage = Nothing
        ' Render checks this flag first, so it never reaches the device or the stopwatch after
        ' they are set to Nothing.
        Me.flgDisposed = True
    End Sub
    Private flgDisposed As Boolean = False
End Class
