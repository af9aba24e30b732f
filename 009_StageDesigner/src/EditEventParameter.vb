' A WinForms user control that lists the parameters of one event command in lstParameter and puts
' an editor for the selected row into pnlEdit. The EditObject, EditProject, EditEventList, EditMap
' and EditEventId properties must be set before EditParameter, because its setter binds data-base
' references through LoadDataItem and rebuilds the list through UpdateList using those fields.
' Each row's Tag holds its EventParameter.EditEventItem. Selecting a row stores that item and
' points the EditAccept delegate at the matching Set routine, which Enter, btnAccept or the
' editor's own button then runs. Item changes are written to the item, committed with AcceptEdit
' at lSelectedEditIndex, wrapped in Begin/Change events and followed by a list rebuild;
' if-commands instead overwrite the Param_If compare values.
Imports RunEng

Public Class EditEventParameter
    Inherits System.Windows.Forms.UserControl

    '今回編集するイベント
    Dim lEditParameter As EventParameter
    ''' <summary>
    ''' Placed object that Oneself resolves to in GetObj. Its data base backs ObjectBaseFromMe
    ''' references, and it is passed to the data-item, rich-text and event-start dialogs.
    ''' </summary>
    Dim lEditObject As MapObjects
    ''' <summary>
    ''' Map being edited; used as the layer source only when a MapLayer item's RefMapId is -1.
    ''' </summary>
    Dim lEditMap As Maps
    ''' <summary>
    ''' Project supplying the map, object, map-group and stage-data lists for both the value column
    ''' text and the picker dialogs.
    ''' </summary>
    Dim lEditProject As Projects
    ''' <summary>
    ''' Event list whose Datas is the InsideBase data base; it is also passed to the data-item,
    ''' rich-text, event-start and if-parameter dialogs.
    ''' </summary>
    Dim lEditEventList As RunEng.EventList

    '今回編集するイベントＩＤ
    Dim lEditEventId As Integer = -1

    '定数
    '--------------------------------------------
    '選択子の値
    Private Const MSG_YESNO_YES As String = "はい"
    ''' <summary>
    ''' The YesNo combo holds these two strings in this order, so index 0 is yes; SetAccept maps
    ''' back by comparing the chosen text with MSG_YESNO_YES.
    ''' </summary>
    Private Const MSG_YESNO_NO As String = "いいえ"

    '値選択時、表示内容
    Private Const MSG_DBSEL_NONE As String = "使用しない"
    Private Const MSG_DBSEL_COMMON As String = "通常データベース"
    Private Const MSG_DBSEL_INSIDE As String = "内部データ"

    '参照先オブジェクト
    Private Const MSG_OBJTYPE_ONESELF As String = "自分自身"
    ''' <summary>
    ''' Value-column label for a HitObj reference. SetCtrlObj's picker uses its own shorter literal
    ''' for the same choice, so that text is matched separately there.
    ''' </summary>
    Private Const MSG_OBJTYPE_HITOBJ As String = "当てられたオブジェクト(当たり判定時のみ)"

    ''' <summary>
    ''' Map read for the most recently selected MapLayer, ConnectPoint or CameraRoute row. SetLayer,
    ''' SetConnectPoint and SetCameraWork read it, and selecting any other kind of row leaves it as
    ''' it was.
    ''' </summary>
    Dim RefMap As Maps

    '選択中のイベントアイテム
    Dim lSelectedEditItem As EventParameter.EditEventItem
    ''' <summary>
    ''' Row index passed to AcceptEdit. It relies on row positions matching EditListItem positions,
    ''' which the standard branch of __UpdateList keeps by adding exactly one row per item, in
    ''' order.
    ''' </summary>
    Dim lSelectedEditIndex As Integer
    '変更を適用するための識別子
    Dim EditAccept As EditAcceptRoutine
    ''' <summary>
    ''' EditAccept points at the apply routine for the editor now in pnlEdit, and SetKey invokes it
    ''' on Enter. It is Nothing for SelectObjValue rows, which apply as soon as a choice is made.
    ''' </summary>
    Private Delegate Sub EditAcceptRoutine()

    ''' <summary>
    ''' BeginEditParameter fires before an item value is overwritten and ChangeEditParameter after
    ''' AcceptEdit, so the host can act before and after one parameter change.
    ''' </summary>
    Public Event BeginEditParameter(sender As Object, e As EventArgs)
    Public Event ChangeEditParameter(sender As Object, e As EventArgs)
    ''' <summary>
    ''' BeginEditEvent and ChangeEditEvent wrap SetIfParam, which replaces the Param_If compare
    ''' values and operator instead of one list item.
    ''' </summary>
    Public Event BeginEditEvent(sender As Object, e As EventArgs)
    Public Event ChangeEditEvent(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Raised after a row selection has rebuilt the editor panel.
    ''' </summary>
    Public Event SelectedItemChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Raised at the end of a rebuild that reaches the item rows or the if rows. The early exits
    ''' for no parameter, an empty item list or IfPushKey return before it.
    ''' </summary>
    Public Event UpdateParamList(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Raised by SetKey after Enter has applied an edit, and also on Escape, which applies nothing.
    ''' </summary>
    Public Event f_AcceptEdit_EnterKey(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised after Shift plus a digit has selected a row and focused the list.
    ''' </summary>
    Public Event f_StartEdit_Key(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Passes a plain click on the list on to the host.
    ''' </summary>
    Public Event f_ClickList(sender As Object, e As EventArgs)
    Public Event f_EventListRequest(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Chosen by __UpdateList from the first item's EditMode. IfCommand makes every row show the
    ''' same button, which opens the if-parameter dialog.
    ''' </summary>
    Public Enum EditParameterMode
        StandardCommand = 0
        IfCommand = 1
    End Enum

    '現在の編集状態
    Dim EditParamMode As EditParameterMode

    '------------------
    '定数（他分野）
    Const MSG_NOTHING As String = "表示・設定できません。"

    'if編集時の定数項目
    Const IFPARAM_INT As String = "整数値："
    Const IFPARAM_NOWPUSHKEY As String = "押されたキー"
    ''' <summary>
    ''' Shown in place of any if-row part that cannot be rendered, and passed to AddList as its
    ''' error text.
    ''' </summary>
    Const IFPARAM_NONE As String = "設定されていません"
    Const IFPARAM_COMP1 As String = "比較対象値１"
    Const IFPARAM_COMP2 As String = "比較対象値２"

    Const IFPARAM_OPERATION As String = "比較演算子"

    ''' <summary>
    ''' Last character seen by lstParameter_KeyPress.
    ''' </summary>
    Dim keyChar As Char = Chr(0)
    ''' <summary>
    ''' Set by SetKey when a typed key moves focus from the list into a text editor.
    ''' lstParameter_KeyPress then writes that character into the box and clears the flag.
    ''' </summary>
    Dim flgSetChar As Boolean = False
    ''' <summary>
    ''' The editors declared from here on are created on first use by the selection handler and
    ''' reused on later selections. DisposeItem releases them.
    ''' </summary>
    Private InputText As TextBox
    Private InputCombo As ComboBox

    Private WithEvents btnEditIfParam As System.Windows.Forms.Button

    Private WithEvents btnSetAnimationId As System.Windows.Forms.Button

    Private WithEvents btnSetMotion As System.Windows.Forms.Button

    Private WithEvents btnSetObject As System.Windows.Forms.Button

    Private WithEvents btnSetMap As System.Windows.Forms.Button

    Private WithEvents btnSetKeyButton As System.Windows.Forms.Button

    Private WithEvents btnSetConnectPoint As System.Windows.Forms.Button

    Private WithEvents btnSetRichText As System.Windows.Forms.Button

    Private WithEvents btnSetLayer As System.Windows.Forms.Button
    Private WithEvents cmbSelectDataBase As System.Windows.Forms.ComboBox

    Private WithEvents btnSetColor As System.Windows.Forms.Button

    Private WithEvents btnSetDataBaseItem As System.Windows.Forms.Button

    Private WithEvents btnSetSound As System.Windows.Forms.Button

    Private WithEvents btnSetRectHit As System.Windows.Forms.Button

    Private WithEvents btnSetCtrlObj As System.Windows.Forms.Button
    Private WithEvents btnSetEventStartItem As System.Windows.Forms.Button

    Private WithEvents btnSetCameraWork As System.Windows.Forms.Button

    Private WithEvents btnSetChildDataBase As System.Windows.Forms.Button

    Private WithEvents btnSetMapGroup As System.Windows.Forms.Button

    ''' <summary>
    ''' Drop-down for SelectObjValue rows. Its entries are the SETOBJVAL_ strings below, which map
    ''' to ParamObjectVal both in the value column and when a choice is applied.
    ''' </summary>
    Private WithEvents cmbSetObjVal As System.Windows.Forms.ComboBox
    Const SETOBJVAL_POSX As String = "X位置"
    Const SETOBJVAL_POSY As String = "Y位置"
    Const SETOBJVAL_WIDTH As String = "幅"
    Const SETOBJVAL_HEIGHT As String = "高さ"
    Const SETOBJVAL_STRX As String = "文字列X位置"
    Const SETOBJVAL_STRY As String = "文字列Y位置"
    Const SETOBJVAL_ALPHA As String = "透明度"
    Const SETOBJVAL_MASS As String = "重量"
    Const SETOBJVAL_STRW As String = "文字列領域幅"
    Const SETOBJVAL_STRH As String = "文字列領域高さ"
    Const SETOBJVAL_MAXX As String = "X成分最大速度"
    Const SETOBJVAL_MAXY As String = "Y成分最大速度"
    Const SETOBJVAL_VELX As String = "X成分速度"
    Const SETOBJVAL_VELY As String = "Y成分速度"
    Const SETOBJVAL_HITPOINT As String = "HP"
    ''' <summary>
    ''' Rebuilt for each EnumItemSelect selection. Its SelectedEnumItemChanged event applies the
    ''' choice at once through SetEnumVal.
    ''' </summary>
    Private WithEvents setEnumValue As SetEnumVal
    ''' <summary>
    ''' Created anew for each SelectItem selection from the item's SelectItemArray. A change applies
    ''' at once through SetSelectItemVal.
    ''' </summary>
    Private WithEvents setSelectItemValue As SelectDataEditEventItemCombo

    ''' <summary>
    ''' Text of the value column of the first selected row. It is an empty string when nothing is
    ''' selected or when the row has only its name column, as Title rows do, because
    ''' TitleParamListItem adds no sub-item.
    ''' </summary>
    Public ReadOnly Property SelectedParamValueInfo As String
        Get
            If lstParameter.SelectedItems.Count > 0 _
                AndAlso lstParameter.SelectedItems(0).SubItems.Count > 1 Then
                Return lstParameter.SelectedItems(0).SubItems(1).Text
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The control starts disabled. IsEditEnable enables it once EditParameter is given a
    ''' non-Nothing value, unless CheckEditEnable turns it off again.
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Enabled = False

    End Sub

    ''' <summary>
    ''' Disposes each lazily created editor that exists and sets every one of those fields to
    ''' Nothing. It also drops the edited parameter, object, map, project, event list, apply
    ''' delegate and RefMap.
    ''' </summary>
    Private Sub DisposeItem()
        If btnEditIfParam IsNot Nothing Then
            btnEditIfParam.Dispose()
        End If
        If btnSetAnimationId IsNot Nothing Then
            btnSetAnimationId.Dispose()
        End If
        If btnSetMotion IsNot Nothing Then
            btnSetMotion.Dispose()
        End If
        If btnSetObject IsNot Nothing Then
            btnSetObject.Dispose()
        End If
        If btnSetMap IsNot Nothing Then
            btnSetMap.Dispose()
        End If
        If btnSetKeyButton IsNot Nothing Then
            btnSetKeyButton.Dispose()
        End If
        If btnSetConnectPoint IsNot Nothing Then
            btnSetConnectPoint.Dispose()
        End If
        If btnSetRichText IsNot Nothing Then
            btnSetRichText.Dispose()
        End If
        If btnSetLayer IsNot Nothing Then
            btnSetLayer.Dispose()
        End If
        If cmbSelectDataBase IsNot Nothing Then
            cmbSelectDataBase.Dispose()
        End If
        If btnSetColor IsNot Nothing Then
            btnSetColor.Dispose()
        End If
        If btnSetDataBaseItem IsNot Nothing Then
            btnSetDataBaseItem.Dispose()
        End If
        If btnSetSound IsNot Nothing Then
            btnSetSound.Dispose()
        End If
        If btnSetRectHit IsNot Nothing Then
            btnSetRectHit.Dispose()
        End If
        If btnSetCtrlObj IsNot Nothing Then
            btnSetCtrlObj.Dispose()
        End If
        If btnSetEventStartItem IsNot Nothing Then
            btnSetEventStartItem.Dispose()
        End If
        If btnSetCameraWork IsNot Nothing Then
            btnSetCameraWork.Dispose()
        End If
        If btnSetChildDataBase IsNot Nothing Then
            btnSetChildDataBase.Dispose()
        End If
        If btnSetMapGroup IsNot Nothing Then
            btnSetMapGroup.Dispose()
        End If
        If cmbSetObjVal IsNot Nothing Then
            cmbSetObjVal.Dispose()
        End If
        If setEnumValue IsNot Nothing Then
            setEnumValue.Dispose()
        End If
        If setSelectItemValue IsNot Nothing Then
            setSelectItemValue.Dispose()
        End If
        If InputText IsNot Nothing Then
            InputText.Dispose()
        End If
        If InputCombo IsNot Nothing Then
            InputCombo.Dispose()
        End If
        lEditParameter = Nothing
        lEditObject = Nothing
        lEditMap = Nothing
        lEditProject = Nothing
        lEditEventList = Nothing
        EditAccept = Nothing
        btnEditIfParam = Nothing
        btnSetAnimationId = Nothing
        btnSetMotion = Nothing
        btnSetObject = Nothing
        btnSetMap = Nothing
        btnSetKeyButton = Nothing
        btnSetConnectPoint = Nothing
        btnSetRichText = Nothing
        btnSetLayer = Nothing
        cmbSelectDataBase = Nothing
        btnSetColor = Nothing
        btnSetDataBaseItem = Nothing
        btnSetSound = Nothing
        btnSetRectHit = Nothing
        btnSetCtrlObj = Nothing
        btnSetEventStartItem = Nothing
        btnSetCameraWork = Nothing
        btnSetChildDataBase = Nothing
        btnSetMapGroup = Nothing
        cmbSetObjVal = Nothing
        setEnumValue = Nothing
        setSelectItemValue = Nothing
        InputText = Nothing
        InputCombo = Nothing
        RefMap = Nothing

    End Sub

    ''' <summary>
    ''' Item taken from the selected row's Tag, refreshed on every non-empty selection change. It is
    ''' Nothing for if rows and for placeholder rows.
    ''' </summary>
    Public ReadOnly Property SelectedEventItem As EventParameter.EditEventItem
        Get
            Return lSelectedEditItem
        End Get
    End Property
    Public ReadOnly Property SelectedIndex As Integer
        Get
            Return lSelectedEditIndex
        End Get
    End Property
    ''' <summary>
    ''' Assigning runs LoadDataItem with the current object, project and event list, clears the
    ''' selection, rebuilds the list and selects row 0. Selecting row 0 raises SelectedIndexChanged,
    ''' which loads that row's editor. Assigning Nothing only disables the control; the previous
    ''' rows stay shown.
    ''' </summary>
    Public Property EditParameter As EventParameter
        Get
            Return lEditParameter
        End Get
        Set(value As EventParameter)
            lEditParameter = value

            If Not value Is Nothing Then
                LoadDataItem(lEditParameter, lEditObject,
                             lEditProject, lEditEventList)

                ' Clearing the selection first stops __UpdateList from restoring the previous
                ' parameter's selected row index onto the new list.
                lstParameter.SelectedItems.Clear()
                UpdateList()
                If lstParameter.Items.Count > 0 Then
                    lstParameter.Items(0).Selected = True
                End If
                IsEditEnable(True)
            Else
                IsEditEnable(False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' CheckEditEnable runs afterwards. A parameter whose EditParamDirectEnable is False keeps the
    ''' control disabled even when flg is True; with no parameter loaded, flg decides.
    ''' </summary>
    Public Sub IsEditEnable(ByVal flg As Boolean)
        Me.Enabled = flg
        pnlEdit.Enabled = flg

        CheckEditEnable()
    End Sub
    ''' <summary>
    ''' Command ID that __UpdateList compares with StageEvent_Command.IfPushKey; that if-command
    ''' shows only the no-items placeholder row.
    ''' </summary>
    Public Property EditEventId As Integer
        Get
            Return lEditEventId
        End Get
        Set(value As Integer)
            lEditEventId = value

        End Set
    End Property
    Public Property EditObject As MapObjects
        Get
            Return lEditObject
        End Get
        Set(value As MapObjects)
            lEditObject = value
        End Set
    End Property
    Public Property EditMap As Maps
        Get
            Return lEditMap
        End Get
        Set(value As Maps)
            lEditMap = value
        End Set
    End Property
    Public Property EditProject As Projects
        Get
            Return lEditProject
        End Get
        Set(value As Projects)
            lEditProject = value
        End Set
    End Property
    Public Property EditEventList As RunEng.EventList
        Get
            Return lEditEventList
        End Get
        Set(value As RunEng.EventList)
            lEditEventList = value
        End Set
    End Property
    ''' <summary>
    ''' Empties the rows and disables editing. The parameter, the selected item and the selected
    ''' index stay as they were.
    ''' </summary>
    Public Sub ClearList()
        lstParameter.Items.Clear()
        IsEditEnable(False)
    End Sub
    ''' <summary>
    ''' Adds a row even when filling it fails. The Try covers name, value and tag, and on an
    ''' exception the error text becomes the value column. The if rows are added with Nothing tags,
    ''' so selecting them leaves the selected item Nothing.
    ''' </summary>
    Private Sub AddList(ByVal setName As String, _
                        ByVal setValue As String, _
                        ByVal ErrText As String, _
                        Optional ByVal setTag As Object = Nothing)
        Dim AddCmd As New ListViewItem
        Try
            AddCmd.Text = setName
            AddCmd.SubItems.Add(setValue)
            AddCmd.Tag = setTag
        Catch ex As Exception
            AddCmd.SubItems.Add(ErrText)
        End Try
        lstParameter.Items.Add(AddCmd)

    End Sub
    ''' <summary>
    ''' Binds the reference base of an if compare value that reads a data item. InsideBase uses the
    ''' event list's Datas, CommonBase uses the project's StageDatas, and ObjectBaseFromMe uses the
    ''' given object's data base. Any other choice, including None, uses the shared
    ''' Projects.ObjectItemDatabase. setParam must also implement IParam_If_ReferenceDataBase or the
    ''' conversion fails; AddIfParamListItem checks that type before calling.
    ''' </summary>
    Public Shared Sub SetRefBaseForIntParam(ByRef setParam As IParam_If_Param, _
                         ByVal setProj As Projects, _
                         ByVal setObj As MapObjects, _
                         ByVal setEventList As RunEng.EventList)

        Dim DataBaseSelect As IParam_If_ReferenceDataBase
        DataBaseSelect = setParam

        Select Case DataBaseSelect.ReferenceDataIs
            Case EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
                DataBaseSelect.ReferenceDataParam.ReferenceBase = setEventList.Datas
            Case EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
                DataBaseSelect.ReferenceDataParam.ReferenceBase = setProj.StageDatas
            Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe
                DataBaseSelect.ReferenceDataParam.ReferenceBase = setObj.ObjectDataBase
            Case Else
                DataBaseSelect.ReferenceDataParam.ReferenceBase = Projects.ObjectItemDatabase
        End Select

    End Sub
    ''' <summary>
    ''' Adds exactly three rows in a fixed order: first compare value, operator, second compare
    ''' value. Each is guarded separately, so one unreadable part shows IFPARAM_NONE while the
    ''' others still render. Each compare value gets its reference base, the edited object and its
    ''' owning Param_If before ToString produces its row text.
    ''' </summary>
    Private Sub AddIfParamListItem(ByRef setIfItem As Param_If)

        '比較対象値１
        Try
            If TypeOf setIfItem.Compare1 Is IParam_If_ReferenceDataBase Then
                SetRefBaseForIntParam(setIfItem.Compare1, lEditProject, _
                                      lEditObject, lEditEventList)
            End If

            setIfItem.Compare1.setEditInformation(lEditObject)
            setIfItem.Compare1.SetEventParam(setIfItem)
            AddList(IFPARAM_COMP1, setIfItem.Compare1.ToString, IFPARAM_NONE, Nothing)
        Catch ex As Exception
            AddList(IFPARAM_COMP1, IFPARAM_NONE, IFPARAM_NONE, Nothing)

        End Try

        '比較演算子
        Try
            AddList(IFPARAM_OPERATION, setIfItem.CompareOperator.ToString, _
                    IFPARAM_NONE, Nothing)
        Catch ex As Exception
            AddList(IFPARAM_OPERATION, IFPARAM_NONE, IFPARAM_NONE, Nothing)

        End Try

        '比較対象値２
        Try
            If TypeOf setIfItem.Compare2 Is IParam_If_ReferenceDataBase Then
                SetRefBaseForIntParam(setIfItem.Compare2, lEditProject, _
                                     lEditObject, lEditEventList)

            End If

            setIfItem.Compare2.setEditInformation(lEditObject)
            setIfItem.Compare2.SetEventParam(setIfItem)
            AddList(IFPARAM_COMP2, setIfItem.Compare2.ToString, IFPARAM_NONE, Nothing)
        Catch ex As Exception
            AddList(IFPARAM_COMP2, IFPARAM_NONE, IFPARAM_NONE, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Shows MSG_YESNO_YES only for ParamYesNo.Yes. Any other stored value is shown as
    ''' MSG_YESNO_NO.
    ''' </summary>
    Private Sub AddYesNoParamListItem(ByRef setItem As ListViewItem, _
                                      ByRef setParam As EventParameter.EditEventItem)

        Dim YesNo As EventParameter.EditEventItem.ParamYesNo

        YesNo = setParam.setValue
        If YesNo = EventParameter.EditEventItem.ParamYesNo.Yes Then
            setItem.SubItems.Add(MSG_YESNO_YES)
        Else
            setItem.SubItems.Add(MSG_YESNO_NO)
        End If

    End Sub
    ''' <summary>
    ''' The stored value is an ARGB integer, as SetColor writes it with Color.ToArgb. FromArgb
    ''' rebuilds the colour (for example, -65536 gives opaque red), and the swatch text in the value
    ''' column takes it as its fore colour.
    ''' </summary>
    Private Sub AddColorParamListItem(ByRef setItem As ListViewItem, _
                                      ByRef setParam As EventParameter.EditEventItem)
        Dim setColor As System.Drawing.Color
        setColor = System.Drawing.Color.FromArgb(setParam.setValue)
        setItem.SubItems.Add("■■■■■")
        setItem.SubItems(1).ForeColor = setColor

    End Sub
    ''' <summary>
    ''' Looks up the stored sound ID in the shared Projects.SoundDatas. If the lookup chain throws,
    ''' the catch in __UpdateList shows MSG_NOTHING for the row.
    ''' </summary>
    Private Sub AddSoundParamListItem(ByRef setItem As ListViewItem, _
                                      ByRef setParam As EventParameter.EditEventItem)
        Dim id As Integer
        id = setParam.setValue

        setItem.SubItems.Add(Projects.SoundDatas.SearchIDItem(id).Name)

    End Sub
    ''' <summary>
    ''' For HitObj the target object is only known when the event runs, so only the rectangle ID is
    ''' shown. Otherwise the rectangle is looked up on the object that GetObj resolves without
    ''' prompting; a Nothing object or a failed lookup shows the invalid-setting text.
    ''' </summary>
    Private Sub AddHitRectListItem(ByRef setItem As ListViewItem, _
                                   ByRef setParam As EventParameter.EditEventItem)

        Dim setValue As Param_HitRectInfo = setParam.setValue

        Dim RectName As String = ""

        If setParam.ReferenceObjParam.SelectObj = StageEventParam_WhoObject.SelectedObj.HitObj Then
            RectName = "(当たり判定を受けたオブジェクトに対応する矩形)" _
                        & " ID：" & setValue.RectID
        Else
            Dim rectobj As MapObjects = GetObj(setParam.ReferenceObjParam, False)
            Dim ErrObj As Boolean = False
            Try
                If Not rectobj Is Nothing Then
                    RectName = setValue.GetRect(rectobj).Name
                Else
                    ErrObj = True
                End If
            Catch
                ErrObj = True
            End Try
            If ErrObj Then
                RectName = "（設定が無効です）"
            End If
        End If

        setItem.SubItems.Add(RectName)

    End Sub

    ''' <summary>
    ''' Describes an array-mode data-base reference as a folder plus an index. The index is the name
    ''' of the data item that supplies it when one is bound, otherwise the literal ArrayDataIndex.
    ''' For example, with no index item and ArrayDataIndex 2, the text names index 2 inside
    ''' ReferenceItemBase's folder. Any exception, such as a missing folder, returns the fixed
    ''' cannot-display text.
    ''' </summary>
    Private Function getRefDataItemArrayModeIndex(ByVal param As StageEventParam_DataBase) As String

        Dim has As String = ""

        Try

            If Not param.ArrayDataIndexFromDataItem Is Nothing Then
                If Not param.ArrayDataIndexFromDataItem.ReferenceDataItem Is Nothing Then
                    has = param.ArrayDataIndexFromDataItem.ReferenceDataItem.Name
                End If
            End If

            '無効な参照データだった場合
            If has = "" Then
                has = param.ArrayDataIndex
            End If

            Return "フォルダ「" & param.ReferenceItemBase.Name _
                            & "」内のインデックス「" & has _
                            & "」のデータアイテムを参照"
        Catch ex As Exception
            Return "表示できません"
        End Try


    End Function

    ''' <summary>
    ''' Oneself and HitObj map to fixed labels. FromDataBase first binds the reference base with
    ''' LoadWhoObj and then shows either the array folder/index text or the referenced data item's
    ''' name. Any other SelectObj value leaves the value column empty.
    ''' </summary>
    Private Sub AddRefObjParamListItem(ByRef setItem As ListViewItem, _
                                   ByRef setParam As EventParameter.EditEventItem)

        Dim setValue As StageEventParam_WhoObject = setParam.setValue

        Dim RefObj As String = ""

        Select Case setValue.SelectObj

            Case StageEventParam_WhoObject.SelectedObj.Oneself
                RefObj = MSG_OBJTYPE_ONESELF

            Case StageEventParam_WhoObject.SelectedObj.HitObj
                RefObj = MSG_OBJTYPE_HITOBJ

            Case StageEventParam_WhoObject.SelectedObj.FromDataBase
                LoadWhoObj(setValue, lEditObject, lEditEventList, lEditProject)


                If setValue.ReferenceBaseParam.ArrayMode Then
                    RefObj = getRefDataItemArrayModeIndex(setValue.ReferenceBaseParam)
                Else
                    RefObj = setValue.ReferenceBaseParam.ReferenceDataItem.Name
                End If
        End Select

        setItem.SubItems.Add(RefObj)

    End Sub

    ''' <summary>
    ''' Binds a who-object's reference base. CommonBase uses the project's StageDatas,
    ''' ObjectBaseFromMe uses the given object's data base, and every other choice uses the event
    ''' list's Datas. A Nothing reference base returns at once. Exceptions, for example from a
    ''' Nothing project or object, are swallowed and the base is left as it was.
    ''' </summary>
    Public Shared Sub LoadWhoObj(ByVal setParam As StageEventParam_WhoObject, _
                                 ByVal setObjMe As MapObjects, _
                                 ByVal refEventList As RunEng.EventList, _
                                  ByVal refProject As Projects)
        Try
            If setParam.ReferenceBaseParam Is Nothing Then Exit Sub
            If setParam.UseBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase Then
                setParam.ReferenceBaseParam.ReferenceBase = refProject.StageDatas
            ElseIf setParam.UseBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then
                setParam.ReferenceBaseParam.ReferenceBase = setObjMe.ObjectDataBase
            Else
                setParam.ReferenceBaseParam.ReferenceBase = refEventList.Datas
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Relies on LoadDataItem having bound ReferenceBase earlier in the same rebuild. With no base
    ''' bound it shows MSG_DBSEL_NONE; in array mode it shows the folder/index text; otherwise it
    ''' shows the referenced item's name. A value of another type shows MSG_NOTHING.
    ''' </summary>
    Private Sub AddDataBaseParamListItem(ByRef setItem As ListViewItem, _
                                         ByRef setParam As EventParameter.EditEventItem)

        Dim str As String = MSG_NOTHING

        If TypeOf setParam.setValue Is StageEventParam_DataBase Then
            Dim rIparam_select As StageEventParam_DataBase = setParam.setValue

            '参照先データベース部分は省略・・・

            If Not rIparam_select.ReferenceBase Is Nothing Then

                If rIparam_select.ArrayMode Then
                    str = getRefDataItemArrayModeIndex(rIparam_select)

                Else
                    str = rIparam_select.ReferenceDataItem.Name
                End If

            Else
                str = MSG_DBSEL_NONE

            End If

        End If

        setItem.SubItems.Add(str)

    End Sub
    ''' <summary>
    ''' Shows the name of the folder chosen through SetChildDataBase (ReferenceItemBase), or
    ''' MSG_DBSEL_NONE when none is set.
    ''' </summary>
    Private Sub AddDataBaseSelectParamListItem(ByRef setItem As ListViewItem, _
                                         ByRef setParam As EventParameter.EditEventItem)

        Dim str As String = MSG_NOTHING

        If TypeOf setParam.setValue Is StageEventParam_DataBase Then
            Dim rIparam_select As StageEventParam_DataBase = setParam.setValue

            If Not rIparam_select.ReferenceItemBase Is Nothing Then

                str = rIparam_select.ReferenceItemBase.Name

            Else
                str = MSG_DBSEL_NONE

            End If

        End If

        setItem.SubItems.Add(str)

    End Sub

    ''' <summary>
    ''' Re-binds each StageEventParam_DataBase value in the list to the data base named by its
    ''' UseDataBase, after calling ResetReferenceDataItem on it. Each item has its own Try, so one
    ''' failing binding (for instance ObjectBaseFromMe with no object) does not stop the rest. It is
    ''' Shared and uses only its arguments. The object is stored on the parameter, and
    ''' SetDataBaseBase runs last, after all bases are bound.
    ''' </summary>
    Public Shared Sub LoadDataItem(ByVal setEditParamList As EventParameter, _
                                   ByVal setObj As MapObjects, _
                                   ByVal setProj As Projects, _
                                     ByVal setEventList As RunEng.EventList)

        ' A parameter without an item list is left untouched, and its EditObject is not set.
        If setEditParamList.lEditListItem Is Nothing Then Exit Sub

        For i = 0 To setEditParamList.lEditListItem.Count - 1
            Dim EditItem As EventParameter.EditEventItem
            EditItem = setEditParamList.EditListItem(i)

            Try
                If TypeOf EditItem.setValue Is StageEventParam_DataBase Then

                    '当てはまる項目があった場合、文字列として出力し、
                    '可能であれば参照の再設定も行う

                    Dim setItem As StageEventParam_DataBase _
                                = EditItem.setValue

                    setItem.ResetReferenceDataItem()
                    Dim flgEnable As Boolean = True

                    If setItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Then

                        '自己データベース
                        setItem.ReferenceBase = setEventList.Datas

                    ElseIf setItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase Then

                        '通常データベース
                        setItem.ReferenceBase = setProj.StageDatas

                    ElseIf setItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then

                        flgEnable = False
                        'データベース選択は基本実装しない方向で・・

                    ElseIf setItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromHitObj _
                        Or setItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromDataBase Then
                        ' Both object-by-reference choices bind to the shared
                        ' Projects.ObjectItemDatabase rather than to one object's data base.
                        setItem.ReferenceBase = Projects.ObjectItemDatabase

                    ElseIf setItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then

                        '現在編集中の配置オブジェクト
                        setItem.ReferenceBase = setObj.ObjectDataBase

                    End If

                End If

            Catch

            End Try
        Next

        ' EditObject is set on the parameter before SetDataBaseBase. Both run even when some items
        ' failed to bind.
        setEditParamList.EditObject = setObj
        setEditParamList.SetDataBaseBase()
        '一応データベースの外部参照用ID設定を行う

    End Sub
    ''' <summary>
    ''' GetMapInfo checks that the map still exists before its file name is read. A plain not-found
    ''' shows the deleted-map text; the same text with a leading asterisk means an exception was
    ''' thrown, for example when no project is loaded.
    ''' </summary>
    Private Sub AddMapParamListItem(ByRef setItem As ListViewItem, _
                                   ByRef setParam As EventParameter.EditEventItem)

        Dim setValue As Param_MapInfo = setParam.setValue
        Dim text As String

        Try
            If setValue.GetMapInfo(lEditProject) IsNot Nothing Then
                text = lEditProject.MapFileList.SearchIDItem(setValue.MapID).FileName
            Else
                text = "マップが見つかりません。削除された可能性があります。"
            End If
        Catch ex As Exception
            text = "*マップが見つかりません。削除された可能性があります。"
        End Try

        setItem.SubItems.Add(text)

    End Sub
    ''' <summary>
    ''' A HitObj target shows only the stored motion ID. Other targets resolve the object with
    ''' GetObj without prompting and show the motion's name. Any failure along the way, including a
    ''' Nothing object, shows the not-found text.
    ''' </summary>
    Private Sub MotionParamListItem(ByRef setItem As ListViewItem, _
                                   ByRef setParam As EventParameter.EditEventItem)

        Dim setValue As Param_Motion = setParam.setValue
        Dim text As String

        Try
            If setParam.ReferenceObjParam.SelectObj = StageEventParam_WhoObject.SelectedObj.HitObj Then

                text = "(当たり判定を受けたオブジェクトに対応するモーション)" _
                        & " ID：" & setValue.MotionID

            Else

                Dim RefObj As MapObjects
                RefObj = GetObj(setParam.ReferenceObjParam, False)

                Dim id As RouteInformation = setValue.GetMotion(RefObj)

                text = id.Name

            End If

        Catch ex As Exception
            text = "モーションが見つかりません。削除された可能性があります。"
        End Try

        setItem.SubItems.Add(text)

    End Sub
    ''' <summary>
    ''' On the resolving path flgError starts True and is cleared only when both the object and its
    ''' animation are found. A Nothing at either step and any exception therefore all end in the
    ''' not-found text.
    ''' </summary>
    Private Sub ObjAnimationParamListItem(ByRef setItem As ListViewItem, _
                                   ByRef setParam As EventParameter.EditEventItem)

        Dim setValue As Param_AnimationInfo = setParam.setValue
        Dim text As String
        Dim flgError As Boolean = False

        Try
            If setParam.ReferenceObjParam.SelectObj = StageEventParam_WhoObject.SelectedObj.HitObj Then

                text = "(当たり判定を受けたオブジェクトに対応するアニメーション)" _
                        & " ID：" & setValue.AnimationID

            Else

                flgError = True 'とりあえずエラーを立てておく
                Dim AnimID As Integer = -1

                Dim RefObj As MapObjects
                RefObj = GetObj(setParam.ReferenceObjParam, False)
                If Not RefObj Is Nothing Then
                    Dim rAnim As ObjectAnimationInfo = setValue.GetAnimation(RefObj)
                    If Not rAnim Is Nothing Then
                        text = rAnim.Name
                        flgError = False    'エラーフラグを戻す
                    End If
                End If

            End If

        Catch
            flgError = True
        End Try
        If flgError Then
            text = "アニメーションが見つかりません。削除された可能性があります。"
        End If

        setItem.SubItems.Add(text)

    End Sub

    ''' <summary>
    ''' Title rows are headings. They get colours but no value sub-item, so their value column is
    ''' empty.
    ''' </summary>
    Private Sub TitleParamListItem(ByRef setItem As ListViewItem)
        setItem.BackColor = Color.Lavender
        setItem.ForeColor = Color.Navy
    End Sub

    ''' <summary>
    ''' Builds a multi-line description in one of three ways. A '[putobj-me]' tag reads the start
    ''' condition of the edited object itself. With no data-item object, or one whose UseDataBase is
    ''' None, the map, object and start item are read from the project by ID. Otherwise the
    ''' placed-object data item's name and the start item are shown. Any exception replaces the
    ''' whole text with the not-registered message.
    ''' </summary>
    Private Sub EventStartItemParamListItem(ByRef setItem As ListViewItem, _
                               ByRef setParam As EventParameter.EditEventItem)

        Dim prmText As String = ""
        Dim setValue As StageEventParam_EventStartItem
        setValue = setParam.setValue

        Try

            If setValue.StringTag = "[putobj-me]" Then
                '自己参照の場合
                prmText = "自身のイベント開始条件：" & _
                    setValue.GetEventStartItem(lEditObject.EventStartInformation).Name & _
                    "  を読み出す" & vbNewLine

            Else

                Dim setObjectFlg As Boolean = False

                If setValue.DataItemObjInfo IsNot Nothing Then

                    If setValue.DataItemObjInfo.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                        setObjectFlg = False    '登録用・イベントIDのみ参照
                    Else
                        setObjectFlg = True     'データアイテムを読み込み
                    End If

                End If


                ' Registration by ID needs the target map to exist both through GetMapInfo and in
                ' MapFileList. If it does not, EventPutMap stays True and the text becomes the
                ' not-registered message.
                If setObjectFlg = False Then
                    Dim EventPutMap As Boolean = True
                    If setValue.MapInfo.GetMapInfo(lEditProject) IsNot Nothing _
                        AndAlso lEditProject.MapFileList.SearchIDItem(setValue.MapInfo.MapID) _
                            IsNot Nothing Then


                        prmText = prmText & "登録先マップ：" & lEditProject.MapFileList.SearchIDItem(setValue.MapInfo.MapID).FileName & vbNewLine

                        EventPutMap = False    '問題なし

                    End If

                    If EventPutMap Then
                        '登録が正常に行われていない場合
                        prmText = "登録が正常に行われていません。設定してください。"

                    Else


                        Dim workobj As MapObjects = setValue.ObjectInfo.GetObject(lEditProject.ObjectFileList)

                        Dim objEventItem As EventStartList.EventStartListItem _
                                    = setValue.GetEventStartItem(workobj.EventStartInformation)

                        prmText = prmText & "   実行オブジェクト：" & workobj.Name & vbNewLine
                        prmText = prmText & "   実行先：" & objEventItem.Name & vbNewLine

                    End If

                Else
                    Dim workobj As MapObjects
                    workobj = setValue.ObjectInfo.GetObject(lEditProject.ObjectFileList)

                    If setValue.DataItemObjInfo.ReferenceDataItem IsNot Nothing Then
                        ' prmText is still empty here, so inserting at its length appends to it.
                        prmText = prmText.Insert(prmText.Length, "   実行先配置オブジェクトデータアイテム：" & setValue.DataItemObjInfo.ReferenceDataItem.Name & vbNewLine)
                        prmText = prmText.Insert(prmText.Length, "   実行先：" & setValue.GetEventStartItem(workobj.EventStartInformation).Name & vbNewLine)
                    Else
                        prmText = "配置オブジェクトデータアイテムが見つかりません..." + vbNewLine + "設定しなおしてください。"
                    End If

                End If

            End If


        Catch ex As Exception
            prmText = "登録が正常に行われていません。設定してください。"
        End Try

        setItem.SubItems.Add(prmText)
    End Sub

    ''' <summary>
    ''' Reads the map named by RefMapId from its file on every rebuild to find the camera route
    ''' whose ID is stored as the value. A missing map or route shows the not-registered text.
    ''' </summary>
    Private Sub CameraWorkListItem(ByRef setItem As ListViewItem, _
                              ByRef setParam As EventParameter.EditEventItem)

        Dim prmText As String = ""

        Try
            Dim tmp As String = lEditProject.MapFileList.SearchIDItem(setParam.RefMapId).FullFileName
            Dim rMap As New Maps(0, "", False, tmp, False, Nothing, lEditProject.ObjectFileList, lEditProject.MapFileList)
            With rMap
                Dim camId As Integer
                camId = setParam.setValue
                prmText = .Camera.CameraRoutes.SearchIDItem(camId).Name
            End With
        Catch ex As Exception
            prmText = "登録が正常に行われていません。設定してください。"
        End Try

        setItem.SubItems.Add(prmText)
    End Sub

    ''' <summary>
    ''' The parent data item's enum list is refreshed first, so the name comes from its current
    ''' entries. IntValue picks the entry by ID.
    ''' </summary>
    Private Sub EnumItemListItem(ByRef setItem As ListViewItem, _
                                      ByRef setParam As EventParameter.EditEventItem)
        Dim prmText As String = ""

        Try

            Dim obj As SetVal_EnumItem = setParam.setValue
            obj.ParentDataItem.UpdateCommonEnumList()

            prmText = obj.ParentDataItem.EnumItem.SearchIDItem(obj.IntValue).Name
        Catch ex As Exception
            prmText = "登録が正常に行われていません。設定してください。"
        End Try

        setItem.SubItems.Add(prmText)

    End Sub
    ''' <summary>
    ''' Shows the name of the project object whose ID is stored. A failed lookup shows the not-found
    ''' text.
    ''' </summary>
    Private Sub SelObjParamListItem(ByRef setItem As ListViewItem, _
                               ByRef setParam As EventParameter.EditEventItem)

        Dim setValue As Param_ObjectInfo = setParam.setValue
        Dim text As String

        Try
            text = setValue.GetObject(lEditProject.ObjectFileList).Name
        Catch ex As Exception
            text = "オブジェクトが見つかりません。削除された可能性があります。"
        End Try

        setItem.SubItems.Add(text)

    End Sub
    ''' <summary>
    ''' Needs the map to exist. Its file is then read to find the connect point by ID, and the text
    ''' shows the map file name and the point name. A missing map or any failure shows the set-it
    ''' text.
    ''' </summary>
    Private Sub ConnectPointListItem(ByRef setItem As ListViewItem, _
                           ByRef setParam As EventParameter.EditEventItem)
        Dim prmText As String

        Try
            Dim v_conn As ValBase_ConnectPoint = setParam.setValue
            Dim setMap As MapListItem = v_conn.MapInfo.GetMapInfo(lEditProject)
            If Not setMap Is Nothing Then
                Dim tmp As String = lEditProject.MapFileList.SearchIDItem(v_conn.MapInfo.MapID).FullFileName
                Dim rMap As New Maps(0, "", False, tmp, False, Nothing, lEditProject.ObjectFileList, lEditProject.MapFileList)
                prmText = "マップ：" & setMap.FileName & _
                    "   接続点：" & rMap.ConnectPoints.SearchIDItem(v_conn.ConnectPointID).Name
            Else
                prmText = "設定してください。"
            End If
        Catch ex As Exception
            prmText = "設定してください。"
        End Try

        setItem.SubItems.Add(prmText)
    End Sub
    ''' <summary>
    ''' The stored value is a key ID in the shared Projects.StageKey list. A failed lookup shows the
    ''' set-it text.
    ''' </summary>
    Private Sub KeyButtonListItem(ByRef setItem As ListViewItem, _
                               ByRef setParam As EventParameter.EditEventItem)
        Dim setValue As Integer
        Dim prmText As String

        Try
            setValue = setParam.setValue
            prmText = Projects.StageKey.SearchIDItem(setValue).Name
        Catch ex As Exception
            prmText = "設定してください。"
        End Try

        setItem.SubItems.Add(prmText)
    End Sub
    ''' <summary>
    ''' The stored Param_MapGroup's GroupId is looked up in the project's MapGroups. A failed lookup
    ''' shows the group-not-found text.
    ''' </summary>
    Private Sub MapGroupListItem(ByRef setItem As ListViewItem, _
                              ByRef setParam As EventParameter.EditEventItem)
        Dim prmText As String
        Try
            Dim groupParam As Param_MapGroup = setParam.setValue
            prmText = lEditProject.MapGroups.SearchIDItem(groupParam.GroupId).Name
        Catch ex As Exception
            prmText = "マップグループが見つかりませんでした。削除された可能性があります。"
        End Try
        setItem.SubItems.Add(prmText)
    End Sub
    ''' <summary>
    ''' The value is read before the Try. A value that cannot convert to Integer therefore escapes
    ''' to the catch in __UpdateList and shows MSG_NOTHING, while a failure inside findDataTitle
    ''' shows the not-registered text.
    ''' </summary>
    Private Sub SelectItemParamListItem(ByRef setItem As ListViewItem, _
                                         ByRef setParam As EventParameter.EditEventItem)
        Dim setValue As Integer
        Dim prmText As String
        setValue = setParam.setValue
        Try
            prmText = EventParameter.EditEventItem.findDataTitle(setParam.SelectItemArray, setValue)
        Catch ex As Exception
            prmText = "値が正常に登録されていない可能性があります。"
        End Try
        setItem.SubItems.Add(prmText)

    End Sub
    ''' <summary>
    ''' Maps the stored ParamObjectVal back to the same SETOBJVAL_ strings the editor combo uses. A
    ''' value outside these cases leaves the column empty.
    ''' </summary>
    Private Sub ObjectValListItem(ByRef setItem As ListViewItem, _
                           ByRef setParam As EventParameter.EditEventItem)
        Dim prmText As String = ""
        Try
            Select Case CType(setParam.setValue, EventParameter.EditEventItem.ParamObjectVal)
                Case EventParameter.EditEventItem.ParamObjectVal.PosX
                    prmText = SETOBJVAL_POSX
                Case EventParameter.EditEventItem.ParamObjectVal.PosY
                    prmText = SETOBJVAL_POSY
                Case EventParameter.EditEventItem.ParamObjectVal.StrOffsetX
                    prmText = SETOBJVAL_STRX
                Case EventParameter.EditEventItem.ParamObjectVal.StrOffsetY
                    prmText = SETOBJVAL_STRY
                Case EventParameter.EditEventItem.ParamObjectVal.Width
                    prmText = SETOBJVAL_WIDTH
                Case EventParameter.EditEventItem.ParamObjectVal.Height
                    prmText = SETOBJVAL_HEIGHT
                Case EventParameter.EditEventItem.ParamObjectVal.Alpha
                    prmText = SETOBJVAL_ALPHA
                Case EventParameter.EditEventItem.ParamObjectVal.Mass
                    prmText = SETOBJVAL_MASS
                Case EventParameter.EditEventItem.ParamObjectVal.StrHeight
                    prmText = SETOBJVAL_STRH
                Case EventParameter.EditEventItem.ParamObjectVal.StrWidth
                    prmText = SETOBJVAL_STRW
                Case EventParameter.EditEventItem.ParamObjectVal.MaxVelocityX
                    prmText = SETOBJVAL_MAXX
                Case EventParameter.EditEventItem.ParamObjectVal.MaxVelocityY
                    prmText = SETOBJVAL_MAXY
                Case EventParameter.EditEventItem.ParamObjectVal.VelocityX
                    prmText = SETOBJVAL_VELX
                Case EventParameter.EditEventItem.ParamObjectVal.VelocityY
                    prmText = SETOBJVAL_VELY
                Case EventParameter.EditEventItem.ParamObjectVal.HitPoint
                    prmText = SETOBJVAL_HITPOINT
            End Select
        Catch ex As Exception
            prmText = "登録が正常に行われていません。設定してください。"
        End Try
        setItem.SubItems.Add(prmText)
    End Sub

    ''' <summary>
    ''' Rebuilds every row from lEditParameter. Old row tags are cleared before the rows go, and the
    ''' selected index is captured first so it survives the clear. An empty item list gives one
    ''' placeholder row. An if-command gives the three comparison rows, unless it is IfPushKey.
    ''' Anything else gives one row per item, in list order, tagged with that item.
    ''' </summary>
    Private Sub __UpdateList()
        '選択位置を記録しておく
        Dim idx As Integer = -1
        Dim i As Integer

        For i = 0 To lstParameter.Items.Count - 1
            lstParameter.Items(i).Tag = Nothing
        Next

        If lstParameter.SelectedItems.Count > 0 Then
            idx = lstParameter.SelectedItems(0).Index
        End If

        lstParameter.Items.Clear()

        ' With no parameter the list stays empty and UpdateParamList is not raised.
        If lEditParameter Is Nothing Then Exit Sub

        Dim NoItem As Boolean = False

        If lEditParameter.lEditListItem Is Nothing Then
            NoItem = True
        ElseIf lEditParameter.lEditListItem.Count = 0 Then
            NoItem = True
        End If


        If NoItem Then
            AddList("設定項目がありません", "", IFPARAM_NONE, Nothing)
            EditParamMode = EditParameterMode.StandardCommand
            Exit Sub
        End If

        ' Only the first item's EditMode decides the if layout, and lEditParameter is then
        ' converted to Param_If.
        If lEditParameter.lEditListItem(0).EditMode = EventParameter.EditEventItem.ParamEditMode.IfParam Then
            '"if"の場合、特殊メニューを用意する

            Dim Param As Param_If = lEditParameter
            ' For the IfPushKey command the if rows are replaced by the no-items placeholder, and
            ' the mode stays StandardCommand.
            If Not lEditEventId = StageEvent_Command.IfPushKey Then
                AddIfParamListItem(Param)
                EditParamMode = EditParameterMode.IfCommand
            Else
                AddList("設定項目がありません", "", IFPARAM_NONE, Nothing)
                EditParamMode = EditParameterMode.StandardCommand
                Exit Sub
            End If
        Else
            '標準メニュー
            EditParamMode = EditParameterMode.StandardCommand

            '前もってUpdate
            Try
                ' Update runs before binding. Any exception from it is ignored so the rows can
                ' still be built.
                lEditParameter.Update()
            Catch

            End Try

            '今回追加・データベースアイテムを参照する場合、先に自己データベース・
            '操作対象のオブジェクト状態を適用する

            LoadDataItem(lEditParameter, lEditObject, lEditProject, lEditEventList)

            ' Row i carries EditListItem entry i. This is what makes the row index a valid
            ' AcceptEdit index.
            For Each setItem As EventParameter.EditEventItem _
                In lEditParameter.lEditListItem
                Dim lvItem As New ListViewItem
                lvItem.Text = setItem.Name
                Try
                    Select Case setItem.EditMode

                        Case EventParameter.EditEventItem.ParamEditMode.YesNo
                            AddYesNoParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.Color
                            AddColorParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.DataBase
                            AddDataBaseParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.DataBaseSelect
                            AddDataBaseSelectParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect
                            AddRefObjParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.SoundSelect
                            AddSoundParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.HitRectSelect
                            AddHitRectListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.Map
                            AddMapParamListItem(lvItem, setItem)
                        Case EventParameter.EditEventItem.ParamEditMode.Motion
                            MotionParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.Animation
                            ObjAnimationParamListItem(lvItem, setItem)
                        Case EventParameter.EditEventItem.ParamEditMode.Title
                            TitleParamListItem(lvItem)

                        Case EventParameter.EditEventItem.ParamEditMode.SelectEventStartItem
                            EventStartItemParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.CameraRoute
                            CameraWorkListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.SelectObjValue
                            ObjectValListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.SelectObj
                            SelObjParamListItem(lvItem, setItem)
                        Case EventParameter.EditEventItem.ParamEditMode.EnumItemSelect
                            EnumItemListItem(lvItem, setItem)
                        Case EventParameter.EditEventItem.ParamEditMode.SelectItem
                            SelectItemParamListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.MapGroup
                            MapGroupListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.KeyButton
                            KeyButtonListItem(lvItem, setItem)

                        Case EventParameter.EditEventItem.ParamEditMode.ConnectPoint, _
                            EventParameter.EditEventItem.ParamEditMode.ConnectPoint_WithSetMap
                            ConnectPointListItem(lvItem, setItem)

                        ' Any other mode shows the value converted to text. A value that cannot
                        ' convert drops to the catch below.
                        Case Else
                            lvItem.SubItems.Add(setItem.setValue)

                    End Select
                Catch
                    ' A helper that throws gives the row MSG_NOTHING. The row is still added and
                    ' tagged, so it can still be selected and edited.
                    lvItem.SubItems.Add(MSG_NOTHING)
                End Try

                lvItem.Tag = setItem
                lstParameter.Items.Add(lvItem)

            Next

        End If

        ' The selection is restored only when the old index still exists. For example, row 3
        ' selected before a rebuild that produces 5 rows is selected again, while with 2 rows
        ' nothing is selected. Setting Selected raises SelectedIndexChanged, so the editor panel
        ' and the selected item are refreshed for the new row object.
        If (idx >= 0) And (lstParameter.Items.Count > idx) Then
            lstParameter.Items(idx).Selected = True
            lstParameter.Items(idx).Focused = True
            lSelectedEditIndex = idx

            lstParameter.EnsureVisible(idx)
        End If

        CheckEditEnable()

        RaiseEvent UpdateParamList(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Enables the control and the panel exactly as EditParamDirectEnable says. With no parameter
    ''' it changes nothing.
    ''' </summary>
    Private Sub CheckEditEnable()
        If lEditParameter Is Nothing Then Exit Sub
        If lEditParameter.EditParamDirectEnable = False Then
            Me.Enabled = False
            pnlEdit.Enabled = False
        Else
            Me.Enabled = True
            pnlEdit.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Wraps the rebuild in SuspendLayout and ResumeLayout so the list lays itself out once.
    ''' </summary>
    Private Sub UpdateList()
        lstParameter.SuspendLayout()
        __UpdateList()
        lstParameter.ResumeLayout()
    End Sub

    Private Sub lstParameter_Click(sender As Object, e As EventArgs) Handles lstParameter.Click
        RaiseEvent f_ClickList(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Returns while the selection is empty, because ListView raises this event for deselection
    ''' too. Otherwise it reads the item from the row's Tag, clears the panel and installs the
    ''' editor that the item's EditMode calls for. btnAccept stays enabled for Text, YesNo and modes
    ''' without a case here; every picker case turns it off.
    ''' </summary>
    Private Sub lstParameter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstParameter.SelectedIndexChanged
        If lstParameter.SelectedItems.Count = 0 Then Exit Sub
        Dim setparam As EventParameter.EditEventItem
        setparam = lstParameter.SelectedItems(0).Tag
        lSelectedEditItem = setparam
        lSelectedEditIndex = lstParameter.SelectedItems(0).Index

        pnlEdit.Controls.Clear()
        btnAccept.Enabled = True

        ' In if-command mode every row shows the same button, whichever row is selected.
        If EditParamMode = EditParameterMode.IfCommand Then

            If btnEditIfParam Is Nothing Then
                btnEditIfParam = New System.Windows.Forms.Button
            End If

            pnlEdit.Controls.Add(btnEditIfParam)
            btnEditIfParam.Dock = DockStyle.Fill
            btnEditIfParam.Text = "設定する"
            btnEditIfParam.Show()

            btnAccept.Enabled = False
            EditAccept = AddressOf SetIfParam

        ElseIf setparam Is Nothing Then
            pnlEdit.Controls.Clear()
            btnAccept.Enabled = False

        Else

            '選択アイテムの内容に応じて
            'コントロールを配置する
            Select Case setparam.EditMode
                Case EventParameter.EditEventItem.ParamEditMode.Text
                    If InputText Is Nothing Then
                        InputText = New System.Windows.Forms.TextBox
                    End If

                    pnlEdit.Controls.Add(InputText)

                    InputText.Dock = DockStyle.Fill
                    ' The current value is filled in. It is applied only by SetAccept, through
                    ' btnAccept or Enter.
                    InputText.Text = setparam.setValue
                    InputText.Show()
                    EditAccept = AddressOf SetAccept

                Case EventParameter.EditEventItem.ParamEditMode.YesNo
                    If InputCombo Is Nothing Then
                        InputCombo = New ComboBox
                    End If

                    InputCombo.Items.Clear()
                    InputCombo.Items.Add(MSG_YESNO_YES)
                    InputCombo.Items.Add(MSG_YESNO_NO)

                    pnlEdit.Controls.Add(InputCombo)

                    Dim setNum As Integer
                    setNum = setparam.setValue
                    ' A stored 0 selects the first entry, MSG_YESNO_YES; any other number selects
                    ' MSG_YESNO_NO.
                    If setNum = 0 Then  'true
                        InputCombo.SelectedIndex = 0
                    Else
                        InputCombo.SelectedIndex = 1
                    End If
                    EditAccept = AddressOf SetAccept

                Case EventParameter.EditEventItem.ParamEditMode.SelectItem
                    ' A new combo is built for each selection from the item's SelectItemArray.
                    setSelectItemValue = New SelectDataEditEventItemCombo(setparam.SelectItemArray)
                    SetStandardControl(setSelectItemValue, False)
                    EditAccept = AddressOf SetSelectItemVal
                ' The picker modes follow one pattern: reuse or create the button, let
                ' SetStandardControl dock it, and point EditAccept at the same routine its Click
                ' handler calls, so Enter and a click do the same thing.
                Case EventParameter.EditEventItem.ParamEditMode.Animation
                    If btnSetAnimationId Is Nothing Then
                        btnSetAnimationId = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetAnimationId, False)

                    EditAccept = AddressOf SetAnimationID
                Case EventParameter.EditEventItem.ParamEditMode.Motion
                    If btnSetMotion Is Nothing Then
                        btnSetMotion = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetMotion, False)
                    EditAccept = AddressOf SetMotion

                Case EventParameter.EditEventItem.ParamEditMode.SelectObj
                    If btnSetObject Is Nothing Then
                        btnSetObject = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetObject, False)
                    EditAccept = AddressOf SetObject
                Case EventParameter.EditEventItem.ParamEditMode.MapGroup
                    If btnSetMapGroup Is Nothing Then
                        btnSetMapGroup = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetMapGroup, False)
                    EditAccept = AddressOf SetMapGroup
                Case EventParameter.EditEventItem.ParamEditMode.EnumItemSelect
                    ' The current value must be a SetVal_EnumItem. Its parent data item supplies
                    ' the entries, and its value becomes the initial choice.
                    Dim setEnumItem As SetVal_EnumItem = setparam.setValue
                    ' Rebuilt on every selection from the item's parent data item and current
                    ' value. The previous editor is disposed once its own event has returned.
                    If setEnumValue IsNot Nothing Then
                        Dim oldEnumValue As SetEnumVal = setEnumValue
                        If IsHandleCreated Then
                            BeginInvoke(New MethodInvoker(AddressOf oldEnumValue.Dispose))
                        Else
                            oldEnumValue.Dispose()
                        End If
                    End If
                    setEnumValue = New SetEnumVal(setEnumItem.ParentDataItem, setEnumItem.SetValue)
                    SetStandardControl(setEnumValue, False)

                    EditAccept = AddressOf SetEnumVal

                Case EventParameter.EditEventItem.ParamEditMode.HitRectSelect
                    If btnSetRectHit Is Nothing Then
                        btnSetRectHit = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetRectHit, False)

                    EditAccept = AddressOf SetRectHit

                Case EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect
                    btnAccept.Enabled = False

                    If btnSetCtrlObj Is Nothing Then
                        btnSetCtrlObj = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetCtrlObj, False)

                    EditAccept = AddressOf SetCtrlObj

                Case EventParameter.EditEventItem.ParamEditMode.Map
                    If btnSetMap Is Nothing Then
                        btnSetMap = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetMap, False)

                    EditAccept = AddressOf SetMap

                Case EventParameter.EditEventItem.ParamEditMode.KeyButton
                    If btnSetKeyButton Is Nothing Then
                        btnSetKeyButton = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetKeyButton, False)

                    EditAccept = AddressOf SetKeyButton

                Case EventParameter.EditEventItem.ParamEditMode.MapLayer
                    If btnSetLayer Is Nothing Then
                        btnSetLayer = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetLayer, False)

                    ' RefMapId -1 means the layer belongs to the map being edited. Any other ID
                    ' loads that map from the project's map file list.
                    If setparam.RefMapId = -1 Then
                        RefMap = lEditMap
                    Else
                        Dim Tmp As String = lEditProject.MapFileList.SearchIDItem(setparam.RefMapId).FullFileName
                        Dim setMap As New Maps(0, "", False, Tmp, False, Nothing, lEditProject.ObjectFileList, lEditProject.MapFileList)
                        RefMap = setMap
                    End If

                    EditAccept = AddressOf SetLayer

                Case EventParameter.EditEventItem.ParamEditMode.ConnectPoint, _
                    EventParameter.EditEventItem.ParamEditMode.ConnectPoint_WithSetMap
                    If btnSetConnectPoint Is Nothing Then
                        btnSetConnectPoint = New System.Windows.Forms.Button
                    End If
                    btnAccept.Enabled = False

                    pnlEdit.Controls.Add(btnSetConnectPoint)

                    btnSetConnectPoint.Dock = DockStyle.Fill
                    btnSetConnectPoint.Text = "設定する"
                    btnSetConnectPoint.Show()

                    ' Only IDs of 1 or more load a map. Otherwise RefMap is cleared, and
                    ' SetConnectPoint either asks for a map (ConnectPoint_WithSetMap) or refuses.
                    If setparam.RefMapId >= 1 Then
                        Dim Tmp As String = lEditProject.MapFileList.SearchIDItem(setparam.RefMapId).FullFileName
                        Dim setMap As New Maps(0, "", False, Tmp, False, Nothing, lEditProject.ObjectFileList, lEditProject.MapFileList)
                        RefMap = setMap
                    Else
                        RefMap = Nothing
                    End If

                    EditAccept = AddressOf SetConnectPoint

                Case EventParameter.EditEventItem.ParamEditMode.RichText
                    If btnSetRichText Is Nothing Then
                        btnSetRichText = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetRichText, False)

                    EditAccept = AddressOf SetRichText
                Case EventParameter.EditEventItem.ParamEditMode.Color
                    If btnSetColor Is Nothing Then
                        btnSetColor = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetColor, False)

                    EditAccept = AddressOf SetColor
                Case EventParameter.EditEventItem.ParamEditMode.SoundSelect
                    If btnSetSound Is Nothing Then
                        btnSetSound = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetSound, False)

                    EditAccept = AddressOf SetSound
                Case EventParameter.EditEventItem.ParamEditMode.SelectEventStartItem
                    If btnSetEventStartItem Is Nothing Then
                        btnSetEventStartItem = New Button
                    End If

                    SetStandardControl(btnSetEventStartItem, False)

                    EditAccept = AddressOf SetEventStartItem



                Case EventParameter.EditEventItem.ParamEditMode.DataBase
                    If btnSetDataBaseItem Is Nothing Then
                        btnSetDataBaseItem = New System.Windows.Forms.Button
                    End If

                    SetStandardControl(btnSetDataBaseItem, False)

                    EditAccept = AddressOf SetDataBaseItem

                Case EventParameter.EditEventItem.ParamEditMode.DataBaseSelect
                    If btnSetChildDataBase Is Nothing Then
                        btnSetChildDataBase = New Button
                    End If

                    SetStandardControl(btnSetChildDataBase, False)

                    EditAccept = AddressOf SetChildDataBase

                Case EventParameter.EditEventItem.ParamEditMode.CameraRoute
                    If btnSetCameraWork Is Nothing Then
                        btnSetCameraWork = New Button
                    End If

                    SetStandardControl(btnSetCameraWork, False)

                    ' RefMap is set when the referenced map loads. On failure RefMap is cleared,
                    ' so SetCameraWork asks for a map first.
                    Try
                        Dim tmp As String = lEditProject.MapFileList.SearchIDItem(setparam.RefMapId).FullFileName
                        Dim setMap As New Maps(0, "", False, tmp, False, Nothing, lEditProject.ObjectFileList, lEditProject.MapFileList)
                        RefMap = setMap
                        EditAccept = AddressOf SetCameraWork
                    Catch ex As Exception
                        RefMap = Nothing
                        EditAccept = AddressOf SetCameraWork
                    End Try

                Case EventParameter.EditEventItem.ParamEditMode.SelectObjValue
                    ' The combo applies on selection, so there is no apply routine for Enter.
                    MakeSetObjValCombo()
                    EditAccept = Nothing

            End Select
        End If
        ' SelectedItemChanged fires only after the panel has been rebuilt.
        If lstParameter.SelectedItems.Count > 0 Then
            RaiseEvent SelectedItemChanged(Me, New EventArgs)
        End If

    End Sub
    ''' <summary>
    ''' Handles keys passed in by the host. Enter runs EditAccept when the panel is enabled and then
    ''' raises f_AcceptEdit_EnterKey; Escape raises that event without applying. Digits 1 to 9 map
    ''' to rows 0 to 8 and digit 0 to row 9. With Shift held they select that row if it exists, so
    ''' Shift+3 selects the third row. Without Shift, a key typed while the list has focus moves
    ''' focus into the editor.
    ''' </summary>
    Public Sub SetKey(ByVal KeyCode As Keys, ByVal flgShift As Boolean)

        Try


            Dim KeyNumber As Integer = -1

            Select Case KeyCode

                Case Keys.Enter, Keys.Return
                    '変更を適用するキー
                    Try
                        If pnlEdit.Enabled Then
                            ' With EditAccept Nothing, as for SelectObjValue rows, Invoke throws
                            ' and the catch skips f_AcceptEdit_EnterKey.
                            EditAccept.Invoke()
                            RaiseEvent f_AcceptEdit_EnterKey(Me, New EventArgs)
                        End If
                    Catch ex As Exception
                    End Try

                Case Keys.Escape
                    '最終変更イベント
                    RaiseEvent f_AcceptEdit_EnterKey(Me, New EventArgs)

                Case Keys.D1, Keys.NumPad1
                    KeyNumber = 0

                Case Keys.D2, Keys.NumPad2
                    KeyNumber = 1

                Case Keys.D3, Keys.NumPad3
                    KeyNumber = 2

                Case Keys.D4, Keys.NumPad4
                    KeyNumber = 3

                Case Keys.D5, Keys.NumPad5
                    KeyNumber = 4

                Case Keys.D6, Keys.NumPad6
                    KeyNumber = 5

                Case Keys.D7, Keys.NumPad7
                    KeyNumber = 6

                Case Keys.D8, Keys.NumPad8
                    KeyNumber = 7

                Case Keys.D9, Keys.NumPad9
                    KeyNumber = 8

                Case Keys.D0, Keys.NumPad0
                    KeyNumber = 9

            End Select

            If flgShift Then

                ' Shift plus a digit typed into a focused editor is left to the editor and does
                ' not change the row.
                If pnlEdit.Controls.Count > 0 AndAlso pnlEdit.Controls(0).Focused Then
                    KeyNumber = -1
                End If

                ' Rows past the end are ignored. With 4 rows, Shift+5 gives KeyNumber 4, which is
                ' not below 4, so nothing happens.
                If (KeyNumber >= 0) And (KeyNumber < lstParameter.Items.Count) Then
                    Dim obj As ListViewItem
                    ' Every row is deselected first, so only the chosen row ends up selected.
                    For Each obj In lstParameter.Items
                        obj.Selected = False
                    Next

                    lstParameter.Items(KeyNumber).Selected = True
                    lstParameter.Focus()
                    RaiseEvent f_StartEdit_Key(Me, New EventArgs)
                End If

            Else
                ' Keys.D0 through Keys.Divide covers the digit, letter and numeric keypad keys.
                If (KeyCode >= Keys.D0) And (KeyCode <= Keys.Divide) _
                    AndAlso lstParameter.Focused Then

                    If pnlEdit.Controls.Count > 0 Then
                        ' Only a text editor sets flgSetChar, so the typed character replaces its
                        ' text; combos and buttons just take focus.
                        If TypeOf pnlEdit.Controls(0) Is TextBox Then
                            pnlEdit.Controls(0).Focus()
                            flgSetChar = True
                        ElseIf TypeOf pnlEdit.Controls(0) Is ComboBox Then
                            pnlEdit.Controls(0).Focus()
                        ElseIf TypeOf pnlEdit.Controls(0) Is Button Then
                            pnlEdit.Controls(0).Focus()
                        End If

                    End If

                End If

            End If
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' When flgSetChar is set and the editor is a text box, its text becomes the single typed
    ''' character with the caret after it. For example, typing 7 leaves "7" with SelectionStart 1.
    ''' The flag is then cleared so later key presses are not copied.
    ''' </summary>
    Private Sub lstParameter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lstParameter.KeyPress
        Try
            If pnlEdit.Controls.Count = 0 Then Exit Sub
            keyChar = e.KeyChar
            If flgSetChar Then
                If TypeOf pnlEdit.Controls(0) Is TextBox Then
                    CType(pnlEdit.Controls(0), TextBox).Text = keyChar
                    CType(pnlEdit.Controls(0), TextBox).SelectionStart = 1
                    flgSetChar = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fixed list in SETOBJVAL_ order. DropDownList allows only these entries, and
    ''' nothing is selected in advance, so a value is written only when the user picks one.
    ''' btnAccept is disabled because the choice applies at once.
    ''' </summary>
    Private Sub MakeSetObjValCombo()

        If cmbSetObjVal Is Nothing Then
            cmbSetObjVal = New System.Windows.Forms.ComboBox
        End If
        cmbSetObjVal.Items.Clear()

        cmbSetObjVal.DropDownStyle = ComboBoxStyle.DropDownList
        With cmbSetObjVal.Items
            .Add(SETOBJVAL_POSX)
            .Add(SETOBJVAL_POSY)
            .Add(SETOBJVAL_WIDTH)
            .Add(SETOBJVAL_HEIGHT)
            .Add(SETOBJVAL_STRX)
            .Add(SETOBJVAL_STRY)
            .Add(SETOBJVAL_ALPHA)
            .Add(SETOBJVAL_MASS)
            .Add(SETOBJVAL_STRW)
            .Add(SETOBJVAL_STRH)
            .Add(SETOBJVAL_MAXX)
            .Add(SETOBJVAL_MAXY)
            .Add(SETOBJVAL_VELX)
            .Add(SETOBJVAL_VELY)
            .Add(SETOBJVAL_HITPOINT)
        End With


        pnlEdit.Controls.Clear()
        pnlEdit.Controls.Add(cmbSetObjVal)

        cmbSetObjVal.Dock = DockStyle.Fill
        btnAccept.Enabled = False
        cmbSetObjVal.Show()
    End Sub
    ''' <summary>
    ''' Puts one control into the emptied panel, filling it and captioned with the set-it text, and
    ''' sets btnAccept as given. Every caller passes False, because these editors apply through
    ''' their own dialog or selection event.
    ''' </summary>
    Private Sub SetStandardControl(ByVal setCtrl As Control, ByVal flgAcceptEnable As Boolean)
        pnlEdit.Controls.Clear()
        pnlEdit.Controls.Add(setCtrl)

        setCtrl.Dock = DockStyle.Fill
        btnAccept.Enabled = flgAcceptEnable
        setCtrl.Text = "設定する"
        setCtrl.Show()

    End Sub

    ''' <summary>
    ''' Resolves the object that a who-object parameter targets. Oneself gives the edited object.
    ''' HitObj has no object until run time, so in edit mode the user picks an object from the
    ''' object list to represent it; otherwise Nothing is returned. A data-base reference is bound
    ''' with SetBase, and its placed-object data item is resolved to an object, with any failure
    ''' returning Nothing. Display helpers pass False, so a list rebuild never opens a dialog.
    ''' </summary>
    Private Function GetObj(ByVal setParam As StageEventParam_WhoObject, _
                                                 ByVal EditMode As Boolean) As MapObjects
        Dim RefObj As MapObjects = Nothing

        Select Case setParam.SelectObj

            Case StageEventParam_WhoObject.SelectedObj.Oneself
                RefObj = lEditObject

            Case StageEventParam_WhoObject.SelectedObj.HitObj
                If EditMode Then
                    Dim selectobj As New EditObjectList
                    With selectobj
                        .EditEnable = False
                        .ObjectFileList = lEditProject.ObjectFileList
                    End With

                    Dim diag As New frmStandardDiag(selectobj)
                    With diag
                        .Information = "想定する当たり判定を受けるオブジェクトを選択してください。"
                        .Text = "オブジェクトの選択"
                    End With

                    If diag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        RefObj = selectobj.SelectedObject
                    End If
                    diag.Dispose()
                End If
            Case Else

                Try
                    setParam.SetBase(lEditParameter)

                    Dim putObj As StageData_PutObj _
                            = setParam.ReferenceBaseParam.ReferenceDataItem.Value
                    RefObj = putObj.PutObjInfo.GetObject(lEditProject.ObjectFileList)

                Catch
                End Try
        End Select

        Return RefObj
    End Function

    ''' <summary>
    ''' Maps the chosen text back to a ParamObjectVal and commits it at once. Text that matches no
    ''' case leaves editObjVal at the enum's zero value before the write.
    ''' </summary>
    Private Sub cmbSetObjVal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSetObjVal.SelectedIndexChanged
        'オブジェクトに設定する値をEventParameterではなく
        '単にInt値でもたせておく点に問題がある

        If lSelectedEditItem Is Nothing Then Exit Sub
        Dim editObjVal As EventParameter.EditEventItem.ParamObjectVal

        Dim setItem As EventParameter.EditEventItem _
            = lSelectedEditItem

        RaiseEvent BeginEditParameter(Me, New EventArgs)

        '１Byte上の領域には触れてはいけない
        Select Case CStr(cmbSetObjVal.SelectedItem)
            Case SETOBJVAL_POSX
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.PosX

            Case SETOBJVAL_POSY
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.PosY

            Case SETOBJVAL_WIDTH
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.Width

            Case SETOBJVAL_HEIGHT
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.Height

            Case SETOBJVAL_STRX
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.StrOffsetX

            Case SETOBJVAL_STRY
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.StrOffsetY

            Case SETOBJVAL_ALPHA
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.Alpha

            Case SETOBJVAL_MASS
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.Mass

            Case SETOBJVAL_STRW
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.StrWidth

            Case SETOBJVAL_STRH
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.StrHeight

            Case SETOBJVAL_MAXX
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.MaxVelocityX

            Case SETOBJVAL_MAXY
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.MaxVelocityY

            Case SETOBJVAL_VELX
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.VelocityX

            Case SETOBJVAL_VELY
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.VelocityY

            Case SETOBJVAL_HITPOINT
                editObjVal = EventParameter.EditEventItem.ParamObjectVal.HitPoint

        End Select

        setItem.setValue = editObjVal
        lEditParameter.AcceptEdit(lSelectedEditIndex)
        ' The rebuild selects the row again, which rebuilds this combo in the panel.
        UpdateList()
        RaiseEvent ChangeEditParameter(Me, New EventArgs)

    End Sub

    Private Sub btnSetCameraWork_Click(sender As Object, e As EventArgs) Handles btnSetCameraWork.Click
        SetCameraWork()
    End Sub
    ''' <summary>
    ''' Needs RefMap from the CameraRoute selection. The camera list shows that map's routes
    ''' read-only, and the chosen route's ID becomes the stored value.
    ''' </summary>
    Private Sub SetCameraWork()
        If lSelectedEditItem Is Nothing Then Exit Sub
        Dim setitem As EventParameter.EditEventItem = lSelectedEditItem
        If RefMap Is Nothing Then
            MessageBox.Show("先に参照先マップを設定してください。", "設定の失敗", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        RaiseEvent BeginEditParameter(Me, New EventArgs)
        Dim CamList As New CameraWorkList
        With CamList
            .EditEnable = False
            .EditCamera = RefMap.Camera
            .UpdateWorkList()
        End With

        Dim diag As New frmStandardDiag(CamList)
        With diag
            .Text = "カメラワーク選択"
            .Information = "再生するカメラワークを選択してください。"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                setitem.setValue = CamList.SelectedMapCamera.ID
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                UpdateList()
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
        End With
        diag.Dispose()
    End Sub

    Private Sub btnSetEventStartItem_Click(sender As Object, e As EventArgs) Handles btnSetEventStartItem.Click
        SetEventStartItem()
    End Sub

    ''' <summary>
    ''' Copies the dialog's run target into a new StageEventParam_EventStartItem: start ID and tag,
    ''' map ID and tag, object ID and tag, placed-object ID and the overall tag. DataItemObjInfo is
    ''' replaced only when the dialog returns a reference; EventStartItemParamListItem later checks
    ''' it to choose how to describe the value.
    ''' </summary>
    Private Sub SetEventStartItem()
        If lSelectedEditItem Is Nothing Then Exit Sub
        Dim diag As New frmSelectEventStartItem(lEditProject, lEditObject, lEditEventList)

        If diag.ShowDialog() = Windows.Forms.DialogResult.OK Then

            RaiseEvent BeginEditParameter(Me, New EventArgs)

            Dim setitem As EventParameter.EditEventItem
            setitem = lSelectedEditItem

            Dim setparam As New StageEventParam_EventStartItem(Nothing)

            With setparam
                .EventStartID = diag.RunEventStartID
                Dim setMapInfo As New Param_MapInfo
                setMapInfo.MapID = diag.RunMapInfo.MapID
                setMapInfo.StringTag = diag.RunMapInfo.StringTag
                .MapInfo = setMapInfo

                .ObjectInfo.ObjectID = diag.RunObject.ID
                .ObjectInfo.StringTag = diag.RunObject.StringTag

                .PutObjectID = diag.RunPutObjectID

                .StringTag = diag.StringTag

                .EventStartItemStringTag = diag.RunEventStartStrTag

                If Not diag.ReferenceObjParam Is Nothing Then
                    .DataItemObjInfo = diag.ReferenceObjParam
                End If
            End With

            setitem.setValue = setparam
            lEditParameter.AcceptEdit(lSelectedEditIndex)
            UpdateList()
            RaiseEvent ChangeEditParameter(Me, New EventArgs)

        End If

        diag.Dispose()
    End Sub

    Private Sub setEnumValue_Changed(sender As Object, e As EventArgs) Handles setEnumValue.SelectedEnumItemChanged
        SetEnumVal()
    End Sub

    ''' <summary>
    ''' The selected enum ID is put into the item only for AcceptEdit and ChangeEditParameter.
    ''' Afterwards the original SetVal_EnumItem object is put back, so the item holds that object
    ''' again when the list is rebuilt.
    ''' </summary>
    Private Sub SetEnumVal()
        RaiseEvent BeginEditParameter(Me, New EventArgs)
        Dim setitem As EventParameter.EditEventItem
        setitem = lSelectedEditItem
        Dim cmdTmp As Object = setitem.setValue
        setitem.setValue = setEnumValue.SelectedEnumItem.ID
        lEditParameter.AcceptEdit(lSelectedEditIndex)
        RaiseEvent ChangeEditParameter(Me, New EventArgs)
        setitem.setValue = cmdTmp

        UpdateList()
    End Sub

    Private Sub setSelectItemValue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles setSelectItemValue.SelectedIndexChanged
        SetSelectItemVal()
    End Sub
    ''' <summary>
    ''' Writes the Value of the selected entry into the item and commits at once. The list is
    ''' rebuilt after ChangeEditParameter.
    ''' </summary>
    Public Sub SetSelectItemVal()
        RaiseEvent BeginEditParameter(Me, New EventArgs)
        Dim setitem As EventParameter.EditEventItem
        setitem = lSelectedEditItem
        setitem.setValue = setSelectItemValue.SelectedItemValue.Value
        lEditParameter.AcceptEdit(lSelectedEditIndex)
        RaiseEvent ChangeEditParameter(Me, New EventArgs)
        UpdateList()

    End Sub

    Private Sub btnSetRectHit_Click(sender As Object, e As EventArgs) Handles btnSetRectHit.Click
        SetRectHit()
    End Sub
    ''' <summary>
    ''' The rectangles come from the target object: GetObj with prompting when the item names a
    ''' target, otherwise the edited object. The stored value keeps the rectangle's ID and tag plus
    ''' the owning object's ID. On OK the list is rebuilt even when no rectangle was chosen.
    ''' </summary>
    Private Sub SetRectHit()
        If lSelectedEditItem Is Nothing Then Exit Sub

        'オブジェクトを先に取得する
        Dim RefObj As MapObjects

        Dim setParam As EventParameter.EditEventItem
        setParam = lSelectedEditItem

        If Not setParam.ReferenceObjParam Is Nothing Then
            RefObj = GetObj(setParam.ReferenceObjParam, True)
        Else
            RefObj = lEditObject
        End If

        If RefObj Is Nothing Then
            System.Windows.Forms.MessageBox.Show( _
                        "オブジェクトが見つかりませんでした", _
                        "エラー", System.Windows.Forms.MessageBoxButtons.OK, _
                        System.Windows.Forms.MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim SelRect As New HitRectTreeUI
        Dim diag As frmStandardDiag

        SelRect.EditObject = RefObj

        diag = New frmStandardDiag(SelRect)
        diag.Information = "使用する当たり判定矩形を選択してください。"
        diag.Text = "当たり判定矩形の選択"


        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            RaiseEvent BeginEditParameter(Me, New EventArgs)

            If Not SelRect.SelectedHitRect Is Nothing Then
                Dim setValue As New Param_HitRectInfo
                setValue.RectID = SelRect.SelectedHitRect.ID
                setValue.StringTag = SelRect.SelectedHitRect.StringTag
                setValue.ObjID = RefObj.ID

                setParam.setValue = setValue

                lEditParameter.AcceptEdit(lSelectedEditIndex)

                RaiseEvent ChangeEditParameter(Me, New EventArgs)

            End If

            UpdateList()

        End If

        diag.Dispose()
    End Sub
    Private Sub btnSetSound_Click(sender As Object, e As EventArgs) Handles btnSetSound.Click
        SetSound()
    End Sub

    ''' <summary>
    ''' Picks from the shared Projects.SoundDatas and stores the chosen sound's ID. On OK the list
    ''' is rebuilt even if nothing was chosen.
    ''' </summary>
    Private Sub SetSound()
        If lSelectedEditItem Is Nothing Then Exit Sub
        Dim sounds As New SoundListUI
        Dim lSound As SoundListUI
        lSound = sounds
        lSound.EditSoundList = Projects.SoundDatas

        Dim diag As New frmStandardDiag(sounds)
        diag.Information = "使用するサウンドアイテムを選択してください。"
        diag.Text = "サウンドアイテムの選択"
        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            RaiseEvent BeginEditParameter(Me, New EventArgs)
            If Not sounds.SelectedItem Is Nothing Then
                Dim setitem As EventParameter.EditEventItem
                setitem = lSelectedEditItem
                setitem.setValue = sounds.SelectedItem.ID
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
            UpdateList()
        End If
        diag.Dispose()

    End Sub

    Private Sub btnSetDatabaseItem_Click(sender As Object, e As EventArgs) Handles btnSetDataBaseItem.Click
        SetDataBaseItem()
    End Sub


    Private Sub btnSetChildDataBase_Click(sender As Object, e As EventArgs) Handles btnSetChildDataBase.Click
        SetChildDataBase()
    End Sub
    ''' <summary>
    ''' Opens the data-item dialog with SetDataBaseMode on and stores the parameter it returns as
    ''' the item's whole value. AddDataBaseSelectParamListItem later shows that parameter's
    ''' ReferenceItemBase name.
    ''' </summary>
    Private Sub SetChildDataBase()
        If lSelectedEditItem Is Nothing Then Exit Sub

        If lEditParameter Is Nothing Then Exit Sub

        Dim setItem As EventParameter.EditEventItem = lSelectedEditItem


        Dim diag As New frmSelectDataItem(lEditProject, lEditEventList, lEditObject, Nothing, False)
        diag.SetDataBaseMode = True

        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not diag.EditParameter Is Nothing Then
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                setItem.setValue = diag.EditParameter
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
            UpdateList()
        End If


        diag.Dispose()
    End Sub


    ''' <summary>
    ''' Limits the dialog to the item's DataTypeFilter and DataSelectFilter, then stores the
    ''' returned parameter. LoadDataItem binds its base again on the next rebuild.
    ''' </summary>
    Private Sub SetDataBaseItem()
        If lSelectedEditItem Is Nothing Then Exit Sub

        Dim setItem As EventParameter.EditEventItem = lSelectedEditItem


        Dim diag As New frmSelectDataItem(lEditProject, lEditEventList, lEditObject, Nothing, False)
        diag.SetFilter(setItem.DataTypeFilter, setItem.DataSelectFilter)
        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not diag.EditParameter Is Nothing Then
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                setItem.setValue = diag.EditParameter
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
            UpdateList()
        End If
        diag.Dispose()
    End Sub

    Private Sub btnSetColor_Click(sender As Object, e As EventArgs) Handles btnSetColor.Click
        SetColor()
    End Sub
    ''' <summary>
    ''' Stores the chosen colour as its ARGB integer, which AddColorParamListItem turns back into a
    ''' colour with FromArgb.
    ''' </summary>
    Private Sub SetColor()
        Dim setcolor As New System.Windows.Forms.ColorDialog

        If lSelectedEditItem Is Nothing Then Exit Sub

        If setcolor.ShowDialog = Windows.Forms.DialogResult.OK Then
            RaiseEvent BeginEditParameter(Me, New EventArgs)
            Dim setitem As EventParameter.EditEventItem
            setitem = lSelectedEditItem
            setitem.setValue = setcolor.Color.ToArgb
            lEditParameter.AcceptEdit(lSelectedEditIndex)
            UpdateList()
            RaiseEvent ChangeEditParameter(Me, New EventArgs)
        End If
        setcolor.Dispose()
    End Sub

    Private Sub btnSetRichText_Click(sender As Object, e As EventArgs) Handles btnSetRichText.Click
        SetRichText()
    End Sub
    ''' <summary>
    ''' Chooses the object whose data the rich-text editor may reference. An editRefObjId of 1 or
    ''' more names a project object, falling back to the edited object if it is not found. Otherwise
    ''' ReferenceObjParam is resolved with prompting, and an error is shown if nothing resolves.
    ''' Otherwise the edited object is used. A data base is passed only when the named object is
    ''' found, taken from the edited object when there is one, and flgDataBaseSet tells the dialog
    ''' that a data base was given.
    ''' </summary>
    Private Sub SetRichText()
        If lSelectedEditItem Is Nothing Then Exit Sub

        Dim setParam As EventParameter.EditEventItem
        setParam = lSelectedEditItem

        '参照先オブジェクトの取得

        Dim RefObj As MapObjects
        'data base 定義
        Dim refdatabase As StageDatabase = Nothing
        Dim flgDataBaseSet As Boolean = False
        If setParam.editRefObjId >= 1 Then
            'オブジェクトが指定されていた場合、そちらを参照する
            RefObj = lEditProject.ObjectFileList.SearchIDItem(setParam.editRefObjId)
            If RefObj Is Nothing Then
                RefObj = lEditObject    '万一見つからなかった場合
            Else
                'ここでデータベースを定義。
                '万一オブジェクトが見つからなくても、本体データベースの
                'データベースを使用する。
                If Not lEditObject Is Nothing Then
                    refdatabase = lEditObject.ObjectDataBase
                ElseIf Not RefObj Is Nothing Then
                    refdatabase = RefObj.ObjectDataBase
                End If
                flgDataBaseSet = True
            End If
        ElseIf Not setParam.ReferenceObjParam Is Nothing Then

            '自己データベースをデータベースアイテム選択オブジェクトに再設定
            RefObj = GetObj(setParam.ReferenceObjParam, True)

            If RefObj Is Nothing Then
                System.Windows.Forms.MessageBox.Show( _
                    "オブジェクトが見つかりませんでした。", _
                    "エラー", System.Windows.Forms.MessageBoxButtons.OK, _
                    System.Windows.Forms.MessageBoxIcon.Error)
                Exit Sub
            End If

        Else
            RefObj = lEditObject
        End If

        '文字列の取得

        Dim str As String
        str = setParam.setValue

        Dim SetRich As New frmEditRichText(RefObj, lEditProject, False, str, lEditEventList, refdatabase, flgDataBaseSet)

        Try 'Dispose補助のため
            If SetRich.ShowDialog = Windows.Forms.DialogResult.OK Then
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                setParam.setValue = SetRich.GetSettingString
                lEditParameter.AcceptEdit(lSelectedEditIndex)

                UpdateList()

                RaiseEvent ChangeEditParameter(Me, New EventArgs)

            End If
        Finally
            SetRich.Dispose()
        End Try
    End Sub
    Private Sub btnSetMapGroup_Click(sender As Object, e As EventArgs) Handles btnSetMapGroup.Click
        SetMapGroup()
    End Sub
    ''' <summary>
    ''' Reads map groups from MapEditInterface.EditProjects rather than from lEditProject. The
    ''' chosen group's ID is wrapped in a new Param_MapGroup.
    ''' </summary>
    Private Sub SetMapGroup()
        Dim setparam As EventParameter.EditEventItem
        Dim dbEdit As New EditMapGroupRank
        dbEdit.EditMapGroup = MapEditInterface.EditProjects.MapGroups
        dbEdit.EditProject = MapEditInterface.EditProjects
        dbEdit.EditEnable = False

        Dim diag As New frmStandardDiag(dbEdit)
        setparam = lSelectedEditItem
        With diag
            .Information = "設定するマップグループを選択してください。"
            .Text = "マップグループの設定"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not dbEdit.SelectedGroupItem Is Nothing Then
                    Dim groupParam As New Param_MapGroup
                    RaiseEvent BeginEditParameter(Me, New EventArgs)
                    groupParam.GroupId = dbEdit.SelectedGroupItem.ID
                    setparam.setValue = groupParam
                    lEditParameter.AcceptEdit(lSelectedEditIndex)
                    UpdateList()
                    RaiseEvent ChangeEditParameter(Me, New EventArgs)
                End If
            End If

        End With
        diag.Dispose()
    End Sub

    Private Sub btnSetCtrlObj_Click(sender As Object, e As EventArgs) Handles btnSetCtrlObj.Click
        SetCtrlObj()
    End Sub

    ''' <summary>
    ''' Offers self, hit object and data-base reference in a small dialog; an item whose SettingTag
    ''' is "[HITNONE]" does not offer the hit object. Choices are matched by their display text, so
    ''' the Case literals below must equal the entries added here.
    ''' </summary>
    Private Sub SetCtrlObj()
        If lSelectedEditItem Is Nothing Then Exit Sub

        '設定された操作対象を再度読み込む処理が必要
        Dim setCmb As New ComboBox
        setCmb.DropDownStyle = ComboBoxStyle.DropDownList
        Dim flgCancel As Boolean = False

        setCmb.Items.Add(MSG_OBJTYPE_ONESELF)
        If Not lSelectedEditItem.SettingTag = "[HITNONE]" Then
            setCmb.Items.Add("当たり判定を受けたオブジェクト")
        End If
        setCmb.Items.Add("データベースから参照")
        setCmb.SelectedIndex = 0

        Dim diag As New frmStandardMiniDiag(setCmb, "どの配置オブジェクトにするか設定してください。", _
                                            "配置オブジェクトの選択")

        If diag.ShowDialog = DialogResult.OK Then

            Dim setItem As EventParameter.EditEventItem
            Dim setObj As New StageEventParam_WhoObject(lEditParameter)
            setItem = lSelectedEditItem
            Select Case setCmb.SelectedItem

                Case MSG_OBJTYPE_ONESELF
                    setObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
                Case "当たり判定を受けたオブジェクト"
                    setObj.SelectObj = StageEventParam_WhoObject.SelectedObj.HitObj

                Case "データベースから参照"

                    ' The data-base path needs a selected row. Without one the method returns with
                    ' nothing written.
                    Dim rownum As Integer = lstParameter.SelectedItems.Count
                    If rownum = 0 Then
                        diag.Dispose()
                        Exit Sub
                    End If

                    Dim setDataBaseDiag As New frmSelectDataItem(lEditProject, lEditEventList, lEditObject, Nothing, False)


                    ' Only placed-object data items, or references to them, are offered; the type
                    ' full names are passed as one comma-joined string.
                    setDataBaseDiag.SetFilter(GetType(StageData_PutObj).FullName _
                                              & "," _
                                              & GetType(StageData_Reference_PutObj).FullName)

                    If setDataBaseDiag.ShowDialog = Windows.Forms.DialogResult.OK Then
                        If Not setDataBaseDiag.EditParameter Is Nothing Then
                            setObj.SelectObj = StageEventParam_WhoObject.SelectedObj.FromDataBase
                            setObj.ReferenceBaseParam = setDataBaseDiag.EditParameter

                        Else
                            flgCancel = True
                        End If
                    Else
                        flgCancel = True
                    End If
                    setDataBaseDiag.Dispose()
            End Select

            ' A cancelled or empty data-base choice writes nothing, but the list is still rebuilt.
            If Not flgCancel Then
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                setItem.setValue = setObj
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
            UpdateList()


        End If

        diag.Dispose()

    End Sub


    Private Sub btnSetConnectPoint_Click(sender As Object, e As EventArgs) Handles btnSetConnectPoint.Click
        SetConnectPoint()
    End Sub
    ''' <summary>
    ''' Needs a map: the one in RefMap, or, for ConnectPoint_WithSetMap rows with no RefMap, one the
    ''' user picks now; plain ConnectPoint rows without RefMap are refused. The map's list entry is
    ''' found by full file name. The stored value keeps that entry's ID and tag together with the
    ''' chosen connect point's ID.
    ''' </summary>
    Private Sub SetConnectPoint()
        Dim setMap As MapListItem = Nothing

        If lSelectedEditItem Is Nothing Then Exit Sub
        Dim flgMapSelected As Boolean = False

        Dim useMap As Maps

        If RefMap Is Nothing Then

            If lSelectedEditItem.EditMode = EventParameter.EditEventItem.ParamEditMode.ConnectPoint_WithSetMap Then


                '新規。使うマップを選択しなさい
                Dim mapList As New MapListUI
                mapList.EditProject = lEditProject
                Dim diag As New frmStandardDiag(mapList)
                diag.Information = "設定する接続点が存在するマップを選択してください。"
                diag.Text = "設定"

                If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
                    'マップを設定
                    setMap = lEditProject.MapFileList.SearchMapInfoItemFromFilename(mapList.SelectedMap.FullFileName)
                    If Not setMap Is Nothing Then
                        flgMapSelected = True
                    End If

                End If

                useMap = mapList.SelectedMap
                'マップがキャンセルされたとき、何も表示しない
                diag.Dispose()


            Else
                System.Windows.Forms.MessageBox.Show( _
            "使用するマップを選択してからこの項目を操作してください。", _
            "", _
            System.Windows.Forms.MessageBoxButtons.OK, _
            System.Windows.Forms.MessageBoxIcon.Information)


                Exit Sub

            End If

        Else
            useMap = RefMap
            setMap = lEditProject.MapFileList.SearchMapInfoItemFromFilename(RefMap.FullFileName)
            flgMapSelected = True

        End If

        ' Both a list entry and a selected map are required. A cancelled map dialog leaves
        ' flgMapSelected False, so the method ends here.
        If Not setMap Is Nothing And flgMapSelected Then
            Dim ReturnDiag As Boolean = False

            Dim setListBox As New ConnectPointListUI
            setListBox.EditPoints = useMap.ConnectPoints

            Dim diag As New frmStandardDiag(setListBox)
            diag.Information = "設定する接続点を選択してください。"
            diag.Text = "設定"
            If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not setListBox.SelectedPoint Is Nothing Then
                    Dim setitem As EventParameter.EditEventItem
                    RaiseEvent BeginEditParameter(Me, New EventArgs)

                    setitem = lSelectedEditItem
                    Dim setval As New ValBase_ConnectPoint
                    setval.MapInfo.MapID = setMap.ID
                    setval.MapInfo.StringTag = setMap.StringTag
                    setval.ConnectPointID = setListBox.SelectedPoint.ID
                    setitem.setValue = setval
                    lEditParameter.AcceptEdit(lSelectedEditIndex)
                    RaiseEvent ChangeEditParameter(Me, New EventArgs)

                End If
                UpdateList()
            End If
            diag.Dispose()
        End If
    End Sub

    Private Sub btnSetLayer_Click(sender As Object, e As EventArgs) Handles btnSetLayer.Click
        SetLayer()
    End Sub
    ''' <summary>
    ''' Lists the layers of RefMap and stores the chosen layer's ID.
    ''' </summary>
    Private Sub SetLayer()

        If lSelectedEditItem Is Nothing Then Exit Sub
        If RefMap Is Nothing Then
            'マップを表示


            System.Windows.Forms.MessageBox.Show( _
                "使用するマップを選択してからこの項目を操作してください。", _
                "", _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Information)
            Exit Sub
        End If

        'レイヤー選択ダイアログを作成
        Dim setLayer As New frmLayerSelect(lEditProject, RefMap, False)
        ' TopLevel False lets the form be placed as a child control inside frmStandardDiag.
        setLayer.TopLevel = False

        Dim diag As New frmStandardDiag(setLayer)
        diag.Information = "設定するレイヤーを選択してください。"
        diag.Text = "設定"

        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not setLayer.SelMapLayer Is Nothing Then
                Dim setItem As EventParameter.EditEventItem
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                setItem = lSelectedEditItem
                setItem.setValue = setLayer.SelMapLayer.ID
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
            UpdateList()
        End If
        diag.Dispose()
    End Sub

    Private Sub btnSetKeyButton_Click(sender As Object, e As EventArgs) Handles btnSetKeyButton.Click
        SetKeyButton()
    End Sub

    ''' <summary>
    ''' Key IDs below 1 count as no selection and write nothing.
    ''' </summary>
    Private Sub SetKeyButton()
        If lSelectedEditItem Is Nothing Then Exit Sub

        Dim diag As frmStandardDiag
        Dim editKeyList As New EditKey
        editKeyList.EditKeyDataBase = Projects.StageKey
        diag = New frmStandardDiag(editKeyList)

        diag.Information = "設定するキーを選択してください。"
        diag.Text = "設定"

        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            If editKeyList.SelectedKeyID >= 1 Then
                Dim setItem As EventParameter.EditEventItem
                setItem = lSelectedEditItem
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                setItem.setValue = editKeyList.SelectedKeyID
                lEditParameter.AcceptEdit(lSelectedEditIndex)

                UpdateList()
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
        End If

        diag.Dispose()
    End Sub

    Private Sub btnSetMap_Click(sender As Object, e As EventArgs) Handles btnSetMap.Click
        SetMap()
    End Sub

    ''' <summary>
    ''' A selected map whose list entry has ID -1 is rejected. Otherwise the entry's ID and tag
    ''' become a new Param_MapInfo.
    ''' </summary>
    Private Sub SetMap()
        If lSelectedEditItem Is Nothing Then Exit Sub

        Dim diag As frmStandardDiag
        Dim lmapDiag As New MapListUI
        lmapDiag.EditProject = lEditProject
        diag = New frmStandardDiag(lmapDiag)

        diag.Information = "読み込むマップを選択してください。"
        diag.Text = "設定"

        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim maplistItem As MapListItem = lmapDiag.SelectedMapInfo

            If Not lmapDiag.SelectedMap Is Nothing Then

                Dim setItem As EventParameter.EditEventItem
                setItem = lSelectedEditItem

                If Not maplistItem.ID = -1 Then
                    RaiseEvent BeginEditParameter(Me, New EventArgs)

                    Dim mapParm As New Param_MapInfo
                    mapParm.MapID = maplistItem.ID
                    mapParm.StringTag = maplistItem.StringTag
                    setItem.setValue = mapParm
                    lEditParameter.AcceptEdit(lSelectedEditIndex)

                    UpdateList()

                    RaiseEvent ChangeEditParameter(Me, New EventArgs)
                End If
            End If
        End If

        diag.Dispose()
    End Sub

    Private Sub btnSetObject_Click(sender As Object, e As EventArgs) Handles btnSetObject.Click
        SetObject()
    End Sub

    ''' <summary>
    ''' Stores the chosen object's ID and tag as a Param_ObjectInfo. Both the list control and the
    ''' dialog are disposed afterwards.
    ''' </summary>
    Private Sub SetObject()
        If lSelectedEditItem Is Nothing Then Exit Sub
        Dim diag As frmStandardDiag
        Dim setobj As New EditObjectList
        setobj.ObjectFileList = lEditProject.ObjectFileList

        diag = New frmStandardDiag(setobj)

        diag.Information = "オブジェクトを選択してください。"
        diag.Text = "設定"
        setobj.EditEnable = False

        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not setobj.SelectedObject Is Nothing Then

                Dim setItem As EventParameter.EditEventItem
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                setItem = lSelectedEditItem
                Dim objitem As New Param_ObjectInfo
                objitem.ObjectID = setobj.SelectedObject.ID
                objitem.StringTag = setobj.SelectedObject.StringTag
                setItem.setValue = objitem
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
            UpdateList()
        End If


        setobj.Dispose()
        diag.Dispose()
    End Sub

    Private Sub btnSetMotion_Click(sender As Object, e As EventArgs) Handles btnSetMotion.Click
        SetMotion()
    End Sub

    ''' <summary>
    ''' Requires an edited object even when the item targets another one. The motion list shows the
    ''' target's motions without edit buttons, and the chosen route's MotionIdentity supplies the
    ''' stored ID and tag.
    ''' </summary>
    Private Sub SetMotion()

        If lSelectedEditItem Is Nothing Then Exit Sub
        Dim motionlist As New ObjectMotionList
        Dim lMotionList As ObjectMotionList
        lMotionList = motionlist

        If lEditObject Is Nothing Then Exit Sub

        lMotionList.ShowEditButtons = False

        Dim setItem As EventParameter.EditEventItem = lSelectedEditItem
        If Not setItem.ReferenceObjParam Is Nothing Then
            lMotionList.EditObject = GetObj(setItem.ReferenceObjParam, True)
        Else
            lMotionList.EditObject = lEditObject

        End If

        If lMotionList.EditObject Is Nothing Then
            'エラーを表示
        Else

            Dim diag As New frmStandardDiag(lMotionList)
            diag.Information = "モーションを設定してください。"
            diag.Text = "設定"

            If diag.ShowDialog = Windows.Forms.DialogResult.OK Then

                If Not motionlist.SelectedRoute Is Nothing Then
                    Dim motionID As New Param_Motion
                    RaiseEvent BeginEditParameter(Me, New EventArgs)
                    motionID.MotionID = motionlist.SelectedRoute.MotionIdentity.MotionID
                    motionID.StringTag = motionlist.SelectedRoute.MotionIdentity.StringTag

                    setItem.setValue = motionID

                    lEditParameter.AcceptEdit(lSelectedEditIndex)
                    RaiseEvent ChangeEditParameter(Me, New EventArgs)
                End If

                UpdateList()
            End If

            diag.Dispose()
        End If

    End Sub

    Private Sub btnSetAnimationId_Click(sender As Object, e As EventArgs) Handles btnSetAnimationId.Click
        SetAnimationID()
    End Sub

    ''' <summary>
    ''' Requires an edited object. The target comes from GetObj with prompting when the item names
    ''' one, and a Nothing target shows an error. The chosen animation's ID and tag form the new
    ''' Param_AnimationInfo.
    ''' </summary>
    Private Sub SetAnimationID()
        Dim animList As New AnimationList
        Dim elAnimList As AnimationList
        elAnimList = animList

        If lSelectedEditItem Is Nothing Then Exit Sub
        If lEditObject Is Nothing Then Exit Sub
        Dim setItem As EventParameter.EditEventItem
        setItem = lSelectedEditItem

        Dim diag As frmStandardDiag

        Dim setObj As MapObjects
        If Not setItem.ReferenceObjParam Is Nothing Then
            setObj = GetObj(setItem.ReferenceObjParam, True)
        Else
            setObj = lEditObject
        End If

        If setObj Is Nothing Then
            System.Windows.Forms.MessageBox.Show( _
            "オブジェクトが見つかりませんでした。", _
            "エラー", System.Windows.Forms.MessageBoxButtons.OK, _
            System.Windows.Forms.MessageBoxIcon.Error)
            Exit Sub
        End If

        elAnimList.MapObject = setObj
        diag = New frmStandardDiag(animList)

        diag.Information = "アニメーションを設定してください。"
        diag.Text = "設定"

        If diag.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not animList.SelectedAnimation Is Nothing Then
                Dim useAnim As New Param_AnimationInfo
                RaiseEvent BeginEditParameter(Me, New EventArgs)
                useAnim.AnimationID = animList.SelectedAnimation.ID
                useAnim.StringTag = animList.SelectedAnimation.StringTag
                setItem.setValue = useAnim
                lEditParameter.AcceptEdit(lSelectedEditIndex)
                RaiseEvent ChangeEditParameter(Me, New EventArgs)
            End If
            UpdateList()
        End If
        diag.Dispose()

    End Sub

    Private Sub btnEditIfParam_Click(sender As Object, e As EventArgs) Handles btnEditIfParam.Click
        SetIfParam()
    End Sub

    ''' <summary>
    ''' On OK, overwrites both compare values and the operator of the edited Param_If directly,
    ''' without AcceptEdit. The change is wrapped in BeginEditEvent and ChangeEditEvent.
    ''' </summary>
    Private Sub SetIfParam()
        Dim setIfParam As New EditIfParamDiagV2(lEditProject, lEditEventList, lEditObject)

        If setIfParam.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim setParam As Param_If
            setParam = lEditParameter
            RaiseEvent BeginEditEvent(Me, New EventArgs)

            setParam.Compare1 = setIfParam.CompareValue1
            setParam.Compare2 = setIfParam.CompareValue2
            setParam.CompareOperator = setIfParam.CompareOperator
            UpdateList()

            RaiseEvent ChangeEditEvent(Me, New EventArgs)
        End If

        setIfParam.Dispose()

    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        SetAccept()
    End Sub

    ''' <summary>
    ''' Applies the Text or YesNo editor to the selected item, then commits with AcceptEdit.
    ''' BackColor is set to white first and turns orange when the write throws or when AcceptEdit
    ''' reports Err; ChangeEditParameter and the rebuild still follow. Other modes only run
    ''' AcceptEdit again on the current value. An unexpected exception shows an error box.
    ''' </summary>
    Private Sub SetAccept()
        If lSelectedEditItem Is Nothing Then Exit Sub
        Try


            Dim setItem As EventParameter.EditEventItem
            setItem = lSelectedEditItem

            RaiseEvent BeginEditParameter(Me, New EventArgs)

            Select Case setItem.EditMode

                Case EventParameter.EditEventItem.ParamEditMode.Text
                    Try
                        InputText.BackColor = Color.White
                        setItem.setValue = InputText.Text
                    Catch ex As Exception
                        InputText.BackColor = Color.Orange
                    End Try

                Case EventParameter.EditEventItem.ParamEditMode.YesNo
                    Try
                        InputCombo.BackColor = Color.White
                        ' YesNo is read back by comparing the chosen text, so anything other than
                        ' MSG_YESNO_YES stores ParamYesNo.No.
                        If CStr(InputCombo.SelectedItem) = MSG_YESNO_YES Then
                            setItem.setValue = EventParameter.EditEventItem.ParamYesNo.Yes
                        Else
                            setItem.setValue = EventParameter.EditEventItem.ParamYesNo.No
                        End If
                    Catch ex As Exception
                        InputCombo.BackColor = Color.Orange
                    End Try

            End Select

            If lEditParameter.AcceptEdit(lSelectedEditIndex) = EventParameter.AcceptInfo.Err Then

                '不正な値の場合、色を変える
                Select Case setItem.EditMode

                    Case EventParameter.EditEventItem.ParamEditMode.Text
                        InputText.BackColor = Color.Orange

                    Case EventParameter.EditEventItem.ParamEditMode.YesNo
                        InputCombo.BackColor = Color.Orange

                End Select
            End If
            RaiseEvent ChangeEditParameter(Me, New EventArgs)
            UpdateList()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show( _
                    "何らかのエラーで設定が正常に反映されませんでした。もう一度設定しなおしてください。", _
                    "", _
                    System.Windows.Forms.MessageBoxButtons.OK, _
                    System.Windows.Forms.MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub lstParameter_LostFocus(sender As Object, e As EventArgs) Handles lstParameter.LostFocus
    End Sub
End Class
