''' <summary>
''' Runs a page-by-page wizard that gathers a new map's file name, edit unit size and map size in
''' units, and hands them back through public fields. Each Next click first advances NowPage and
''' then checks the input of the page just left, stepping NowPage back on failure, so PageChange
''' shows a later panel only when the earlier input passed. The caller must set refProject before
''' the first Next, because the name check reads its map list. Next on the last page sets
''' DialogResult OK and closes. Cancelling goes through SetCancel, and two flags keep one cancel
''' from asking twice.
''' </summary>
Public Class frmNewMap

    ''' <summary>
    ''' Set only after the name checks on page 1 pass, and stored with ".map" appended, so "field"
    ''' becomes "field.map".
    ''' </summary>
    Public MapName As String
    ''' <summary>
    ''' Size of one edit unit in pixels; ChkEditSizeInfo multiplies the unit count by these to get
    ''' the pixel size.
    ''' </summary>
    Public EditWidth As Integer, EditHeight As Integer
    ''' <summary>
    ''' Map size counted in edit units rather than pixels.
    ''' </summary>
    Public CampusSizeX As Integer, CampusSizeY As Integer
    Public MainChipPicture As String, SubChipPicture As String, ObjectChipPicture As String
    Public LayerList As RunEng.CounterList(Of String)
    ''' <summary>
    ''' Must be assigned before Next is pressed on page 1, since the duplicate check loops over its
    ''' MapFileList; btnSetDispSize does nothing while it is Nothing.
    ''' </summary>
    Public refProject As RunEng.Projects

    '追記確認事項 2011/02/01
    '主にマルチデバイス対策

    Const MAX_PAGE As Integer = 4   'ページの最大ページ数　2011/2/1版では4枚
    Const MIN_PAGE As Integer = 1   'ページの最小ページ数  スタートは１ページ目から
    Const ME_WIDTH As Integer = 647 '画面の幅　800(x)600(y)基準
    Const ME_HEIGHT As Integer = 470    '画面の高さ
    Const PANEL_LEFT As Integer = 8     'パネル左位置
    Const PANEL_TOP As Integer = 15     'パネル上位置
    Const FRAME_WIDTH As Integer = 440  'パネル幅
    Const FRAME_HEIGHT As Integer = 320 'パネル高さ
    Const MAIN_CHIP As Integer = 1      'メインのチップ
    Const SUB_CHIP As Integer = 2       'サブチップ
    Const OBJECT_CHIP As Integer = 3    'OBJチップ

    ''' <summary>
    ''' After every Next or Back handler this stays between MIN_PAGE and MAX_PAGE, and PageChange
    ''' uses it to pick the one visible panel.
    ''' </summary>
    Dim NowPage As Integer = 1

    '入力情報破棄フラグ
    Dim flgClosing As Boolean = False
    ''' <summary>
    ''' SetCancel returns at once when either flag is set, so the Close calls made after a confirmed
    ''' cancel or a finished wizard do not bring up the prompt again.
    ''' </summary>
    Dim flgCanceling As Boolean = False

    '=============================================
    'ウィンドウクローズ時
    '=============================================
    Private Sub frmNewMap_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'フラグを立てる
        flgClosing = True
        ' flgClosing is already True here, so SetCancel exits without asking and the window simply
        ' closes.
        Call SetCancel()
    End Sub

    ''' <summary>
    ''' Stacks every page panel at the same spot so that switching pages is only a matter of
    ''' visibility, then shows page 1.
    ''' </summary>
    Private Sub Form23_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------
        'ページコントロール位置
        '-------------------------------------------
        'フォーム左上=0,0(x,y)
        pnlPage1.Left = PANEL_LEFT  '-pnlPage１左
        pnlPage1.Top = PANEL_TOP    '-              上
        pnlPage2.Left = PANEL_LEFT  :pnlPage2.Top = PANEL_TOP
        pnlPage3.Left = PANEL_LEFT  :pnlPage3.Top = PANEL_TOP
        pnlPage4.Left = PANEL_LEFT  :pnlPage4.Top = PANEL_TOP
        pnlPage5.Left = PANEL_LEFT  :pnlPage5.Top = PANEL_TOP
        '初期状態ではページフレーム不可視
        pnlPage1.Visible = False    'ページ１表示不可
        pnlPage2.Visible = False    '          ２表示不可
        pnlPage3.Visible = False    '          ３表示不可
        pnlPage4.Visible = False    '          ４表示不可
        pnlPage5.Visible = False    '          ５表示不可
        pnlPage1.Visible = True     '          １表示可


    End Sub


    '=============================================
    'ページ変更時
    '=============================================
    Public Sub PageChange()
        ' Hides every panel first so that only the one chosen below is left visible.
        pnlPage1.Visible = False    'ページ１表示不可
        pnlPage2.Visible = False    '          ２表示不可
        pnlPage3.Visible = False    '          ３表示不可
        pnlPage4.Visible = False    '          ４表示不可
        pnlPage5.Visible = False    '          ５表示不可

        '-説明-------------------
        'If文とかはつかわない
        'ただ単に見やすくするために段替えて書いてる
        Select Case NowPage
            Case 1      'ページ1
                pnlPage1.Visible = True
        Case 2  'Nowpageの値によってのみ変更
            pnlPage2.Visible = True '          ２表示可
            Case 3
                pnlPage3.Visible = True
        Case 4
            pnlPage4.Visible = True
            Case 5
                pnlPage5.Visible = True
        End Select
        '-----------------------------------------------
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' The page number moves ahead before the checks run; each failed check below undoes the
        ' step so the user stays on the page with the bad input.
        NowPage = NowPage + 1  'ページ番号を１進める
        If NowPage = 2 Then '入力値範囲チェック

            If txtMapName.Text = "" Then
                MessageBox.Show("マップ名を入力してください。")
                NowPage = NowPage - 1
            Else
                'プロジェクト内の各マップファイルと、入力されたマップ名の重複をチェックする
                Dim ChkResult As Boolean = True
                ' Compares the typed name without its ".map" suffix against each FileName in the
                ' project, and stops at the first match.
                For Each mapItem As RunEng.MapListItem In refProject.MapFileList
                    If mapItem.FileName = txtMapName.Text Then
                        MessageBox.Show("入力されたマップファイル名は既に存在します。" & vbCrLf & "別の名称を入力してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        NowPage = NowPage - 1
                        ChkResult = False
                        Exit For
                    End If
                Next
                
                ' Rejects names holding any character the file system refuses in file names, such
                ' as a slash.
                Dim invalidChars() As Char = System.IO.Path.GetInvalidFileNameChars
                If txtMapName.Text.IndexOfAny(invalidChars) >= 0 Then
                    MessageBox.Show("ファイル名として使用できない文字が含まれています。", "作成失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    NowPage = NowPage - 1
                    ChkResult = False
                End If

                If ChkResult Then MapName = txtMapName.Text & ".map"

            End If


        ElseIf NowPage = 3 Then

            Try
                ' A non-numeric entry throws here and is caught below, so neither page 2 value is
                ' trusted until both convert.
                EditWidth = CType(txtEditWidth.Text, Integer)
                EditHeight = CType(txtEditHeight.Text, Integer)
            Catch
                MessageBox.Show("編集単位を正しく入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                NowPage = NowPage - 1
            End Try

        ElseIf NowPage = 4 Then

            '一応もろもろチェック
            Try
                '変換できない場合はここで打ち止め
                CampusSizeX = CType(txtMapSizeX.Text, Integer)
                CampusSizeY = CType(txtMapSizeY.Text, Integer)

                ' Asks for confirmation at 3000 cells or more, so 60 by 50 asks while 59 by 50
                ' (2950) does not. If the product overflows Integer, the exception goes to the
                ' Catch below.
                If (CampusSizeX * CampusSizeY) >= 3000 Then
                    If MessageBox.Show("非常に大きいマップを作成しようとしています。よろしいですか？" & vbCrLf & _
                                        "（大きいマップはそのぶんメモリを消費します。ご注意ください。)", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.No Then
                        NowPage = (NowPage - 1)
                    End If
                End If

            Catch
                MessageBox.Show("マップの大きさを正しく入力してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)

                NowPage = NowPage - 1

            End Try


        ElseIf NowPage = 5 Then

            '最後の決定ボタンを押したら終了
            DialogResult = System.Windows.Forms.DialogResult.OK
            ' Close raises FormClosing, which sets flgClosing, so SetCancel does not prompt on
            ' this path.
            Me.Close()

        End If
        'ページを変更
        lblSetInfo.Text = "■----設定内容----■" & vbCrLf & vbCrLf & _
        "マップの名前▼" & vbCrLf & "　　" & MapName & vbCrLf & vbCrLf & _
        "マップ編集単位▼" & vbCrLf & "　　幅：" & EditWidth & vbCrLf & "　高さ：" & EditHeight & vbCrLf & _
         "マップ大きさ(編集単位)▼" & vbCrLf & "　　X= " & CampusSizeX & vbCrLf & "　　Y= " & CampusSizeY & vbCrLf & vbCrLf

        ' Reaching page 5 only closes the dialog, so the page number is capped at MAX_PAGE before
        ' the panels are switched.
        If NowPage >= MAX_PAGE Then
            NowPage = MAX_PAGE
        End If
        ' The Next button reads "決定" only on the last page, so the next click ends the wizard.
        If NowPage = MAX_PAGE Then btnNext.Text = "決定" Else btnNext.Text = "進む"

        Call PageChange()
    End Sub

    '戻るボタン
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        NowPage = NowPage - 1 'ページ番号を１戻す
        If NowPage <= MIN_PAGE Then  'ページ番号が〜以下なら 〜にする。
            NowPage = MIN_PAGE
        End If
        ' Going back always leaves the last page, so the label goes back to "進む".
        btnNext.Text = "進む"
        Call PageChange() 'ページ変更処理を実行
    End Sub

    ''' <summary>
    ''' Asks before throwing the input away. On Yes it sets flgCanceling ahead of Close, so the
    ''' FormClosing that Close raises does not ask again; on No nothing changes and the dialog stays
    ''' open.
    ''' </summary>
    Private Sub SetCancel()
        'ウィンドウを経由しない操作がされた場合はReturn
        If flgCanceling = True Or flgClosing = True Then Exit Sub

        'はいいいえダイアログ
        If MessageBox.Show("キャンセルすると、これまでの入力情報は破棄されます。よろしいですか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            'フラグを立てる
            flgCanceling = True

            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()

        End If

    End Sub

    'キャンセルボタン
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Call SetCancel()
    End Sub


    Private Sub btnSetDispSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDispSize.Click

        If Not (refProject Is Nothing) Then

            '画面サイズが未確定なら確認
            If RunEng.Projects.DisplaySizeHeight = 0 Or RunEng.Projects.DisplaySizeWidth = 0 Then
                If MessageBox.Show("画面サイズが決定されていないので、設定することができません。" & vbCrLf & _
                        "画面サイズを設定しますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then

                    '確認してOKならシステム設定を開く
                    Using gsd As New frmGameSystemSettings
                        gsd.EditProject = refProject

                        If gsd.ShowDialog() = DialogResult.Cancel Then Exit Sub
                    End Using


                Else '居ない確認ならそのまま戻る
                    Exit Sub
                End If
            End If

            '両方大きくなる方向に設定しておく
            txtMapSizeX.Text = Math.Ceiling(RunEng.Projects.DisplaySizeWidth / CType(txtEditWidth.Text, Integer))
            txtMapSizeY.Text = Math.Ceiling(RunEng.Projects.DisplaySizeHeight / CType(txtEditHeight.Text, Integer))
        End If
    End Sub


    Private Sub btnPx16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPx16.Click
        ' These presets fill both unit fields with the same value; the parse in btnNext_Click
        ' turns them into the real settings.
        txtEditWidth.Text = "16"
        txtEditHeight.Text = "16"
    End Sub

    Private Sub btnPx32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPx32.Click
        txtEditWidth.Text = "32"
        txtEditHeight.Text = "32"
    End Sub

    Private Sub btnPx48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPx48.Click
        txtEditWidth.Text = "48"
        txtEditHeight.Text = "48"
    End Sub

    '-------------------------------------------------------
    '補足説明　参照時にはFileNameにBaseDirectory等をつける必要がある

    Private Sub btnhelpEditScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnhelpEditScale.Click
        ' Opens the help without blocking, so it can stay open while the wizard is in use.
        Dim myHelp As New frmHelpDiag(RunEng.Define.HelpFile_EditScale)
        myHelp.Show()
    End Sub

    Private Sub txtMapSizeY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMapSizeY.TextChanged
        Call ChkEditSizeInfo()
    End Sub

    'Editサイズメモのチェック
    Private Sub ChkEditSizeInfo()
        Try
            ' Multiplies the unit counts by the unit size, so 20 units of 32 px shows 640. Any
            ' field that does not convert drops to the Catch message instead.
            lblEditSizeInfo.Text = "縦：" & txtMapSizeX.Text & ", 横：" & txtMapSizeY.Text & "　のマップは、ピクセル数だと" & vbCrLf & "縦[px]：" & CType(txtMapSizeX.Text, Integer) * CType(txtEditWidth.Text, Integer) & ", 横[px]：" & CType(txtMapSizeY.Text, Integer) * CType(txtEditHeight.Text, Integer) & "となります。" & vbCrLf & "巨大なマップをつくると、メモリをそれだけ多く消費することにご注意ください。"
        Catch
            lblEditSizeInfo.Text = "サイズを正しく入力してください。"
        End Try
    End Sub

    Private Sub txtMapSizeX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMapSizeX.TextChanged
        ' Both map size fields refresh the pixel note, but edits to the unit size fields do not.
        Call ChkEditSizeInfo()
    End Sub
End Class
