''' <summary>データアイテム内の値を代入する </summary>
<Serializable()> Public Class StageEvent_IntDataBaseValueSubstitute
    Implements IStageEvent

    ''' <summary>値を書き換えるための元データベースです </summary>
    <Serializable()> _
    Public Class Param_IntDBSubstituteEvent
        Inherits EventParameter

        ''' <summary>
        ''' Target of the substitution: the data item whose value is overwritten when the event
        ''' runs.
        ''' </summary>
        Friend refData As StageEventParam_DataBase
        ''' <summary>
        ''' Source of the substitution: the data item whose value is read and copied into refData.
        ''' </summary>
        Friend lSubstituteData As StageEventParam_DataBase

        ''' <summary>エディットモード時に初期化されます</summary>
        Private flgEditMode As Boolean

        ''' <summary>
        ''' MemberwiseClone copies the two reference fields shallowly, so the clone would share them
        ''' with this instance. Each is replaced by its own deep copy, and that copy's parent is
        ''' pointed at the clone.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim pThis As Param_IntDBSubstituteEvent = Me.MemberwiseClone()

            pThis.refData = refData.DeepClone()
            pThis.refData.ParentEventParameter = pThis
            pThis.lSubstituteData = lSubstituteData.DeepClone()
            pThis.lSubstituteData.ParentEventParameter = pThis

            Return pThis
        End Function

        ''' <summary>
        ''' Resolves both references again and binds them to this parameter. Invoke calls this
        ''' first, so refItem and SubstituteData reflect the current state before they are read.
        ''' </summary>
        Public Sub Reset()
            refData.Reset()
            lSubstituteData.Reset()
            refData.ParentEventParameter = Me
            lSubstituteData.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' In edit mode, two editor rows are built: row 0 for the target and row 1 for the source.
        ''' Both are limited by FILTER_VALUE. ChangeEditValue and InputLoadStr address these rows by
        ''' the same indexes.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            refData = New StageEventParam_DataBase(Nothing)
            lSubstituteData = New StageEventParam_DataBase(Nothing)

            flgEditMode = setEditMode
            If flgEditMode Then
                Me.MakeEditListItem()

                lEditListItem.Add(New EditEventItem("代入されるデータアイテム", refData, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("代入するデータアイテム", lSubstituteData, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = False
        End Sub


        ''' <summary>
        ''' Writes the target reference first, then the source, separated by CRLF. InputLoadStr
        ''' relies on this order when it passes index 0 and index 1.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String

            Dim sbuf As String = ""
            sbuf &= refData.OutputSaveStr & vbCrLf
            sbuf &= lSubstituteData.OutputSaveStr

            Return sbuf
        End Function

        ''' <summary>
        ''' Both references receive the whole text together with their position, 0 for the target
        ''' and 1 for the source. Any exception is swallowed, so malformed text leaves whatever was
        ''' assigned before the failure.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)

            Dim sr As New IO.StringReader(Str)

            Try
                Dim Startbuf As String = sr.ReadToEnd
                refData.InputLoadStr(Startbuf, 0)
                lSubstituteData.InputLoadStr(Startbuf, 1)

                ' Keeps the editor rows showing the loaded references so that a later save does
                ' not lose them.
                If flgEditMode Then
                    lEditListItem(0).setValue = refData
                    lEditListItem(1).setValue = lSubstituteData
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Copies an edited row back into its field. It returns Err outside edit mode or when the
        ''' assignment throws, for example on an incompatible setValue. Indexes other than 0 and 1
        ''' change nothing but still return OK.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim flg As AcceptInfo = AcceptInfo.Err
            If flgEditMode Then

                Try

                    Select Case Index
                        Case 0
                            refData = Me(Index).setValue
                        Case 1
                            lSubstituteData = Me(Index).setValue
                    End Select

                    flg = AcceptInfo.OK

                Catch ex As Exception
                    flg = AcceptInfo.Err
                End Try

            End If

            Return flg
        End Function

        ''' <summary>
        ''' Resolved data item behind refData. It is Nothing when the reference does not resolve,
        ''' which Invoke treats as an error.
        ''' </summary>
        Public ReadOnly Property refItem As StageDatabaseItem
            Get
                Return refData.ReferenceDataItem
            End Get
        End Property
        Public ReadOnly Property SubstituteData As StageDatabaseItem
            Get
                Return lSubstituteData.ReferenceDataItem
            End Get
        End Property

        Public ReadOnly Property ChangeValueToInt As Integer
            Get
                Return lSubstituteData.ToInteger()
            End Get
        End Property
        Public ReadOnly Property ChangeValueToDbl As Double
            Get
                Return lSubstituteData.ToDouble()
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Runs the substitution. It copies the source item's value into the target item, or it
    ''' retargets a database-reference value. It reports Err_DataBaseActivateNothing when either
    ''' side is unresolved, and Done otherwise, even when the target type gets no write.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim lObj As Param_IntDBSubstituteEvent = Param
        Dim flgIsRefCopy As Boolean = False

        Dim dbl As Double = 0

        lObj.Reset()

        If lObj.refItem Is Nothing OrElse lObj.SubstituteData Is Nothing Then
            Return IStageEvent.RunInfo.Err_DataBaseActivateNothing
        End If

        ' An enum-int source pointing at another database item is handled as a reference. When the
        ' target is also enum-int, only its DataItemID is retargeted. flgIsRefCopy then skips the
        ' numeric write below.
        If TypeOf (lObj.lSubstituteData.ReferenceDataItem.Value) Is StageData_EnumInt Then

            'DB同士ならそのまま参照を変更する
            If TypeOf (lObj.refItem.Value) Is StageData_EnumInt Then
                DirectCast(lObj.refItem.Value, StageData_EnumInt).DataItemID = _
                    DirectCast(lObj.lSubstituteData.ReferenceDataItem.Value, StageData_EnumInt).DataItemID

                flgIsRefCopy = True
            Else
                'DB以外なら値を取得する
                dbl = lObj.ChangeValueToInt
            End If

        Else
            'それ以外ならそのままの型で前後を合わせる
            If lObj.SubstituteData.Value.DataTypeIs = StageDatabaseItem.DataType.Int Then
                ' A source that is neither enum-int, Int nor Dbl leaves dbl at 0. An Int or Dbl
                ' target then receives 0.
                dbl = lObj.ChangeValueToInt
            ElseIf lObj.SubstituteData.Value.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                dbl = lObj.ChangeValueToDbl
            End If
        End If


        If lObj.refItem Is Nothing Then
            Return IStageEvent.RunInfo.Err_DataBaseActivateNothing
        End If

        ' The write is chosen by the target's type. A source Int 7 written to a Dbl target stores
        ' 7.0, while a source Dbl 2.5 written to an Int target goes through VB's implicit
        ' conversion of dbl. A target that is neither Int nor Dbl is left untouched.
        If flgIsRefCopy = False Then
            If lObj.refItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
                DirectCast(lObj.refItem.Value, StageData_Int).Value = dbl
            ElseIf lObj.refItem.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                DirectCast(lObj.refItem.Value, StageData_Double).Value = dbl
            End If
        End If

        Return IStageEvent.RunInfo.Done
    End Function

    Public Const Event_ID As Integer = 24
    Public Const Event_Name As String = "整数/小数値データアイテムに別のデータアイテム値を代入する"
    Public ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_IntDBSubstituteEvent(setEditMode)
    End Function

    ''' <summary>
    ''' Returns the same instance, because the event object holds no fields. Per-use settings live
    ''' in the EventParameter from CreateParamObject.
    ''' </summary>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ''' <summary>
    ''' Every index yields category 4, consistent with CategoryLength reporting a single category.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 4
        End Get
    End Property
    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' Builds the list label from the target and source names. Any exception, such as an unresolved
    ''' reference giving Nothing, falls back to the plain event name.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim lObj As Param_IntDBSubstituteEvent = setParam

            Try
                Return "整数/小数値データアイテムに別のデータアイテム値を代入する(" & _
                    lObj.refItem.Name & "に" & lObj.lSubstituteData.ReferenceDataItem.Name & _
                    "を代入)"
            Catch ex As Exception
                Return Event_Name
            End Try
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get

    End Property

End Class

''' <summary>
''' データアイテムを生成する
''' </summary>
<Serializable()> Public Class StageEvent_MakeDataItem
    Implements IStageEvent

    ''' <summary>
    ''' Settings for creating a new data item at run time: which database receives it, whether it is
    ''' Int, Dbl or put-object, and where its initial value comes from.
    ''' </summary>
    <Serializable()> _
    Public Class Param_MakeDataItem
        Inherits EventParameter

        ''' <summary>
        ''' No explicit values are given, so Int=0, Dbl=1 and PutObj=2. These numbers are what
        ''' OutputSaveStr writes and InputLoadStr reads back. Reordering the members changes the
        ''' meaning of saved data.
        ''' </summary>
        Public Enum DataType As Integer
            Int
            Dbl
            PutObj
        End Enum

        ''' <summary>追加するデータの親データベース</summary>
        Friend refChildDataBase As StageEventParam_DataBase
        ''' <summary>追加するデータアイテムの初期値 数値参照系の初期値参照私用</summary>
        Friend refInitialValue As StageEventParam_DataBase

        ''' <summary>PutObjにするときのオブジェクト設定</summary>
        Protected Friend SetObj As StageEventParam_WhoObject
        ''' <summary>
        ''' Typed-in initial value. InitialVal_Dbl uses it only when refInitialValue is not bound to
        ''' a database item.
        ''' </summary>
        Private initialValue As Double = 0

        Private Const CMD_TYPE As String = "[type]"

        ''' <summary>
        ''' エディットモード時に初期化されます
        ''' </summary>
        Private flgEditMode As Boolean

        ''' <summary>
        ''' Defaults to Int, so a new parameter creates an integer item until the editor changes it.
        ''' </summary>
        Private flgMakeDataType As DataType = DataType.Int

        ''' <summary>
        ''' Deep-copies SetObj and both database references so the clone does not share them. The
        ''' two database references are re-parented to the clone.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim pThis As Param_MakeDataItem = Me.MemberwiseClone()

            pThis.SetObj = SetObj.DeepClone
            pThis.refChildDataBase = refChildDataBase.DeepClone
            pThis.refChildDataBase.ParentEventParameter = pThis
            pThis.refInitialValue = refInitialValue.DeepClone
            pThis.refInitialValue.ParentEventParameter = pThis

            Return pThis
        End Function

        ''' <summary>
        ''' Performs the same re-binding as Reset when the event is entered.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            refChildDataBase.Reset()
            refInitialValue.Reset()
            refChildDataBase.ParentEventParameter = Me
            refInitialValue.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' Edit rows have a fixed layout: 0 is the target database, 1 the type selector, 2 the
        ''' initial value, and 3 the data-item source for the initial value. ChangeEditValue and
        ''' InputLoadStr replace rows 2 and 3 in place by these indexes.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            refChildDataBase = New StageEventParam_DataBase(Nothing)
            refInitialValue = New StageEventParam_DataBase(Nothing)
            Me.SetObj = New StageEventParam_WhoObject(Me)

            'すべてのバリエーションについての項目

            flgEditMode = setEditMode
            If flgEditMode Then
                Me.MakeEditListItem()
                lEditListItem.Add(New EditEventItem("参照する子フォルダ", refChildDataBase, EditEventItem.ParamEditMode.DataBaseSelect, -1))
                lEditListItem.Add(New EditEventItem("追加するデータアイテム種別", flgMakeDataType, EditEventItem.ParamEditMode.SelectItem, -1))
                lEditListItem.Add(New EditEventItem("初期値", initialValue, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("┗（データアイテムから設定）", refInitialValue, EditEventItem.ParamEditMode.DataBase, -1))

                ' Each option pairs a label with its DataType value. Selecting one hands that
                ' value to ChangeEditValue through row 1.
                Dim lEditItem As New CounterList(Of EditEventParameter_SelectDataItem)
                With lEditItem
                    .Add(New EditEventParameter_SelectDataItem("整数値", DataType.Int))
                    .Add(New EditEventParameter_SelectDataItem("小数値", DataType.Dbl))
                    .Add(New EditEventParameter_SelectDataItem("配置オブジェクト", DataType.PutObj))
                End With
                lEditListItem(1).SelectItemArray = lEditItem
                lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            refChildDataBase.Reset()
            refInitialValue.Reset()
            refChildDataBase.ParentEventParameter = Me
            refInitialValue.ParentEventParameter = Me
        End Sub


        ''' <summary>
        ''' Line layout: initial value, type number, target database, initial-value reference, then
        ''' put-object settings. InputLoadStr reads the first two with ReadLine, so the fixed-format
        ''' lines must stay first.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String

            Dim sbuf As String = ""
            sbuf &= initialValue & vbCrLf
            sbuf &= flgMakeDataType & vbCrLf

            sbuf &= refChildDataBase.OutputSaveStr() & vbCrLf
            sbuf &= refInitialValue.OutputSaveStr() & vbCrLf
            sbuf &= SetObj.OutputSaveStr

            Return sbuf
        End Function

        ''' <summary>
        ''' The two leading lines are converted implicitly: to Double for the value and to the enum
        ''' for the type, so a saved "1" becomes Dbl. The remaining text goes to each sub-parameter.
        ''' SetObj receives index 0 like refChildDataBase, because it has its own separate store.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)

            Dim sr As New IO.StringReader(Str)

            Try
                initialValue = sr.ReadLine
                flgMakeDataType = sr.ReadLine
                Dim Startbuf As String = sr.ReadToEnd
                refChildDataBase.InputLoadStr(Startbuf, 0)
                refInitialValue.InputLoadStr(Startbuf, 1)
                SetObj.InputLoadStr(Startbuf, 0)

                'インポートならエディットリストも変更しておく
                If flgEditMode Then
                    lEditListItem(0).setValue = refChildDataBase
                    lEditListItem(1).setValue = flgMakeDataType
                    ' Rebuilds rows 2 and 3 to match the loaded type, mirroring ChangeEditValue.
                    ' For PutObj, the Insert after RemoveAt(2) keeps four rows. RemoveAt(3) then
                    ' drops the old data-item row, and Add puts the placeholder back at index 3.
                    Select Case flgMakeDataType
                        Case DataType.Int, DataType.Dbl
                            lEditListItem(2).setValue = initialValue
                            lEditListItem(3).setValue = refInitialValue
                            lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE

                        Case DataType.PutObj
                            lEditListItem.RemoveAt(2)
                            lEditListItem.Insert(2, New EditEventItem("初期値", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                            lEditListItem(2).setValue = SetObj

                            lEditListItem.RemoveAt(3)
                            lEditListItem.Add(New EditEventItem("┗（この項目は設定できません）", Nothing, EditEventItem.ParamEditMode.Other, -1))
                    End Select
                End If

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Applies an edited row to its field. Outside edit mode, or when a conversion throws, it
        ''' returns Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim flg As AcceptInfo = AcceptInfo.Err
            If flgEditMode Then

                Try

                    Select Case Index
                        Case 0
                            refChildDataBase = Me(Index).setValue
                        Case 1
                            ' Changing the type swaps rows 2 and 3 for the editors that type
                            ' needs. The list must hold exactly four rows here so that Add after
                            ' RemoveAt(3) lands at index 3.
                            flgMakeDataType = Me(Index).setValue

                            Select Case flgMakeDataType
                                Case DataType.Int, DataType.Dbl
                                    lEditListItem.RemoveAt(2)
                                    lEditListItem.Insert(2, New EditEventItem("初期値", flgMakeDataType, EditEventItem.ParamEditMode.Text, -1))
                                    lEditListItem(2).setValue = initialValue

                                    lEditListItem.RemoveAt(3)
                                    lEditListItem.Add(New EditEventItem("┗（データアイテムから設定）", flgMakeDataType, EditEventItem.ParamEditMode.DataBase, -1))
                                    lEditListItem(3).setValue = refInitialValue
                                    lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE

                                Case DataType.PutObj
                                    lEditListItem.RemoveAt(2)
                                    lEditListItem.Insert(2, New EditEventItem("初期値", flgMakeDataType, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                                    lEditListItem(2).setValue = SetObj

                                    lEditListItem.RemoveAt(3)
                                    lEditListItem.Add(New EditEventItem("┗（この項目は設定できません）", Nothing, EditEventItem.ParamEditMode.Other, -1))

                            End Select


                        ' Row 2 means different things by type: a number for Int and Dbl, and
                        ' put-object settings for PutObj.
                        Case 2
                            Select Case flgMakeDataType
                                Case DataType.Int, DataType.Dbl
                                    initialValue = Me(Index).setValue
                                Case DataType.PutObj
                                    SetObj = Me(Index).setValue
                            End Select

                        ' Only Int and Dbl use row 3. A Nothing value is ignored, which keeps the
                        ' previous reference.
                        Case 3
                            Select Case flgMakeDataType
                                Case DataType.Int, DataType.Dbl
                                    If Me(Index).setValue IsNot Nothing Then
                                        refInitialValue = Me(Index).setValue
                                    End If
                            End Select
                        Case Else

                    End Select

                    flg = AcceptInfo.OK

                Catch ex As Exception
                    flg = AcceptInfo.Err
                End Try

            End If

            Return flg
        End Function

        Public ReadOnly Property MakeDataType As DataType
            Get
                Return flgMakeDataType
            End Get
        End Property

        ''' <summary>
        ''' データアイテムが作成されるデータベースです
        ''' </summary>
        Public ReadOnly Property ReferenceBase As StageDatabase
            Get
                Return refChildDataBase.ReferenceItemBase
            End Get
        End Property

        ''' <summary>
        ''' Chooses the initial value. With no database selected it returns the typed value, for
        ''' example 3. Otherwise it reads the referenced item as Double.
        ''' </summary>
        Public ReadOnly Property InitialVal_Dbl As Double
            Get
                If refInitialValue.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return initialValue
                Else
                    Return refInitialValue.ToDouble
                End If
            End Get
        End Property
        ''' <summary>
        ''' Uses only the first put object that SetObj resolves for this parameter.
        ''' </summary>
        Public ReadOnly Property CtrlObject As MapPutObject
            Get
                Return SetObj.UsePutObjects(Me)(0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Creates one item of the chosen type, names it and tags it, then adds it to the target
    ''' database. It reports Err_DataBaseReferenceIsNothing when no database resolves, and
    ''' Err_DataBaseItemActivateMissMatch when building or adding the item throws.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim lObj As Param_MakeDataItem = Param

        lObj.Reset()

        With lObj

            If .ReferenceBase Is Nothing Then
                Return IStageEvent.RunInfo.Err_DataBaseReferenceIsNothing
            End If

            '作成するデータアイテムを用意
            Dim lBuf As IDataValue = Nothing
            Dim lVal As Object = Nothing
            Select Case .MakeDataType
                Case Param_MakeDataItem.DataType.Int
                    lBuf = New StageData_Int
                    ' CInt rounds half to even, so an initial value of 2.5 gives 2 and 3.5 gives
                    ' 4.
                    lVal = CInt(.InitialVal_Dbl)
                Case Param_MakeDataItem.DataType.Dbl
                    lBuf = New StageData_Double
                    lVal = .InitialVal_Dbl
                Case Param_MakeDataItem.DataType.PutObj
                    'データ作成時に配置オブジェクト情報をとっておく
                    Dim obj As New StageData_PutObj
                    ' Records which map and which put object the item refers to, together with its
                    ' base object's ID and tags, at the moment of creation.
                    Dim pInfo As New ValBase_PutObj
                    With pInfo
                        .MapInfo.MapID = lObj.Map.MapID
                        .MapInfo.StringTag = lObj.Map.StringTag
                        .PutObjectID = lObj.CtrlObject.ID
                        .ReferenceObjectID = lObj.CtrlObject.ObjectInformation.ID
                        .ReferenceObjectStrTag = lObj.CtrlObject.ObjectInformation.StringTag
                        .StringTag = lObj.CtrlObject.StringTag
                    End With

                    With obj
                        .Value = lObj.CtrlObject.ID
                        .PutObjInfo = pInfo
                    End With
                    lBuf = obj

            End Select

            Try
                Dim lNewItem As New StageDatabaseItem
                lNewItem.Value = lBuf
                'PutObj以外なら値をセットする
                If .MakeDataType <> Param_MakeDataItem.DataType.PutObj Then
                    ' Put-object items already carry their data through Value and PutObjInfo. Only
                    ' numeric items receive lVal.
                    lNewItem.Value.SetData(lVal)
                End If

                ' Marks the item as created while running.
                lNewItem.MadeRunning = True

                ' The name embeds the current local time in the current culture's format.
                ' MakeStringTag provides the tag that distinguishes the item.
                lNewItem.Name = Now.ToString & "に作成されたデータアイテム"
                lNewItem.StringTag = StageDatabaseItem.MakeStringTag()
                '親データベースにアイテムを追加する
                If .ReferenceBase IsNot Nothing Then
                    .ReferenceBase.Add(lNewItem, True)
                End If

            Catch ex As Exception
                Return IStageEvent.RunInfo.Err_DataBaseItemActivateMissMatch
            End Try


        End With

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Reads an Int or Dbl value as Double. Any other type yields 0.
    ''' </summary>
    Public Function SetRefVal(ByVal dataVal As IDataValue) As Double
        If dataVal.DataTypeIs = StageDatabaseItem.DataType.Int Then
            Return DirectCast(dataVal, StageData_Int).Value
        ElseIf dataVal.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
            Return DirectCast(dataVal, StageData_Double).Value
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Label showing the target database name. If it cannot be resolved, the plain event name is
    ''' used instead.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim lObj As Param_MakeDataItem = setParam

            Try
                Return "データアイテムを追加する(追加先：" & lObj.ReferenceBase.Name & ")"
            Catch ex As Exception
                Return Event_Name
            End Try

        End Get
    End Property

    Public Const Event_ID As Integer = 86
    Public Const Event_Name As String = "データアイテムを追加する"

    Public ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_MakeDataItem(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ''' <summary>
    ''' Every index yields category 4, matching CategoryLength of 1.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 4
        End Get
    End Property
    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
