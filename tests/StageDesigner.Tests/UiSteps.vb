Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' 編集画面の部品とダイアログを、利用者と同じ手順で操作するためのテスト共通の手順です。
''' </summary>
Module UiSteps
    ''' <summary>WhenShown が待っているタイマー（StopWaiting で止めます）。</summary>
    Private ReadOnly lTimers As New List(Of Timer)

    ''' <summary>部品 c の中のコントロール（フォームデザイナーのプロパティ）を名前で取り出します。</summary>
    Function Ctl(Of T)(c As Object, name As String) As T
        ' Designer WithEvents fields are properties, so one lookup covers public and non-public
        ' ones; an unknown name makes GetProperty return Nothing and the call fails.
        Return CType(c.GetType.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(c), T)
    End Function

    ''' <summary>部品 c のボタン（ツールバーのボタンでも）を押します。</summary>
    Sub Click(c As Object, name As String)
        Dim b = Ctl(Of Object)(c, name)
        ' Toolbar and menu items are not Buttons, so each kind is clicked through its own
        ' PerformClick.
        If TypeOf b Is ToolStripItem Then CType(b, ToolStripItem).PerformClick() Else CType(b, Button).PerformClick()
    End Sub

    Sub DoubleClick(c As Control)
        ' Control has no public way to raise DoubleClick, so the protected OnDoubleClick is
        ' invoked by reflection.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>コマンドツリーから type のコマンドの節を探します。</summary>
    Function FindNode(nodes As TreeNodeCollection, type As Type) As TreeNode
        For Each n As TreeNode In nodes
            ' Matches only nodes tagged with an EventDBItem whose command object has exactly this
            ' type; a subclass does not match. The search is depth-first.
            If TypeOf n.Tag Is EventDBItem AndAlso CType(n.Tag, EventDBItem).RunEventObject.GetType Is type Then Return n
            Dim found = FindNode(n.Nodes, type)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>次に開くフォーム T（pick があればそれに合うもの）に act をさせるよう予約します（モーダルの間にタイマーで動く）。</summary>
    Sub WhenShown(Of T As Form)(act As Action(Of T), Optional pick As Func(Of Form, Boolean) = Nothing)
        ' Each call gets its own 50 ms timer, which stops at its first match so the act runs once.
        ' Two pending waits for the same form type can both act on one form.
        Dim tmr As New Timer With {.Interval = 50}
        lTimers.Add(tmr)
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is T AndAlso f.Visible AndAlso (pick Is Nothing OrElse pick(f)) Then
                                         tmr.Stop()
                                         act(CType(f, T))
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>開かなかったダイアログを待つタイマーを残さないよう、すべて止めて捨てます。</summary>
    Sub StopWaiting()
        ' Needed because a timer whose form never appeared keeps ticking until it is disposed.
        For Each t In lTimers : t.Dispose() : Next
        lTimers.Clear()
    End Sub

    ''' <summary>次の名称入力ダイアログに name を入れて OK を押します。</summary>
    Sub AnswerName(name As String)
        WhenShown(Of frmInputDiag)(Sub(f)
                                       ' Controls.Find searches all descendants; indexing (0)
                                       ' throws if the control is missing.
                                       f.Controls.Find("txtInput", True)(0).Text = name
                                       CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                   End Sub)
    End Sub

    ''' <summary>次のメッセージボックス（Mono の MessageBoxForm）に result で答え、text があればその文を残します。</summary>
    Sub AnswerMessage(Optional result As DialogResult = DialogResult.OK, Optional text As List(Of String) = Nothing)
        WhenShown(Of Form)(Sub(f)
                               ' Captures the Text of the box's direct children; setting
                               ' DialogResult on the modal box then closes it with that result.
                               text?.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                               f.DialogResult = result
                           End Sub, Function(f) f.GetType.Name = "MessageBoxForm")
    End Sub
End Module
