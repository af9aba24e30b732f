''' ----------------------------------------------------------------------------
''' <summary>
''' 配置オブジェクトに対し画面座標を設定する
''' </summary>
''' ----------------------------------------------------------------------------
<Serializable()> _
Public Class StageEvent_ObjectPositionFromWidnowPoint
    Implements IStageEvent

    ' イベント名とイベントコード
    Public Const Event_ID As Integer = 22
    Public Const Event_Name As String = "配置位置を画面座標で指定する"

    ''' <summary>
    ''' Event_ID and Event_Name are returned as they are by EventID and Name further down. Event_ID
    ''' is the code that identifies this event type, and Event_Name is its display name.
    ''' </summary>
    <Serializable()> _
    Public Class Param_ObjectPositionFromWindowPoint
        Inherits EventParameter

        ' 移動先座標
        Protected lPutX As Integer
        Protected lPutY As Integer
        ''' <summary>
        ''' When this reference's UseDataBase is not None, PutX reads the value from here instead of
        ''' lPutX. The same holds for lRefDataBase2 and PutY.
        ''' </summary>
        Friend lRefDataBase1 As StageEventParam_DataBase  ' X値の参照データ
        Friend lRefDataBase2 As StageEventParam_DataBase  ' Y値の参照データ
        Protected Friend SetObj As StageEventParam_WhoObject  ' 操作対象配置オブジェクト
        ''' <summary>
        ''' Invoke reads this flag. Yes stores PutX and PutY unchanged and sets the object's screen
        ''' lock. No adds the camera position and clears the lock.
        ''' </summary>
        Protected lHoldPosition As EventParameter.EditEventItem.ParamYesNo  ' 座標を固定するかどうか

        ''' <summary>
        ''' Set once in the constructor. When it is False, lEditListItem is never filled,
        ''' InputLoadStr skips the edit-list sync, and ChangeEditValue always returns Err.
        ''' </summary>
        Private flgEditMode As Boolean  ' 編集用の要素を含んでいるかどうか

        ''' <summary>クローンを作成する</summary>
        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone leaves the reference fields shared, so the two data references and
            ' the selector are cloned one by one. Each cloned data reference is then pointed back
            ' at the new parameter. SetObj's parent is not repointed here; Reset does that at the
            ' start of each Invoke.
            Dim NewP As Param_ObjectPositionFromWindowPoint
            NewP = CType(MyBase.MemberwiseClone, Param_ObjectPositionFromWindowPoint)
            NewP.lRefDataBase1 = lRefDataBase1.DeepClone
            NewP.lRefDataBase1.ParentEventParameter = NewP
            NewP.lRefDataBase2 = lRefDataBase2.DeepClone
            NewP.lRefDataBase2.ParentEventParameter = NewP
            NewP.SetObj = SetObj.DeepClone
            Return NewP
        End Function

        ''' <summary>イベント開始時に呼ばれる</summary>
        Public Overrides Sub OnIntoEvent()
            ' At event entry, this clears whatever state the two data references hold. The parent
            ' links are left as they are.
            lRefDataBase1.Reset()
            lRefDataBase2.Reset()
        End Sub


        ''' <summary>
        ''' Creates the three owned sub-objects with this instance as their parent. In edit mode it
        ''' then adds six edit items in a fixed order: X, X reference, Y, Y reference, lock, target
        ''' object. InputLoadStr and ChangeEditValue address the items by these indexes 0 to 5, so
        ''' all three places must keep the same order.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            Me.lRefDataBase1 = New StageEventParam_DataBase(CType(Me, EventParameter))
            Me.lRefDataBase2 = New StageEventParam_DataBase(CType(Me, EventParameter))
            Me.SetObj = New StageEventParam_WhoObject(Me)

            flgEditMode = setEditMode

            If flgEditMode = True Then
                Call MakeEditListItem()
                lEditListItem.Add(New EventParameter.EditEventItem("配置位置X座標", lPutX, _
                                  EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("    （X値の参照データアイテム）", lRefDataBase1, _
                                  EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("配置位置Y座標", lPutY, _
                                  EventParameter.EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("    （Y値の参照データアイテム）", lRefDataBase2, _
                                  EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("画面上の位置で固定する", lHoldPosition, _
                                  EventParameter.EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, _
                                  EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
            End If

            lCloneNecessary = False
        End Sub

        ''' <summary>データを再初期化する</summary>
        Public Sub Reset()
            ' Invoke calls this first. Besides resetting both data references, it binds all three
            ' sub-objects' parent back to this instance. That matters after DeepClone, or after
            ' ChangeEditValue has swapped in an object from the edit list.
            lRefDataBase1.Reset()
            lRefDataBase2.Reset()
            SetObj.ParentParameter = Me
            lRefDataBase1.ParentEventParameter = Me
            lRefDataBase2.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' Save format, one value per line: X, Y, lPutOneselfObjectID, the lock flag as a number,
        ''' then the serialized X reference, Y reference and selector. InputLoadStr reads the values
        ''' back in exactly this order, so the two methods must change together.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim s As String = ""
            s += lPutX & vbCrLf
            s += lPutY & vbCrLf
            s += lPutOneselfObjectID & vbCrLf
            s += lHoldPosition & vbCrLf

            s += lRefDataBase1.OutputSaveStr() & vbCrLf
            s += lRefDataBase2.OutputSaveStr() & vbCrLf
            s += SetObj.OutputSaveStr()
            Return s
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New System.IO.StringReader(Str)

            Try
                ' The first four lines are parsed with CInt. For example, text starting "100",
                ' "50", "3", "1" gives lPutX 100, lPutY 50, lPutOneselfObjectID 3 and
                ' lHoldPosition 1.
                lPutX = CInt(sr.ReadLine())
                lPutY = CInt(sr.ReadLine())
                lPutOneselfObjectID = CInt(sr.ReadLine())
                lHoldPosition = CType(CInt(sr.ReadLine()), EventParameter.EditEventItem.ParamYesNo)

                ' All the remaining text goes to each sub-object. The second argument (0 or 1 for
                ' the two data references) tells each one which part of the shared text is its
                ' own.
                Dim strAll As String = sr.ReadToEnd
                lRefDataBase1.InputLoadStr(strAll, 0)
                lRefDataBase2.InputLoadStr(strAll, 1)
                SetObj.InputLoadStr(strAll, 0)

                ' EditList更新をかける
                If flgEditMode = True Then
                    lEditListItem(0).setValue = lPutX
                    lEditListItem(1).setValue = lRefDataBase1
                    lEditListItem(2).setValue = lPutY
                    lEditListItem(3).setValue = lRefDataBase2
                    lEditListItem(4).setValue = lHoldPosition
                    lEditListItem(5).setValue = SetObj
                End If
            Catch ex As Exception
                ' On any failure while loading, only X and Y are zeroed. Fields read before the
                ' failure keep their new values, and the rest keep their old ones.
                lPutX = 0
                lPutY = 0
            End Try
        End Sub

        ''' <summary>
        ''' Copies one edited slot back into its field. The result is OK only in edit mode and only
        ''' when the conversion succeeds. An Index outside 0 to 5 still returns OK with nothing
        ''' changed.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            ChangeEditValue = EventParameter.AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0 : lPutX = CInt(lEditListItem(Index).setValue)
                        Case 1 : lRefDataBase1 = CType(lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 2 : lPutY = CInt(lEditListItem(Index).setValue)
                        Case 3 : lRefDataBase2 = CType(lEditListItem(Index).setValue, StageEventParam_DataBase)
                        Case 4 : lHoldPosition = CType(lEditListItem(Index).setValue, EventParameter.EditEventItem.ParamYesNo)
                        Case 5 : SetObj = CType(lEditListItem(Index).setValue, StageEventParam_WhoObject)
                    End Select
                    ChangeEditValue = EventParameter.AcceptInfo.OK
                Catch
                    ChangeEditValue = EventParameter.AcceptInfo.Err
                End Try
            End If
        End Function

        ''' <summary>参照する配置オブジェクトリストを取得する</summary>
        Public ReadOnly Property CtrlObjects() As CounterList(Of MapPutObject)
            Get
                ' The target list is resolved again each time it is read. Invoke reads it twice:
                ' once for the count check and once for the loop.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property

        ''' <summary>移動先座標X値を取得する</summary>
        Public ReadOnly Property PutX() As Integer
            Get
                ' With no data reference selected, the fixed value is returned. For example, lPutX
                ' 100 with reference None gives 100. Otherwise the reference's integer value at
                ' the moment of reading is used, and lPutX is ignored.
                If lRefDataBase1.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lPutX
                End If
                Return lRefDataBase1.ToInteger()
            End Get
        End Property

        ''' <summary>移動先座標Y値を取得する</summary>
        Public ReadOnly Property PutY() As Integer
            Get
                If lRefDataBase2.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return lPutY
                End If
                Return lRefDataBase2.ToInteger()
            End Get
        End Property

        ''' <summary>画面上の固定座標に配置するかどうか</summary>
        Public ReadOnly Property HoldPosition() As EventParameter.EditEventItem.ParamYesNo
            Get
                Return lHoldPosition
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Resets the parameter and resolves the targets. If there are none, it logs a debug message
    ''' and finishes; otherwise it places every target. It always returns Done, so the event
    ''' completes within one call.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' パラメータ取得
        Dim cmdP As Param_ObjectPositionFromWindowPoint = CType(Param, Param_ObjectPositionFromWindowPoint)
        cmdP.Reset()
        ' The camera is fetched once before the loop, and only the unlocked branch uses it.
        Dim mapC As MapCamera = cmdP.Map.Camera

        ' 配置OBJの取得(無ければ終了)
        If cmdP.CtrlObjects.Count = 0 Then
            cmdP.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", cmdP.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        ' 対象オブジェクトに対し座標を指定する
        Dim ctrlObj As MapPutObject
        For Each ctrlObj In cmdP.CtrlObjects
            ' 座標の固定が指定される場合は PutX, Y をそのまま X, Y に入れる
            If cmdP.HoldPosition = EventParameter.EditEventItem.ParamYesNo.Yes Then
                ' The lock is switched on, and the screen coordinates are stored with no camera
                ' offset. For example, PutX 100 stays X 100 wherever the camera is.
                ctrlObj.LockWindowPositionEnable = True
                ctrlObj.X = cmdP.PutX
                ctrlObj.Y = cmdP.PutY

                ' 座標の固定がない場合、カメラの X, Y 座標を足した数値を入れる
            Else
                ' Without screen locking, the screen coordinates become map coordinates by
                ' adding the camera position. With PutX 100 and camera X 640, the object goes
                ' to X 740. This branch clears LockWindowPositionEnable, so an object
                ' locked earlier is no longer locked.
                If ctrlObj.LockWindowPositionEnable Then ctrlObj.LockWindowPositionEnable = False
                ctrlObj.X = cmdP.PutX + mapC.X
                ctrlObj.Y = cmdP.PutY + mapC.Y
            End If

            ' Runs after X and Y are set in both branches, so the object's position vector is
            ' rebuilt from the new coordinates.
            ctrlObj.InitializePositionVector()
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ' イベントリスト表示用文章
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim P As Param_ObjectPositionFromWindowPoint = CType(setParam, Param_ObjectPositionFromWindowPoint)
            ' PutX and PutY are evaluated when the text is built. When a data reference is
            ' selected, the list therefore shows that reference's current value rather than lPutX.
            Return "配置位置を画面座標で指定（X：" & P.PutX & ", Y：" & P.PutY & "）"
        End Get
    End Property

    ' イベントID
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ' イベント名
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ' パラメータ作成
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_ObjectPositionFromWindowPoint(setEditMode)
    End Function

    ' クローン作成
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' A shallow copy is enough here, because the class holds only constants and no instance
        ' fields.
        Return CType(MemberwiseClone(), StageEvent_ObjectPositionFromWidnowPoint)
    End Function

    ' イベントタイプ
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ' カテゴリ
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Indexes 0 and 1 match CategoryLength 2. Any other index falls through, and the
            ' property returns the Integer default, 0.
            Select Case index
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

    ' イベント表示色
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
End Class
