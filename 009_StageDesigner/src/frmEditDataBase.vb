''' <summary>
''' Holds the project, root stage database and map object being edited and passes each to the
''' EditDatas control, which supplies the tree view through DataBaseViewItem. Each setter stores the
''' value in its own field and forwards it to EditDatas only when it is not Nothing, so setting
''' Nothing leaves EditDatas with its previous object. Load turns on EditDatas' edit-check message
''' and FormClosing turns it off again, so the message is allowed only while this form is open. Key
''' presses on the form are handed to EditDatas.SetKey.
''' </summary>
Public Class frmEditDataBase
    '編集先
    Private lEditProject As RunEng.Projects
    Private lEditRootDataBase As RunEng.StageDatabase
    Private lEditObject As RunEng.MapObjects

    ''' <summary>ツリービュー操作用コントロール</summary>
    Public ReadOnly Property DataBaseViewItem() As StageDataBaseViewEx
        Get
            Return EditDatas.treDataBaseView
        End Get
    End Property

    ''' <summary>マップオブジェクト管理用</summary>
    Public Property EditObject() As RunEng.MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As RunEng.MapObjects)
            lEditObject = value
            If value IsNot Nothing Then
                EditDatas.EditObject = value
            End If
        End Set
    End Property

    ''' <summary>編集するステージのプロジェクト</summary>
    Public Property EditProject() As RunEng.Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As RunEng.Projects)
            lEditProject = value
            If value IsNot Nothing Then
                EditDatas.EditProject = value
            End If
        End Set
    End Property

    ''' <summary>編集するデータベース</summary>
    Public Property EditRootBase() As RunEng.StageDatabase
        Get
            Return lEditRootDataBase
        End Get
        Set(ByVal value As RunEng.StageDatabase)
            lEditRootDataBase = value
            If value IsNot Nothing Then
                EditDatas.EditRootBase = value
            End If
        End Set
    End Property

    Private Sub frmEditDataBase_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        EditDatas.ShowEditCheckMsg = False
    End Sub

    Private Sub frmEditDataBase_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only the key code and the Alt and Control states are passed on; Shift is not, so a Shift
        ' combination arrives as the bare key.
        EditDatas.SetKey(e.KeyCode, e.Alt, e.Control)
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub frmEditDataBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '編集確認メッセージ表示許可
        EditDatas.ShowEditCheckMsg = True
    End Sub
End Class
