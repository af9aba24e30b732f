''' <summary>
''' Hosts a caller-supplied control, docked to fill Panel1, under a caption label, with OK and
''' Cancel buttons that close the form and set the matching DialogResult.
''' </summary>
Public Class frmStandardDiag

    Private lSetControlItem As Control
    
    Public Sub New(ByVal SetControl As Control)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lSetControlItem = SetControl
        Panel1.Controls.Add(SetControl)
        ' Fill docking sizes the hosted control to the panel, so it resizes along with the dialog.
        SetControl.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Returns the control passed to the constructor, so the caller can read its edited state after
    ''' the dialog closes.
    ''' </summary>
    Public ReadOnly Property SetControlItem() As Control
        Get
            Return lSetControlItem
        End Get
    End Property

    Public Property Information() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            Label1.Text = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmStandardDiag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Makes the hosted control visible when the form loads, even if it was hidden when it was
        ' passed in.
        lSetControlItem.Show()
    End Sub
End Class
