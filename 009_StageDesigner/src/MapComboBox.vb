''' <summary>
''' Map drop-down that raises SelectedMapChanged on selection changes, but only while a project is
''' set.
''' </summary>
Public Class MapComboBox
    Inherits System.Windows.Forms.ComboBox

    Private lsetProject As RunEng.Projects '対象プロジェクト
    Private lSelectedMap As RunEng.Maps 'その時点で編集しているマップ

    ''' <summary>
    ''' マップ変更が行われたイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event SelectedMapChanged(ByVal sender As Object, ByVal e As SelectedMapEventArgs)

    ''' <summary>
    ''' マップを選択すると発生するイベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SelectedMapEventArgs

        Private lIndex As Integer
        Private lMap As RunEng.Maps

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="index">選択されたインデックス</param>
        ''' <param name="editProject">編集対象プロジェクト</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal index As Integer, ByVal editProject As RunEng.Projects)
            MyBase.New()

            ' editProject is not kept. The map at index in its map list is loaded without a draw
            ' device; with no selection (-1) Map stays Nothing.
            lIndex = index
            If index >= 0 Then
                Dim item As RunEng.MapListItem = editProject.MapFileList.Item(index)
                lMap = New RunEng.Maps(item.ID, item.StringTag, False, item.FullFileName, False, Nothing, editProject.ObjectFileList, editProject.MapFileList)
            End If
        End Sub

        ''' <summary>選択されたマップ</summary>
        Public ReadOnly Property Map() As RunEng.Maps
            Get
                Return lMap
            End Get
        End Property

        ''' <summary>選択されたインデックス</summary>
        Public ReadOnly Property Index() As Integer
            Get
                Return lIndex
            End Get
        End Property
    End Class

    ''' <summary>
    ''' 編集対象のゲームプロジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EditProject() As RunEng.Projects
        Get
            Return lsetProject
        End Get
        Set(ByVal value As RunEng.Projects)
            lsetProject = value

            ' Every assignment clears and rebuilds the items, even for the same project. Assigning
            ' Nothing leaves the list empty.
            CreateList()
        End Set
    End Property

    ''' <summary>リストを新規に作成する</summary>
    Private Sub CreateList()
        Me.Items.Clear()

        ' Item order follows MapFileList, so the event index matches a MapFileList position.
        If lsetProject Is Nothing = False Then
            'マップファイルリストからコンボボックスに表示
            For Each listItem As RunEng.MapListItem In lsetProject.MapFileList
                Me.Items.Add(listItem.FileName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' 選択されたインデックスが変わったときの処理
    ''' </summary>
    ''' <param name="e">イベント載せ引数</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        ' The base call comes first, so SelectedIndexChanged handlers run before
        ' SelectedMapChanged.
        MyBase.OnSelectedIndexChanged(e)

        If lsetProject Is Nothing = False Then
            ' SelectedIndex is passed unchanged, so it is -1 when no item is selected.
            Dim selectArgs As New SelectedMapEventArgs(Me.SelectedIndex, lsetProject)
            lSelectedMap = selectArgs.Map

            RaiseEvent SelectedMapChanged(Me, selectArgs)
        End If
    End Sub

    ''' <summary>
    ''' 選択されているマップ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedMap() As RunEng.Maps
        Get
            Return lSelectedMap
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Drop-down list style allows only listed maps to be chosen; free text cannot be typed.
        Me.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub
End Class
