' ListView that shows one row per placed object of a map, in the map's PutObjects order. Each row
' shows the name, object name, position, ID and a camera-focus mark, and its Tag holds the object.
' Several methods match a row to an object by index, so the rows must stay in step with refMap;
' when they drift, the catch blocks rebuild the list or fall back to row 0. A selection made in
' the list sets lSelectedPutObject, pushes it to the linked MapEditInterface and raises
' SelectedObjChanged. lSelectedPutObjEnable keeps selection changes made by code from taking that
' path.
Imports RunEng

''' <summary>
''' ステージ上に存在する配置オブジェクトの一覧を表示するためのカスタムリストボックスコントロール
''' </summary>
Public Class lstPutObjs
    Inherits ListView

    '-------------------------------
    ' プロパティ用変数
    '-------------------------------

    ''' <summary>
    ''' 連動する地形編集インターフェース
    ''' </summary>
    Private WithEvents IMapEdit As MapEditInterface

    ''' <summary>
    ''' オブジェクト一覧を表示する対象のマップデータ
    ''' </summary>
    Private refMap As Maps

    ''' <summary>
    ''' 現在選択されている配置オブジェクトへの参照
    ''' </summary>
    Private lSelectedPutObject As MapPutObject

    ''' <summary>
    ''' When False, selection changes stay in this control and are not written to IMapEdit.
    ''' </summary>
    Private lLinkIMapEdit As Boolean = True

    ''' <summary>
    ''' Cleared while code changes Selected itself, so lstPut_SelectedIndexChanged returns early
    ''' instead of treating the change as a choice made in the list.
    ''' </summary>
    Private lSelectedPutObjEnable As Boolean = True

    Private lCameraFocusColor As Color = Color.LightGray

    ''' <summary>
    ''' The selected row is marked by painting its BackColor with this color, and the other rows are
    ''' reset to white.
    ''' </summary>
    Private lSelectColor As Color = Color.Gold

    '-------------------------------
    ' プロパティ
    '-------------------------------

    ''' <summary>
    ''' 配置オブジェクトが選択された際に発生するイベント
    ''' </summary>
    Public Event SelectedObjChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' 編集する対象のマップデータ
    ''' </summary>
    Public Property MapEditInterfaceTool() As MapEditInterface
        Get
            Return IMapEdit
        End Get
        Set(ByVal value As MapEditInterface)
            ' A new interface also replaces refMap with its EditMap and rebuilds the rows;
            ' assigning Nothing leaves refMap and the rows as they were.
            IMapEdit = value
            If Not IMapEdit Is Nothing Then
                refMap = IMapEdit.EditMap
                Me.UpdateObjectList()
            End If
        End Set
    End Property

    Public Property LinkIMapEdit() As Boolean
        Get
            Return lLinkIMapEdit
        End Get
        Set(ByVal value As Boolean)
            lLinkIMapEdit = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクト一覧を表示する参照マップ
    ''' </summary>
    ''' <remarks>通常は設定されているMapEditInterfaceの値が使用されるが、
    ''' MapEditInterfaceプロパティと本プロパティの両方に値が設定されている場合は本プロパティの設定が優先されます。</remarks>
    Public Property ReferenceMap() As Maps
        Get
            Return refMap
        End Get
        Set(ByVal value As Maps)
            ' refMap holds whichever map was assigned last, through this property or through
            ' MapEditInterfaceTool; Nothing is stored here but triggers no rebuild.
            refMap = value
            If Not value Is Nothing Then Me.UpdateObjectList()
        End Set
    End Property

    Public Property SelectedPutObject() As MapPutObject
        Get
            Return lSelectedPutObject
        End Get
        Set(ByVal value As MapPutObject)
            ' Unlike a click in the list, this setter neither writes to IMapEdit nor raises
            ' SelectedObjChanged; the flag keeps the Selected changes below from doing either
            ' through the handler.
            lSelectedPutObjEnable = False
            lSelectedPutObject = value
            Try
                For i As Integer = 0 To Me.Items.Count - 1
                    ' Row i is assumed to show refMap.PutObjects.Item(i); with no map set this
                    ' throws and falls into the rebuild below.
                    If refMap.PutObjects.Item(i) Is lSelectedPutObject Then
                        Me.Items(i).Selected = True
                        Me.Items(i).BackColor = lSelectColor
                    Else
                        Me.Items(i).BackColor = Color.White
                        Me.Items(i).Selected = False
                    End If
                Next
                lSelectedPutObjEnable = True
            Catch
                ' The rows are rebuilt without a selection, then the row holding value is selected.
                Me.UpdateObjectList(True)
                ' UpdateObjectList ends by setting the flag to True, so it is cleared again before
                ' rows are selected here.
                lSelectedPutObjEnable = False
                For i As Integer = 0 To Me.Items.Count - 1
                    If Me.Items(i).Tag Is lSelectedPutObject Then
                        Me.Items(i).Selected = True
                        Me.Items(i).BackColor = lSelectColor
                    End If
                Next
                lSelectedPutObjEnable = True
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The column order fixes the SubItems indexes 1 to 4 that are used when a single row is
    ''' refreshed in place.
    ''' </summary>
    Public Sub New()

        ' 列を5つ設定
        Me.Columns.Add("名称", 100)
        Me.Columns.Add("オブジェクト名", 100)
        Me.Columns.Add("座標", 54)
        Me.Columns.Add("ID", 42)
        Me.Columns.Add("カメラ", 50)

        ' 表形式にする
        Me.View = View.Details

    End Sub

    ''' <summary>
    ''' Refreshes only the row whose Tag is setPutObj and selects it. A full rebuild follows when no
    ''' row holds the object, or when its row index is not below the map's object count. For
    ''' example, a renamed object on row 2 of 5 has only row 2's texts rewritten, while an object
    ''' just added to the map has no row yet and causes a rebuild.
    ''' </summary>
    Public Sub UpdateObjectList(ByVal setPutObj As MapPutObject)

        Dim li As New ListViewItem
        Dim flgAddNewItem As Boolean = False

        For iObjectCount As Integer = 0 To Me.Items.Count - 1
            Dim putObj As MapPutObject = Me.Items(iObjectCount).Tag

            If putObj Is setPutObj Then
                If iObjectCount < refMap.PutObjects.Count Then
                    If setPutObj.Name <> "" Then
                        Me.Items(iObjectCount).Text = setPutObj.Name
                    Else
                        Me.Items(iObjectCount).Text = "(設定されていません)"

                    End If

                    Me.Items(iObjectCount).SubItems(1).Text = setPutObj.ObjectInformation.Name
                    Me.Items(iObjectCount).SubItems(2).Text = "(" & setPutObj.X & "," & setPutObj.Y & ")"
                    Me.Items(iObjectCount).SubItems(3).Text = setPutObj.ID

                    If setPutObj Is refMap.Camera.FocusObject Then
                        Me.Items(iObjectCount).SubItems(4).Text = "●"
                    Else
                        Me.Items(iObjectCount).SubItems(4).Text = ""
                    End If

                    ' This assignment is not guarded by lSelectedPutObjEnable, so a selection
                    ' change it causes can run through lstPut_SelectedIndexChanged like a click.
                    Me.Items(iObjectCount).Selected = True
                    flgAddNewItem = True

                    Exit For
                Else
                    flgAddNewItem = False
                    Exit For
                End If
            End If
        Next

        If flgAddNewItem = False Then
            Me.UpdateObjectList()

            ' After the rebuild, rows are matched by Tag, so an object that is absent from the map
            ' leaves every row unselected.
            For iObjectCount As Integer = 0 To Me.Items.Count - 1
                Dim putObj As MapPutObject = Me.Items(iObjectCount).Tag

                If putObj Is setPutObj Then
                    Me.Items(iObjectCount).Selected = True
                Else
                    Me.Items(iObjectCount).Selected = False
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds every row from refMap, which must be set. It remembers the index of the first
    ''' selected row, not the object, and reselects that index afterwards. With rows A,B,C,D, C
    ''' selected and B removed from the map, index 2 now shows D. With D selected, index 3 no longer
    ''' exists, so row 0 is chosen. AutoSelectNone skips both the restore and the row-0 fallback, so
    ''' nothing is selected and no event is raised.
    ''' </summary>
    Public Sub UpdateObjectList(Optional ByVal AutoSelectNone As Boolean = False)
        lSelectedPutObjEnable = False

        ' 現在選択されている配置オブジェクトのインデックスを取得
        Dim idxSelected As Integer = -1
        If Not AutoSelectNone Then
            For idx As Integer = 0 To Me.Items.Count - 1
                If Me.Items(idx).Selected Then
                    idxSelected = idx
                    Exit For
                End If
            Next
        End If

        ' リストを全て削除
        Me.Items.Clear()

        ' 配置オブジェクトリストにアクセスし、ＩＮデックスの一つ一つにアクセスして
        ' リストの内容を書き換える
        For i As Integer = 0 To refMap.PutObjects.Count - 1
            If refMap.PutObjects.Item(i).Name <> "" Then
                Me.Items.Add(refMap.PutObjects.Item(i).Name)
            Else
                Me.Items.Add("(設定されていません)")
            End If
            Me.Items(i).SubItems.Add(refMap.PutObjects.Item(i).ObjectInformation.Name)
            Dim strPos As String = "(" & refMap.PutObjects.Item(i).X & "," & refMap.PutObjects.Item(i).Y & ")"
            Me.Items(i).SubItems.Add(strPos)
            Me.Items(i).SubItems.Add(refMap.PutObjects.Item(i).ID)
            If refMap.PutObjects.Item(i) Is refMap.Camera.FocusObject Then
                Me.Items(i).SubItems.Add("●")
            Else
                Me.Items(i).SubItems.Add("")
            End If
            ' 最後に、配置オブジェクトそのもののオブジェクト参照を代入しておく
            Me.Items(i).Tag = refMap.PutObjects.Item(i)
        Next

        ' 前の選択項目を選択下状態にする
        Dim flgSeted As Boolean = False
        ' Either branch raises SelectedObjChanged and, when linked, writes the object to IMapEdit,
        ' even if that object was already selected.
        If idxSelected <> -1 AndAlso idxSelected < Me.Items.Count Then
            Me.Items(idxSelected).Selected = True
            Me.SetSelectPutObj(refMap.PutObjects.Item(idxSelected))
            flgSeted = True
            RaiseEvent SelectedObjChanged(Me, New EventArgs)
        End If

        ' 一番最初を選択状態にする
        If Not flgSeted And Not AutoSelectNone Then
            ' An empty map leaves the list empty, lSelectedPutObject unchanged and no event
            ' raised.
            If Me.Items.Count >= 1 Then
                Me.SelectedItems.Clear()
                Me.Items(0).Selected = True
                Me.SetSelectPutObj(refMap.PutObjects.Item(0))
                '選択地形変更通知
                RaiseEvent SelectedObjChanged(Me, New EventArgs)

            End If
        End If

        ' The flag is set again only at the end, so Selected changes made during the rebuild never
        ' reach the SelectedIndexChanged handler.
        lSelectedPutObjEnable = True
    End Sub

    ''' <summary>
    ''' Each row is repainted, and every selected row is passed in order to SetSelectPutObj, so with
    ''' several rows selected the last one wins. A row index at or beyond the map's object count, or
    ''' a missing map, throws into the catch.
    ''' </summary>
    Private Sub lstPut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        If lSelectedPutObjEnable = False Then Exit Sub

        Dim notifyChanged As Boolean = False
        Try
            For idx As Integer = 0 To Me.Items.Count - 1
                Me.Items(idx).BackColor = Color.White
                If Me.Items(idx).Selected Then
                    Me.Items(idx).BackColor = lSelectColor
                    ' 選択された配置オブジェクトを設定
                    Me.SetSelectPutObj(refMap.PutObjects.Item(idx))
                End If
            Next

            '選択地形変更通知
            notifyChanged = True
        Catch
            ' With no map, nothing is repaired. With rows and objects present, row 0 gets the
            ' highlight and becomes the selected object without its Selected state being set;
            ' otherwise the rows are rebuilt.
            If refMap IsNot Nothing Then
                If refMap.PutObjects.Count > 0 And Me.Items.Count > 0 Then
                    For idx As Integer = 0 To Me.Items.Count - 1
                        Me.Items(idx).BackColor = Color.White
                    Next

                    '設定されていない場合、アイテムを選択状態にする
                    Me.Items(0).BackColor = Me.lSelectColor
                    Me.SetSelectPutObj(refMap.PutObjects.Item(0))

                    '選択地形変更通知
                    RaiseEvent SelectedObjChanged(Me, New EventArgs)
                Else
                    ' Reached when the map or the list is empty; the rebuild selects row 0 if the
                    ' map now has objects.
                    Me.UpdateObjectList(False)
                End If
            End If
        End Try

        ' Raised after the loop even when no row is selected, as when a click clears the
        ' selection; lSelectedPutObject then keeps its previous value.
        If notifyChanged Then RaiseEvent SelectedObjChanged(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' 選択されている配置オブジェクトを変更
    ''' </summary>
    ''' <param name="setPutObj">選択する配置オブジェクト</param>
    Private Sub SetSelectPutObj(ByVal setPutObj As MapPutObject)

        ' The field is set before forwarding, so SetMapEditSelPutObj reads the new object.
        Me.lSelectedPutObject = setPutObj
        Me.SetMapEditSelPutObj()

    End Sub

    ''' <summary>
    ''' Forwards the selection, always into index 0 of EditPutObject, only when linking is on, an
    ''' object is selected and an interface is set; a Nothing selection never clears the interface's
    ''' object.
    ''' </summary>
    Private Sub SetMapEditSelPutObj()
        ' マップデータ編集インターフェースが有効な場合は、起動中オブジェクトそのものも同時に設定する
        If Me.lLinkIMapEdit AndAlso Me.lSelectedPutObject IsNot Nothing AndAlso Me.IMapEdit IsNot Nothing Then
            Me.IMapEdit.EditPutObject(0) = lSelectedPutObject
        End If
    End Sub

End Class
