Imports RunEng

''' <summary>
''' ID手続きするためのフォーム
''' </summary>
Public Class frmSetupID

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal setList As ItemManageList(Of IManageListItem))

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

End Class
