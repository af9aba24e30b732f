''' <summary>
''' 配置オブジェクト指定移動イベント
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_ObjectMove
    Implements IStageEvent

    ''' <summary>配置オブジェクト指定移動イベントID</summary>
    <NonSerialized()> _
    Public Const Event_ID As Integer = 10

    ''' <summary>配置オブジェクト指定移動イベント表示名</summary>
    <NonSerialized()> _
    Public Const Event_Name As String = "配置オブジェクトを指定移動量だけ移動する"

    ''' <summary>
    ''' 配置オブジェクト指定移動イベント(デフォルトコンストラクタ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' 配置オブジェクト指定移動イベント動作
    ''' </summary>
    ''' <param name="Param">イベント動作パラメータ</param>
    ''' <returns>動作状況</returns>
    ''' <remarks></remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' Param must be the Param_ObjectMove built by CreateParamObject; any other EventParameter
        ' subtype fails this implicit conversion at run time.
        Dim RunParam As Param_ObjectMove = Param
        ' CtrlObjects is read here and again by the For Each, and each read calls
        ' SetObj.UsePutObjects(Me). When nothing is found, only a debug message is logged, and the
        ' event still reports Done, the same status as a successful move.
        If RunParam.CtrlObjects.Count = 0 Then
            RunParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", RunParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If
        '移動対象の配置オブジェクトを全部移動する
        For Each Obj As MapPutObject In RunParam.CtrlObjects
            ' The move is relative. MoveX and MoveY are property reads made once per object, so
            ' with a data item each read goes through ToInteger. Example: an object at (10, 20)
            ' with MoveX 3 and MoveY -2 ends at (13, 18).
            Obj.X += RunParam.MoveX
            Obj.Y += RunParam.MoveY
            ' This runs only after both X and Y have been updated, so it sees the new pair
            ' together rather than a half-moved position.
            Obj.InitializePositionVector()
        Next

        ' Done is returned whether or not any object moved, so the caller cannot tell success from
        ' the empty case by this value.
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' 一覧に表示する説明文
    ''' </summary>
    ''' <param name="setParam">設定値</param>
    ''' <returns>説明文</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim RunParam As Param_ObjectMove = setParam
            ' The text uses the MoveX/MoveY properties, not the raw fields, so a data-item
            ' reference shows its current value. With MoveX 3 and MoveY -2 the text reads
            ' "配置オブジェクトを移動（X増加分：3, Y増加分：-2)".
            Return "配置オブジェクトを移動（X増加分：" & RunParam.MoveX & ", Y増加分：" & RunParam.MoveY & ")"
        End Get
    End Property

    ''' <summary>
    ''' This returns the Event_ID constant, so the ID used to identify this event type stays fixed
    ''' across instances.
    ''' </summary>
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        ' The edit-mode flag passes straight through. With False the parameter builds no edit
        ' list, and its edit-related branches are skipped.
        Return New Param_ObjectMove(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' This returns this instance itself. The class declares only constants and no instance
        ' fields, so a caller holding the "clone" shares the same object.
        Return Me
    End Function

    ''' <summary>
    ''' ステージイベントの種別
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property [Category](ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Only indices 0 and 1 are matched. Any other index falls out of the Select and the
            ' property returns the Integer default, 0.
            Select Case index
                Case 0 : Return EventEngine.CAT_OBJECT
                Case 1 : Return EventEngine.CAT_OBJECT_POS
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            ' This count must stay equal to the number of cases handled in Category, or callers
            ' walking 0 to CategoryLength-1 would read the default 0.
            Return 2
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ''' <summary>
    ''' 動作を許可するモード
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            ' Both is returned unconditionally, so the mode check never blocks this event.
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' 配置オブジェクト指定移動イベントパラメータクラス
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class Param_ObjectMove
        Inherits EventParameter
        '-------------------------------
        'イベントパラメータ
        '指定移動量分配置オブジェクトを移動する
        '-------------------------------

        ''' <summary>指定移動量X成分</summary>
        Protected lMoveX As Integer
        ''' <summary>指定移動量Y成分</summary>
        Protected lMoveY As Integer

        ''' <summary>指定移動量X成分:データアイテム使用時変数</summary>
        Friend lRefDataBase1 As New StageEventParam_DataBase(Me)
        ''' <summary>指定移動量Y成分:データアイテム使用時変数</summary>
        Friend lRefDataBase2 As New StageEventParam_DataBase(Me)

        ''' <summary>操作対象配置オブジェクトの設定</summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        ''編集モードフラグ
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies lMoveX, lMoveY and flgEditMode by value but copies the object
            ' fields as references. The lines after it replace the data-item and target-object
            ' members so the copy does not share them with the source.
            Dim dstObj As Param_ObjectMove = MyBase.MemberwiseClone
            dstObj.lRefDataBase1 = lRefDataBase1.DeepClone
            ' A cloned data item would otherwise still point at the original parameter as its
            ' parent. It is re-pointed at the copy right after cloning.
            dstObj.lRefDataBase1.ParentEventParameter = dstObj
            dstObj.lRefDataBase2 = lRefDataBase2.DeepClone
            dstObj.lRefDataBase2.ParentEventParameter = dstObj
            dstObj.SetObj = SetObj.DeepClone
            Return dstObj
        End Function

        ''' <summary>
        ''' Both references are reset on every entry. This means MoveX/MoveY during a run never
        ''' start from data fetched in an earlier entry.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            'データアイテムを利用していた場合は前回参照データを消しておく
            lRefDataBase1.Reset()
            lRefDataBase2.Reset()
        End Sub

        ''' <summary>
        ''' 配置オブジェクト指定移動イベントパラメータクラス(デフォルトコンストラク)
        ''' </summary>
        ''' <param name="setEditMode">編集モード設定</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal setEditMode As Boolean)
            ' The flag is stored before anything else, because InputLoadStr and ChangeEditValue
            ' later branch on it to decide whether lEditListItem exists.
            flgEditMode = setEditMode

            If flgEditMode Then
                MakeEditListItem()
                ' The rows are fixed at indices 0 X, 1 Y, 2 X reference, 3 Y reference and 4
                ' targets, and InputLoadStr and ChangeEditValue use the same indices. lMoveX is
                ' still 0 here, so the row starts at 0 until a load overwrites setValue.
                lEditListItem.Add(New EditEventItem("X成分移動量", lMoveX, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("Y成分移動量", lMoveY, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （X値にデータアイテム値を使用）", lRefDataBase1, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("    （Y値にデータアイテム値を使用）", lRefDataBase2, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' Only the two data-item rows, indices 2 and 3, get the value filter; changing the
                ' row order above would move the filter onto the wrong rows.
                lEditListItem(2).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
        End Sub

        ''' <summary>
        ''' パラメータ書き込み用文字列の抽出
        ''' </summary>
        ''' <returns>パラメータ文字列</returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            OutputSaveStr = ""
            ' The saved layout is one value per line: move X, move Y, the object ID, the X
            ' reference, the Y reference, then the target settings. Example: MoveX 3 and MoveY -2
            ' start the text as "3", "-2".
            OutputSaveStr &= lMoveX & vbNewLine
            OutputSaveStr &= lMoveY & vbNewLine
            ' lPutOneselfObjectID is written third, and InputLoadStr reads it third; the two
            ' orders must change together.
            OutputSaveStr &= lPutOneselfObjectID & vbNewLine
            OutputSaveStr &= lRefDataBase1.OutputSaveStr & vbNewLine
            OutputSaveStr &= lRefDataBase2.OutputSaveStr & vbNewLine
            ' The target settings come last with no trailing newline, so everything after the
            ' third line is the combined text of the three sub-parameters.
            OutputSaveStr &= SetObj.OutputSaveStr
        End Function

        ''' <summary>
        ''' パラメータの読み込み
        ''' </summary>
        ''' <param name="Str">パラメータ文字列</param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim fstr As New IO.StringReader(Str)
            Try
                ' Lines are read in exactly the order OutputSaveStr wrote them.
                lMoveX = CInt(fstr.ReadLine)
                lMoveY = CInt(fstr.ReadLine)
                lPutOneselfObjectID = CInt(fstr.ReadLine)
                ' The remaining text is read once and handed whole to all three sub-parsers. Index
                ' 0 is used for the X reference and 1 for the Y reference, and the target settings
                ' parse the same text with index 0.
                Dim tmpstr As String = fstr.ReadToEnd
                lRefDataBase1.InputLoadStr(tmpstr, 0)
                lRefDataBase2.InputLoadStr(tmpstr, 1)
                SetObj.InputLoadStr(tmpstr, 0)
                ' The edit rows are refreshed so an editor shows the loaded values. In run mode
                ' the list was never built, so this is skipped.
                If flgEditMode Then
                    lEditListItem(0).setValue = lMoveX
                    lEditListItem(1).setValue = lMoveY
                    lEditListItem(2).setValue = lRefDataBase1
                    lEditListItem(3).setValue = lRefDataBase2
                    lEditListItem(4).setValue = SetObj
                End If
            Catch ex As Exception
                ' On any exception only the two move amounts are reset to 0. The object ID and the
                ' references keep whatever was parsed before the failure.
                lMoveX = 0
                lMoveY = 0
            End Try
        End Sub

        ''' <summary>
        ''' Indexに対応する編集用配列の実際の変数を変更する
        ''' </summary>
        ''' <param name="Index">編集用配列のインデックス</param>
        ''' <returns>設定完了情報</returns>
        ''' <remarks></remarks>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            ' The base handler runs first. The result is preset to Err, which is what the function
            ' returns when the parameter was not built in edit mode.
            Call MyBase.ChangeEditValue(Index)
            ChangeEditValue = AcceptInfo.Err
            If flgEditMode Then
                Try
                    ' Non-numeric text in row 0 or 1 makes CInt throw, which returns Err and
                    ' leaves the field unchanged. An index outside 0–4 matches no case but still
                    ' returns OK.
                    Select Case Index
                        Case 0 : lMoveX = CInt(Me(Index).setValue)
                        Case 1 : lMoveY = CInt(Me(Index).setValue)
                        Case 2 : lRefDataBase1 = Me(Index).setValue
                        Case 3 : lRefDataBase2 = Me(Index).setValue
                        Case 4 : SetObj = Me(Index).setValue
                    End Select
                    Return AcceptInfo.OK
                Catch ex As Exception
                    Return AcceptInfo.Err
                End Try
            End If
        End Function

        ''' <summary>実際に利用する移動量X成分の取得(参照なし)</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property MoveX() As Integer
            Get
                '移動量X成分
                If lRefDataBase1.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    ' When no data item is selected, the literal amount typed in the editor is
                    ' used.
                    Return lMoveX
                Else
                    ' Otherwise the referenced data item is converted with ToInteger on every
                    ' read, so the amount follows the item's current value.
                    Return lRefDataBase1.ToInteger
                End If
            End Get
        End Property

        ''' <summary>実際に利用する移動量Y成分の取得(参照なし)</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property MoveY() As Integer
            Get
                '移動量Y成分
                If lRefDataBase2.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMoveY
                Else
                    Return lRefDataBase2.ToInteger
                End If
            End Get
        End Property

        ''' <summary>操作対象配置オブジェクトの取得</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                ' Each read asks SetObj for the target objects relative to this parameter, so the
                ' returned list reflects the state at the time of the read.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class

''' <summary>
''' 配置オブジェクト位置変更イベント
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_ObjectPosition
    Implements IStageEvent

    ''' <summary>配置オブジェクト位置変更イベントID</summary>
    <NonSerialized()> _
    Public Const Event_ID As Integer = 17

    ''' <summary>配置オブジェクト位置変更イベント表示名</summary>
    <NonSerialized()> _
    Public Const Event_Name As String = "配置オブジェクトの配置位置を変更する"

    ''' <summary>
    ''' 配置オブジェクト位置変更イベントデフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' 配置オブジェクト位置変更イベント動作
    ''' </summary>
    ''' <param name="Param">イベント動作パラメータ</param>
    ''' <returns>動作状況</returns>
    ''' <remarks></remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' Param must be this event's own Param_ObjectPosition; the cast and the empty-target check
        ' behave as in the relative-move event.
        Dim RunParam As Param_ObjectPosition = Param
        If RunParam.CtrlObjects.Count = 0 Then
            RunParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", RunParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If
        '移動対象の配置オブジェクトを全部移動する
        For Each Obj As MapPutObject In RunParam.CtrlObjects
            ' The placement is absolute: the previous position is discarded. Example: an object at
            ' (10, 20) with PutX 5 and PutY 7 ends at (5, 7), and every target object lands on
            ' that same point.
            Obj.X = RunParam.PutX
            Obj.Y = RunParam.PutY
            Obj.InitializePositionVector()
        Next

        ' Done is returned for both the empty case and a successful placement.
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' 一覧に表示する説明文
    ''' </summary>
    ''' <param name="setParam">設定値</param>
    ''' <returns>説明文</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim RunParam As Param_ObjectPosition = setParam
            ' PutX/PutY are read through the properties, so a data-item reference shows its
            ' current value. For example, the text reads "配置オブジェクト位置変更(X：5, Y：7)".
            Return "配置オブジェクト位置変更(X：" & RunParam.PutX & ", Y：" & RunParam.PutY & ")"
        End Get
    End Property

    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    ''' A fresh parameter is created each time, with edit rows only when setEditMode is True.
    ''' </summary>
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_ObjectPosition(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The class declares no instance fields, so this shallow copy carries no state beyond a
        ' new object identity.
        Return MyBase.MemberwiseClone
    End Function

    ''' <summary>
    ''' ステージイベントの種別
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property [Category](ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                ' Indices other than 0 and 1 fall out of the Select and yield 0, which matches
                ' CategoryLength returning 2.
                Case 0 : Return EventEngine.CAT_OBJECT
                Case 1 : Return EventEngine.CAT_OBJECT_POS
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' 動作を許可するモード
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ''' <summary>
    ''' 配置オブジェクト位置変更イベントパラメータクラス
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class Param_ObjectPosition
        Inherits EventParameter
        '-------------------------------
        'イベントパラメータ
        '指定量配置オブジェクトの位置を変更する
        '-------------------------------

        ''' <summary>配置オブジェクト配置X位置</summary>
        Protected lPutX As Integer
        ''' <summary>配置オブジェクト位置Y位置</summary>
        Protected lPutY As Integer

        ''' <summary>配置オブジェクト配置X位置:データアイテム使用時変数</summary>
        Friend lRefDataBase1 As New StageEventParam_DataBase(Me)
        ''' <summary>配置オブジェクト配置Y位置:データアイテム使用時変数</summary>
        Friend lRefDataBase2 As New StageEventParam_DataBase(Me)

        ''' <summary>操作対象配置オブジェクトの設定</summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        ''編集モードフラグ
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' After the shallow copy, both data items are cloned first and then both are
            ' re-parented to the copy. The result is the same as the interleaved order used in the
            ' relative-move parameter.
            Dim dstObj As Param_ObjectPosition = MyBase.MemberwiseClone
            dstObj.lRefDataBase1 = lRefDataBase1.DeepClone
            dstObj.lRefDataBase2 = lRefDataBase2.DeepClone
            dstObj.lRefDataBase1.ParentEventParameter = dstObj
            dstObj.lRefDataBase2.ParentEventParameter = dstObj
            ' The target settings are cloned so the copy's target choice can change without
            ' affecting the source.
            dstObj.SetObj = SetObj.DeepClone
            Return dstObj
        End Function

        ''' <summary>
        ''' Both coordinate references are reset on entry, so PutX/PutY are not computed from data
        ''' fetched in a previous entry.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            'データアイテムを利用していた場合は前回参照データを消しておく
            lRefDataBase1.Reset()
            lRefDataBase2.Reset()
        End Sub

        ''' <summary>
        ''' 配置オブジェクト位置変更イベントパラメータクラス(デフォルトコンストラクタ)
        ''' </summary>
        ''' <param name="setEditMode">編集モード設定</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal setEditMode As Boolean)
            ' The flag is stored first because the load and edit paths test it before touching
            ' lEditListItem.
            flgEditMode = setEditMode

            If flgEditMode Then
                MakeEditListItem()
                ' The row order differs from the relative-move parameter: 0 X, 1 X reference, 2 Y,
                ' 3 Y reference, 4 targets. InputLoadStr and ChangeEditValue follow this order.
                lEditListItem.Add(New EditEventItem("配置位置X座標", lPutX, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （X値の参照データアイテム）", lRefDataBase1, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("配置位置Y座標", lPutY, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （Y値の参照データアイテム）", lRefDataBase2, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' The filter goes on rows 1 and 3 here, the data-item rows in this ordering.
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
        End Sub

        ''' <summary>
        ''' パラメータ書き込み用文字列の抽出
        ''' </summary>
        ''' <returns>パラメータ文字列</returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            OutputSaveStr = ""
            ' The saved layout matches the relative-move event: X, Y, the object ID, the X
            ' reference, the Y reference, then targets. The data therefore only differs in
            ' meaning, not in shape.
            OutputSaveStr &= lPutX & vbNewLine
            OutputSaveStr &= lPutY & vbNewLine
            OutputSaveStr &= lPutOneselfObjectID & vbNewLine
            OutputSaveStr &= lRefDataBase1.OutputSaveStr & vbNewLine
            OutputSaveStr &= lRefDataBase2.OutputSaveStr & vbNewLine
            OutputSaveStr &= SetObj.OutputSaveStr
        End Function

        ''' <summary>
        ''' パラメータの読み込み
        ''' </summary>
        ''' <param name="Str">パラメータ文字列</param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim fstr As New IO.StringReader(Str)
            Try
                lPutX = CInt(fstr.ReadLine)
                lPutY = CInt(fstr.ReadLine)
                ' The third line is the object ID, mirroring its position in OutputSaveStr.
                lPutOneselfObjectID = CInt(fstr.ReadLine)
                Dim tmpstr As String = fstr.ReadToEnd
                lRefDataBase1.InputLoadStr(tmpstr, 0)
                lRefDataBase2.InputLoadStr(tmpstr, 1)
                SetObj.InputLoadStr(tmpstr, 0)
                If flgEditMode Then
                    ' The row indices written here follow the interleaved constructor order, not
                    ' the save order.
                    lEditListItem(0).setValue = lPutX
                    lEditListItem(1).setValue = lRefDataBase1
                    lEditListItem(2).setValue = lPutY
                    lEditListItem(3).setValue = lRefDataBase2
                    lEditListItem(4).setValue = SetObj
                End If
            Catch ex As Exception
                ' On failure only the coordinates fall back to 0; other members keep what was
                ' parsed before the exception.
                lPutX = 0
                lPutY = 0
            End Try
        End Sub

        ''' <summary>
        ''' Indexに対応する編集用配列の実際の変数を変更する
        ''' </summary>
        ''' <param name="Index">編集用配列のインデックス</param>
        ''' <returns>設定完了情報</returns>
        ''' <remarks></remarks>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            Call MyBase.ChangeEditValue(Index)
            ChangeEditValue = AcceptInfo.Err
            If flgEditMode Then
                Try
                    Select Case Index
                        ' Index 0 and 2 go through CInt, so invalid text returns Err without
                        ' changing the coordinate. Indices 1 and 3 swap in the chosen data-item
                        ' objects.
                        Case 0 : lPutX = CInt(Me(Index).setValue)
                        Case 1 : lRefDataBase1 = Me(Index).setValue
                        Case 2 : lPutY = CInt(Me(Index).setValue)
                        Case 3 : lRefDataBase2 = Me(Index).setValue
                        Case 4 : SetObj = Me(Index).setValue
                    End Select
                    Return AcceptInfo.OK
                Catch ex As Exception
                    Return AcceptInfo.Err
                End Try
            End If
        End Function

        ''' <summary>配置すべきX座標(参照なし)</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property PutX() As Integer
            Get
                '配置位置X座標
                If lRefDataBase1.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    ' When no data item is selected, the typed coordinate is used as is.
                    Return lPutX
                Else
                    ' When a data item is selected, its value is read through ToInteger on every
                    ' access.
                    Return lRefDataBase1.ToInteger
                End If
            End Get
        End Property

        ''' <summary>配置すべきY座標(参照なし)</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property PutY() As Integer
            Get
                '配置位置Y座標
                If lRefDataBase2.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lPutY
                Else
                    Return lRefDataBase2.ToInteger
                End If
            End Get
        End Property

        ''' <summary>操作対象配置オブジェクトの取得</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                ' The target list is fetched from SetObj on each read, relative to this parameter.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class

''' <summary>
''' 配置オブジェクト移動(接続点指定)イベント
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_ObjectPositionFromConnectPoint
    Implements IStageEvent

    ''' <summary>配置オブジェクト移動(接続点指定)イベントID</summary>
    <NonSerialized()> _
    Public Const Event_ID As Integer = 9

    ''' <summary>配置オブジェクト移動(接続点指定)イベント表示名</summary>
    <NonSerialized()> _
    Public Const Event_Name As String = "配置オブジェクトの配置位置を接続点から変更する"

    ''' <summary>
    ''' 配置オブジェクト移動(接続点指定)イベント(デフォルトコンストラクタ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' 配置オブジェクト移動(接続点指定)イベント動作
    ''' </summary>
    ''' <param name="Param">イベント動作パラメータ</param>
    ''' <returns>動作状況</returns>
    ''' <remarks></remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' Inside this class the name Param_ObjectPosition resolves to its own nested type, not to
        ' the one nested in StageEvent_ObjectPosition, so the two parameter classes are unrelated
        ' despite sharing a name.
        Dim RunParam As Param_ObjectPosition = Param
        'マップを検索し存在しなければ終了
        Dim SearchMap As Maps = RunParam.RunProject.SearchRunningMapFromID(RunParam.MapId)
        ' The map is searched among running maps by MapId. MapId yields -1 when the connect point
        ' carries no resolvable map info.
        If SearchMap Is Nothing Then
            RunParam.RunProject.SetDebugMsg("接続点が存在するマップが見つからなかったため、実行に失敗しました。", RunParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If
        'マップに対して指定の配置済み接続点を探し、存在しなければ終了
        Dim ConnectPoint As ConnectPoint = SearchMap.ConnectPoints(RunParam.ConnectPointId)
        ' The point is looked up by ID on the found map, and a missing point ends the event with a
        ' debug message but still Done.
        If ConnectPoint Is Nothing Then
            RunParam.RunProject.SetDebugMsg("接続点が見つからなかったため、移動に失敗しました。", RunParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If
        ' Targets are checked only after the map and point, so a missing map or point is the
        ' message reported even when there are also no targets.
        If RunParam.CtrlObjects.Count = 0 Then
            RunParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", RunParam.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If
        '移動対象の配置オブジェクトを全部移動する
        For Each Obj As MapPutObject In RunParam.CtrlObjects
            ' Every target object is placed on the same connect-point coordinates. For example, a
            ' point at (40, 64) puts all targets at (40, 64).
            Obj.X = ConnectPoint.PointX
            Obj.Y = ConnectPoint.PointY
            Obj.InitializePositionVector()
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' 一覧に表示する説明文
    ''' </summary>
    ''' <param name="setParam">設定値</param>
    ''' <returns>説明文</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim RunParam As Param_ObjectPosition = setParam
            ' The list text looks the point up on the parameter's Map, not through
            ' SearchRunningMapFromID. Without a match, the coordinates are left out of the text.
            Dim tmpCp As ConnectPoint = RunParam.Map.ConnectPoints(RunParam.ConnectPointId)
            If tmpCp IsNot Nothing Then
                Return "接続点指定で配置オブジェクト位置変更(X：" & tmpCp.PointX & ", Y：" & tmpCp.PointY & ")"
            End If
            Return "接続点指定で配置オブジェクト位置変更"
        End Get
    End Property

    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_ObjectPosition(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The event class has no instance fields, so this shallow copy only produces a new
        ' identity.
        Return MyBase.MemberwiseClone
    End Function

    ''' <summary>
    ''' ステージイベントの種別
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property [Category](ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                ' The categories match the other two position events; indices other than 0 and 1
                ' return the Integer default 0.
                Case 0 : Return EventEngine.CAT_OBJECT
                Case 1 : Return EventEngine.CAT_OBJECT_POS
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' 動作を許可するモード
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ''' <summary>
    ''' 配置オブジェクト移動(接続点指定)イベントパラメータクラス
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class Param_ObjectPosition
        Inherits EventParameter
        '-------------------------------
        'イベントパラメータ
        '指定量配置オブジェクトの位置を変更する
        '-------------------------------

        ''' <summary>配置オブジェクト配置接続点:データアイテム使用時変数</summary>
        Friend lRefDataBaseConnectPoint As New StageEventParam_DataBase(Me)

        ''' <summary>配置先接続点</summary>
        Protected lConnectPoint As New ValBase_ConnectPoint
        ''' <summary>配置先マップ(実行時イベントなら配置オブジェクトを所持するマップ)のマップID</summary>
        Protected lMapID As Integer = -1

        ''' <summary>操作対象配置オブジェクトの設定</summary>
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)

        ''編集モードフラグ
        Private flgEditMode As Boolean

        'ファイルデータ記録参照定数(SaveLoad用)
        Private Const START_CONNECTPOINTINFO As String = "[ccinfo]"
        ''' <summary>
        ''' The start and end markers bracket the connect-point text in the save data, and the
        ''' loader stops collecting at the end marker.
        ''' </summary>
        Private Const END_CONNECTPOINTINFO As String = "[eccinfo]"

        Public Overrides Function DeepClone() As EventParameter
            ' After the shallow copy, the data item is cloned and re-parented. The connect point
            ' and target settings are also cloned so the copy owns its own instances.
            Dim dstObj As Param_ObjectPosition = MyBase.MemberwiseClone
            dstObj.lRefDataBaseConnectPoint = lRefDataBaseConnectPoint.DeepClone
            dstObj.lRefDataBaseConnectPoint.ParentEventParameter = dstObj
            dstObj.lConnectPoint = lConnectPoint.DeepClone
            dstObj.SetObj = SetObj.DeepClone
            Return dstObj
        End Function

        Public Overrides Sub OnIntoEvent()
            'データアイテムを利用していた場合は前回参照データを消しておく
            lRefDataBaseConnectPoint.Reset()
        End Sub

        ''' <summary>
        ''' 配置オブジェクト移動(接続点指定)イベントパラメータクラス(デフォルトコンストラクタ)
        ''' </summary>
        ''' <param name="setEditMode">編集モード設定</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal setEditMode As Boolean)
            ' The flag is stored first because InputLoadStr and ChangeEditValue only touch
            ' lEditListItem when it is True.
            flgEditMode = setEditMode

            If flgEditMode Then
                MakeEditListItem()
                ' The rows are 0 connect point, 1 its data-item reference, 2 a title row with no
                ' value, and 3 targets. Row 2 is never loaded or applied, which is why index 2 is
                ' skipped below.
                lEditListItem.Add(New EditEventItem("配置位置接続点", lConnectPoint, EditEventItem.ParamEditMode.ConnectPoint_WithSetMap, -1))
                lEditListItem.Add(New EditEventItem("    （接続点の参照データアイテム）", lRefDataBaseConnectPoint, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクトの設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' The data-item chooser is filtered by the full type name of
                ' StageData_ConnectPoint. MapId casts the referenced value to that type.
                lEditListItem(1).DataSelectFilter = GetType(StageData_ConnectPoint).FullName
            End If
        End Sub

        ''' <summary>
        ''' パラメータ書き込み用文字列の抽出
        ''' </summary>
        ''' <returns>パラメータ文字列</returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            OutputSaveStr = ""
            ' The layout is: a version marker line, the map ID, the start marker, the
            ' connect-point lines, the end marker, the data item, then targets. Unlike the other
            ' two parameters, no object-ID line is written.
            OutputSaveStr &= "[cmdv1]" & vbNewLine
            ' lMapID is saved and loaded, but the MapId property reads the map from the connect
            ' point or data item instead of this field.
            OutputSaveStr &= lMapID & vbNewLine
            OutputSaveStr &= START_CONNECTPOINTINFO & vbNewLine
            OutputSaveStr &= lConnectPoint.OutputSaveStr & vbNewLine
            OutputSaveStr &= END_CONNECTPOINTINFO & vbNewLine
            OutputSaveStr &= lRefDataBaseConnectPoint.OutputSaveStr & vbNewLine
            OutputSaveStr &= SetObj.OutputSaveStr
        End Function

        ''' <summary>
        ''' パラメータの読み込み
        ''' </summary>
        ''' <param name="Str">パラメータ文字列</param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim fstr As New IO.StringReader(Str)
            Dim tmp As String
            Dim cpStr As String
            ' Any exception is swallowed with no fallback values, so the fields keep whatever had
            ' been parsed when the failure happened.
            Try
                ' The version marker line is consumed but its content is not compared.
                tmp = fstr.ReadLine       '[cmdv1]
                lMapID = CInt(fstr.ReadLine)
                ' The start marker line is skipped without checking it, so the line count before
                ' it must match OutputSaveStr exactly.
                fstr.ReadLine()           '[ccinfo]
                cpStr = ""
                ' Lines are gathered up to the end marker or the end of input, each with a newline
                ' re-added. Example: lines "a", "b", "[eccinfo]" give cpStr "a" & vbNewLine & "b"
                ' & vbNewLine.
                Do
                    tmp = fstr.ReadLine
                    If tmp Is Nothing OrElse tmp = END_CONNECTPOINTINFO Then
                        Exit Do
                    End If
                    cpStr = cpStr & tmp & vbNewLine
                Loop
                ' The connect point parses only the text between the markers, so its own format is
                ' free of the surrounding lines.
                lConnectPoint.InputLoadStr(cpStr)

                'データアイテムを使う場合の情報取得
                Dim tmpstr As String = fstr.ReadToEnd
                ' After the end marker, the remaining text is handed whole to both the data-item
                ' reference and the target settings, each with index 0.
                lRefDataBaseConnectPoint.InputLoadStr(tmpstr, 0)
                SetObj.InputLoadStr(tmpstr, 0)
                If flgEditMode Then
                    lEditListItem(0).setValue = lConnectPoint
                    lEditListItem(1).setValue = lRefDataBaseConnectPoint
                    ' Row 2 is the title row, so the target settings go into row 3.
                    lEditListItem(3).setValue = SetObj
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Indexに対応する編集用配列の実際の変数を変更する
        ''' </summary>
        ''' <param name="Index">編集用配列のインデックス</param>
        ''' <returns>設定完了情報</returns>
        ''' <remarks></remarks>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            Call MyBase.ChangeEditValue(Index)
            ChangeEditValue = AcceptInfo.Err
            If flgEditMode Then
                Try
                    '設定反映
                    Select Case Index
                        ' Indices 0, 1 and 3 map onto members. Index 2, the title, and any other
                        ' index match no case and return OK with nothing changed.
                        Case 0 : lConnectPoint = Me(Index).setValue
                        Case 1 : lRefDataBaseConnectPoint = Me(Index).setValue
                        Case 3 : SetObj = Me(Index).setValue
                    End Select
                    Return AcceptInfo.OK
                Catch ex As Exception
                    Return AcceptInfo.Err
                End Try
            End If
        End Function

        ''' <summary>配置接続点のマップID取得</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property MapId() As Integer
            Get
                '配置接続点がデータベース参照か
                If lRefDataBaseConnectPoint.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    ' Without a data item, the map ID comes from the connect point's own map info,
                    ' and -1 is returned when GetMapInfo finds none.
                    If lConnectPoint.MapInfo.GetMapInfo(Me) IsNot Nothing Then
                        Return lConnectPoint.MapInfo.MapID
                    Else
                        Return -1
                    End If
                Else
                    ' With a data item, the referenced value is treated as a
                    ' StageData_ConnectPoint and its map info supplies the ID, again -1 when it
                    ' cannot be resolved.
                    Dim SelCP As StageData_ConnectPoint = lRefDataBaseConnectPoint.ReferenceDataItem.Value
                    If SelCP.MapInfo.GetMapInfo(Me) IsNot Nothing Then
                        Return SelCP.MapInfo.MapID
                    Else
                        Return -1
                    End If
                End If
            End Get
        End Property

        ''' <summary>配置接続点のROM上のID取得</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property ConnectPointId() As Integer
            Get
                '配置接続点がデータベース参照か
                If lRefDataBaseConnectPoint.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    ' Without a data item, the stored connect point's ID is used.
                    Return lConnectPoint.ConnectPointID
                Else
                    ' With a data item, the ID comes from the reference through ToInteger, while
                    ' MapId reads the same reference as a StageData_ConnectPoint.
                    Return lRefDataBaseConnectPoint.ToInteger
                End If
            End Get
        End Property

        ''' <summary>操作対象配置オブジェクトの取得</summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                ' The target list is fetched anew from SetObj on each read, relative to this
                ' parameter.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class
