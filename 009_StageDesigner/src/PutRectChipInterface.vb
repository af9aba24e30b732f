' Fills a rectangle of map cells with one selected chip, or erases it when no chip is given. Run
' stores the traffic flag, passes the mouse to the shared rectangle selector and then stores the
' chip. When the selector raises SetRect, the handler fills the finished selection, resets it and
' clears the edit buffer. PutMapChipsRect is public so other tools, such as the move tool, can
' fill a rectangle inside their own history group.
Option Explicit On

Imports RunEng

Public Class PutRectChipInterface : Inherits MapEditTool

    Private flgTraffic As Boolean

    Public Sub New(ByVal EditInterface As MapEditInterface, ByVal getShowDevice As DxDrawSet)
        MyBase.New(EditInterface, getShowDevice)
    End Sub

    ''' <summary>
    ''' クラスの後処理
    ''' </summary>
    ''' <param name="disposing">アンマネージ リソースを解放するときはTrue</param>
    ''' <remarks></remarks>
    Public Overrides Sub OnDispose(ByVal disposing As Boolean)
        MyBase.OnDispose(disposing)
    End Sub

    ''' <summary>
    ''' マップチップの配置
    ''' </summary>
    ''' <param name="MouseX">マウスのX座標</param>
    ''' <param name="MouseY">マウスのY座標</param>
    ''' <param name="MouseButton">ボタンの状態</param>
    ''' <remarks></remarks>
    Public Overloads Sub Run(ByVal MouseX As Integer, ByVal MouseY As Integer, _
                              ByVal MouseButton As MouseButtons, ByVal lChip As SelChipInfo, _
                              ByVal setTraffic As Boolean)

        flgTraffic = setTraffic

        ' SetChip is assigned after this call, so a SetRect raised during it fills with the chip
        ' from the previous Run.
        SelectRect.Checks(MouseButton, MouseX, MouseY) 'マップチップ用範囲選択クラスチェック
        SetChip = lChip
    End Sub

    Private Sub SelectRect_SetRect(ByVal sender As Object, ByVal e As EventArgs) Handles SelectRect.SetRect

        PutMapChipsRect(lI_FMapEdit.SelectRect.SelStartX, lI_FMapEdit.SelectRect.SelStartY, _
                        lI_FMapEdit.SelectRect.SelEndX, lI_FMapEdit.SelectRect.SelEndY, _
                        SetChip, flgTraffic)

        SelectRect.ResetRect() '範囲選択情報をクリア

        lShowDevice.EditBufferClear()
    End Sub

    ''' <summary>
    ''' 範囲一括配置関数
    ''' </summary>
    ''' <param name="sX">開始X座標</param>
    ''' <param name="sY">開始Y座標</param>
    ''' <param name="fX">終了X座標</param>
    ''' <param name="fY">終了Y座標</param>
    ''' <param name="SelectedChipInfo">選択されているチップ情報</param>
    ''' <param name="SetHistoryGroup">ヒストリのグループ化を行う場合はTrue</param>
    Public Sub PutMapChipsRect(ByVal sX As Integer, ByVal sY As Integer, ByVal fX As Integer, ByVal fY As Integer, ByVal SelectedChipInfo As SelChipInfo, ByVal setPutWithTrafficInfo As Boolean, Optional ByVal SetHistoryGroup As Boolean = True)

        ' 編集できるマップチップ情報が無ければ、何もしない
        If lI_FMapEdit.EditLayer Is Nothing Then Exit Sub

        Dim Px As Integer
        Dim Py As Integer
        Dim Sx2 As Integer
        Dim Sy2 As Integer
        Dim Fx2 As Integer
        Dim Fy2 As Integer
        Dim lSelStartX As Integer
        Dim lSelStartY As Integer

        ' The corners are swapped so that sX <= fX and sY <= fY; for example, sX 5 and fX 2 become
        ' sX 2 and fX 5. Sx2 serves only as a temporary here, for both axes.
        Px = fX - sX
        Py = fY - sY

        If Px < 0 Then
            Px = 0 - Px
            Sx2 = fX
            fX = sX
            sX = Sx2
        End If

        If Py < 0 Then
            Py = 0 - Py
            Sx2 = fY
            fY = sY
            sY = Sx2
        End If

        '選択範囲基準の初期化
        If SelectedChipInfo IsNot Nothing Then
            lSelStartX = SelectedChipInfo.StartX
            lSelStartY = SelectedChipInfo.StartY
        Else
            lSelStartX = 0
            lSelStartY = 0
        End If

        '描画発行許可（描画停止中なら停止中に）
        Fx2 = sX : Fy2 = sY : Sx2 = fX : Sy2 = fY

        ' Drawing is switched off for the loop and switched on again afterwards, whatever it was
        ' before.
        lI_FMapEdit.DrawEnable = False
        If SetHistoryGroup Then
            lI_FMapEdit.MapEditHistory.GroupStart("矩形でチップ配置")
        End If
        ' Both bounds are inclusive, so X running from 2 to 5 touches four columns.
        For X As Integer = Fx2 To Sx2
            For Y As Integer = Fy2 To Sy2
                Dim errflg As Boolean = False
                ' A missing chip or ChipInfo erases the cell and sets its traffic value to 0. With
                ' a chip, traffic is written only when setPutWithTrafficInfo is True and is
                ' otherwise left as it was.
                If SelectedChipInfo IsNot Nothing Then
                    If SelectedChipInfo.ChipInfo Is Nothing Then
                        errflg = True
                    Else
                        lI_FMapEdit.PutMapChips(X, Y, lSelStartX, lSelStartY, SelectedChipInfo.ChipInfo, True, True)

                        If setPutWithTrafficInfo Then lI_FMapEdit.SetThroughInfo(X, Y, SelectedChipInfo.ChipInfo.SetThroughInfo(lSelStartX, lSelStartY), True, True)
                    End If
                Else
                    errflg = True
                End If
                If errflg Then
                    lI_FMapEdit.PutMapChips(X, Y, lSelStartX, lSelStartY, Nothing, True, True)
                    lI_FMapEdit.SetThroughInfo(X, Y, 0, True, True)
                End If
            Next
        Next
        ' The group is closed only when this call opened it; with SetHistoryGroup False, the
        ' caller owns the grouping.
        If SetHistoryGroup Then
            lI_FMapEdit.MapEditHistory.GroupEnd()
        End If
        lI_FMapEdit.DrawEnable = True

    End Sub

End Class
