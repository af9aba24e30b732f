''' <summary>
''' Turns each WM_PAINT seen by the application's message loop into a redraw notification. In User
''' render mode the nested DrawChecker is added as a message filter, and every WM_PAINT it observes,
''' for any window, raises RenderRequest. SendRender turns that into PaintEx and then OnPaintEx. The
''' shared flgAllDrawEnable silences all instances, while SendRequestEnable silences only one.
''' Disposal removes the filter again.
''' </summary>
Public Class PictureBoxEx
    Inherits PictureBox
    Private flgInit As Boolean = True
    Public Shared flgAllDrawEnable As Boolean = True

    'PaintEventハンドル
    Public Event PaintEx(ByVal sender As Object, ByVal e As PaintEventArgs)
    '描画用クラス
    Private WithEvents MsgChk As New DrawChecker
    Private flgRenderRequest As Boolean = True

    Public Property SendRequestEnable() As Boolean
        Get
            Return flgRenderRequest
        End Get
        Set(ByVal value As Boolean)
            flgRenderRequest = value
        End Set
    End Property

    Private Sub SendRender(ByVal sender As Object, ByVal e As EventArgs) Handles MsgChk.RenderRequest
        If Not flgAllDrawEnable Then
            Return
        End If

        If flgRenderRequest Then
            ' The event args are Nothing, so PaintEx handlers get no Graphics and must obtain
            ' their own, for example by calling RenderBackScreen without an argument.
            RaiseEvent PaintEx(Me, Nothing)
            'OverRide
            OnPaintEx()
        End If

    End Sub
    '描画時処理(オーバーライド)
    Public Overridable Sub OnPaintEx()

    End Sub
    '描画モードクラス
    Public Enum RenderMode
        User
        Auto
    End Enum
    ''' <summary>
    ''' User mode makes the control opaque and hands drawing to the filter; Auto mode restores
    ''' UserPaint and detaches the filter but leaves Opaque as it was.
    ''' </summary>
    Public Sub SetRenderMode(ByVal setMode As RenderMode)
        If setMode = RenderMode.User Then
            SetStyle(ControlStyles.Opaque, True)
            SetStyle(ControlStyles.UserPaint, False)
            Application.AddMessageFilter(MsgChk)

        Else
            SetStyle(ControlStyles.UserPaint, True)
            Application.RemoveMessageFilter(MsgChk)
        End If
    End Sub
    ''' <summary>
    ''' 塗りつぶす
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RenderBackScreen(Optional ByVal og As Graphics = Nothing)
        'グラフィッククラス
        Dim gr As System.Drawing.Graphics = Nothing
        Dim local As Boolean = False
        Try
            If Not Me.IsDisposed Then
                ' Only a locally created Graphics is disposed in Finally; one passed in stays the
                ' caller's, and any exception from drawing is swallowed.
                If og Is Nothing Then
                    gr = Me.CreateGraphics()
                    local = True
                Else
                    gr = og
                End If

                flgInit = False
                gr.Clear(Color.DarkGray)
            End If
        Catch
        Finally
            If local AndAlso gr IsNot Nothing Then
                gr.Dispose()
            End If
        End Try
    End Sub

    Private Sub PictureBoxEx_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Application.RemoveMessageFilter(MsgChk)
        MsgChk = Nothing
    End Sub

    Protected Overrides Sub OnPreviewKeyDown(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        MyBase.OnPreviewKeyDown(e)
        ' Marks every key as an input key, so arrow and Tab keys reach KeyDown instead of moving
        ' focus.
        e.IsInputKey = True
    End Sub

    Public Class DrawChecker
        Implements System.Windows.Forms.IMessageFilter
        Private Const WM_PAINT As Integer = &HF
        Public flgSendRenderRequest As Boolean = True
        Public Event RenderRequest(ByVal sender As Object, ByVal e As EventArgs)
        Public Function PreFilterMessage(ByRef m As Windows.Forms.Message) As Boolean Implements Windows.Forms.IMessageFilter.PreFilterMessage
            'ロックする場合
            If Not PictureBoxEx.flgAllDrawEnable Then
                Return False
            End If
            If m.Msg = WM_PAINT Then
                If Me.flgSendRenderRequest Then
                    RaiseEvent RenderRequest(Me, New EventArgs)
                End If
            End If
            Return False
        End Function
    End Class

End Class
