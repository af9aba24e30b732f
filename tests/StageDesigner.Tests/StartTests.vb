Imports System.Reflection
Imports StageDesigner

''' <summary>
''' エディタの起動（frmMain の New）で、メイン画面のコントロールとリソースがすべて作られることを確かめます。
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' Only the opening dialog needs an answer: closing it lets the constructor finish with every
    ''' designer control built but no project loaded.
    ''' </summary>
    <Fact>
    Public Sub Start_BuildsEveryMainWindowControl_InItsWindow()
        ' 起動ダイアログを閉じると「終了」と同じになり、起動ループはプロジェクトなしで抜けます。
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If TypeOf f Is frmOpening Then f.Close() : Exit For
                                    Next
                                End Sub
        closer.Start()
        Using main As New frmMain()
            ' The timer is no longer needed once the constructor has returned.
            closer.Dispose()

            ' Friend WithEvents のデザイナーフィールドはすべて作られ、コントロールはメイン画面からたどれること。
            Dim lost As New List(Of String)
            For Each p As PropertyInfo In GetType(frmMain).GetProperties(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                ' Only getters with Friend access are kept, which is how designer WithEvents
                ' fields appear; other non-public properties are skipped.
                If p.GetMethod Is Nothing OrElse Not p.GetMethod.IsAssembly Then Continue For
                Dim v As Object = p.GetValue(main)
                Dim item As ToolStripItem = TryCast(v, ToolStripItem)
                ' A menu or toolbar item is climbed to its top-level item, whose Owner is the
                ' strip control that sits in the window.
                While item IsNot Nothing AndAlso item.OwnerItem IsNot Nothing
                    item = item.OwnerItem
                End While
                Dim c As Control = If(item IsNot Nothing, item.Owner, TryCast(v, Control))
                ' 右クリックメニュー（mnuLayer）は親を持たないので対象外です。
                If TypeOf c Is ContextMenuStrip Then Continue For
                While c IsNot Nothing AndAlso c IsNot main
                    c = c.Parent
                End While
                ' A value that is neither a control nor a strip item (a component, say) only has
                ' to be non-Nothing; controls and items must reach main through their parents.
                If v Is Nothing OrElse (c Is Nothing AndAlso (item IsNot Nothing OrElse TypeOf v Is Control)) Then lost.Add(p.Name)
            Next
            Assert.Empty(lost)
        End Using
    End Sub
End Class
