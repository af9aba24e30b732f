''' <summary>
''' マップのカメラ位置を増減するイベント。
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_AddCameraPos
    Implements IStageEvent

    ''' <summary>イベントの基本となるID番号を定義します。</summary>
    <NonSerialized()> Public Const Event_ID As Integer = 83
    ''' <summary>イベントの項目名を定義します。</summary>
    <NonSerialized()> Public Const Event_Name As String = "カメラの位置を増減させる"

    ''' <summary>カメラの位置を増減するパラメーターオブジェクト</summary>
    <Serializable()> _
    Public Class Param_CameraMove
        Inherits EventParameter
        ''' <summary>カメラの位置（X）</summary>
        Protected lMoveX As Integer
        ''' <summary>カメラの位置（Y）</summary>
        Protected lMoveY As Integer

        ''' <summary>カメラの位置を決定する変数の値の参照を記憶するオブジェクトです。</summary>
        Friend lRefDataBase1 As New StageEventParam_DataBase(Me)

        ''' <summary>カメラの位置を決定する変数の値の参照を記憶するオブジェクトです。</summary>
        Friend lRefDataBase2 As New StageEventParam_DataBase(Me)

        ''' <summary>編集モードかを返します。</summary>
        Private flgEditMode As Boolean

        ''' <summary>
        ''' MemberwiseClone copies the two offsets and the edit-mode flag by value. Each data-item
        ''' reference is then deep-cloned and its ParentEventParameter pointed at the clone, so the
        ''' copy's references belong to the copy rather than to this instance.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim retObj As Param_CameraMove = Me.MemberwiseClone
            retObj.lRefDataBase1 = lRefDataBase1.DeepClone
            retObj.lRefDataBase1.ParentEventParameter = retObj
            retObj.lRefDataBase2 = lRefDataBase2.DeepClone
            retObj.lRefDataBase2.ParentEventParameter = retObj
            Return retObj
        End Function

        Public Overrides Sub OnIntoEvent()
            ' Only the two data-item references are reset; the literal offsets lMoveX and lMoveY
            ' keep their values.
            lRefDataBase1.Reset()
            lRefDataBase2.Reset()
        End Sub

        ''' <summary>
        ''' In edit mode this builds four editor rows, and the other methods rely on their order: 0
        ''' literal X, 1 X data item, 2 literal Y, 3 Y data item. Without edit mode no rows exist,
        ''' so each use of lEditListItem below checks flgEditMode first.
        ''' </summary>
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode

            If flgEditMode = True Then
                Me.MakeEditListItem()
                ' lMoveX is an Integer, so the row gets a copy of its value at construction time
                ' (0). Loaded values reach rows 0 and 2 only through InputLoadStr.
                Me.lEditListItem.Add(New EditEventItem("X座標", lMoveX, EditEventItem.ParamEditMode.Text))
                Me.lEditListItem.Add(New EditEventItem("    （X値にデータアイテム値を使用）", lRefDataBase1, EditEventItem.ParamEditMode.DataBase))
                Me.lEditListItem.Add(New EditEventItem("Y座標", lMoveY, EditEventItem.ParamEditMode.Text))
                Me.lEditListItem.Add(New EditEventItem("    （Y値にデータアイテム値を使用）", lRefDataBase2, EditEventItem.ParamEditMode.DataBase))
                Me.lEditListItem.Item(1).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
                Me.lEditListItem.Item(3).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
            End If
        End Sub

        ''' <summary>
        ''' Writes the X offset, the Y offset, the X reference text and the Y reference text,
        ''' separated by CRLF. With X = 10 and Y = -5 the first two lines are 10 and -5, and
        ''' InputLoadStr reads the parts back in this order.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""
            retStr = retStr & lMoveX & vbCrLf
            retStr = retStr & lMoveY & vbCrLf
            retStr = retStr & lRefDataBase1.OutputSaveStr & vbCrLf
            retStr = retStr & lRefDataBase2.OutputSaveStr

            Return retStr
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)

            '各パラメーターを取り出し
            Dim strSp As New System.IO.StringReader(Str)
            Try
                lMoveX = CInt(strSp.ReadLine)
                lMoveY = CInt(strSp.ReadLine)
                ' Both references receive the same remainder of the text unchanged. They are told
                ' apart only by the index argument: 0 for X and 1 for Y.
                Dim nStr As String = strSp.ReadToEnd

                lRefDataBase1.InputLoadStr(nStr, 0)
                lRefDataBase2.InputLoadStr(nStr, 1)
                If flgEditMode = True Then
                    Me.lEditListItem.Item(0).setValue = lMoveX
                    Me.lEditListItem.Item(2).setValue = lMoveY
                    Me.lEditListItem.Item(1).setValue = lRefDataBase1
                    Me.lEditListItem.Item(3).setValue = lRefDataBase2
                End If
            Catch ex As Exception
                ' A failed conversion or load sets both literal offsets to 0. The references and
                ' editor rows keep whatever they held when the exception was raised.
                lMoveX = 0
                lMoveY = 0
            End Try

        End Sub

        ''' <summary>
        ''' Copies editor row Index back into its field, using the constructor's row order. Returns
        ''' Err outside edit mode or when a cast fails; an index outside 0 to 3 changes nothing yet
        ''' returns OK.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal [Index] As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim arCls As AcceptInfo = AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            lMoveX = CType(Me.Item(Index).setValue, Integer)
                        Case 2
                            lMoveY = CType(Me.Item(Index).setValue, Integer)
                        Case 1
                            lRefDataBase1 = CType(Me.Item(Index).setValue, StageEventParam_DataBase)
                        Case 3
                            lRefDataBase2 = CType(Me.Item(Index).setValue, StageEventParam_DataBase)
                    End Select
                    arCls = AcceptInfo.OK
                Catch ex As Exception
                    arCls = AcceptInfo.Err
                End Try
            End If

            Return arCls
        End Function

        ''' <summary>カメラ位置（X座標）を示します。</summary>
        Public ReadOnly Property setX() As Integer
            Get
                ' The data item takes priority unless UseDataBase is None. With lMoveX = 10 and a
                ' referenced item converting to 3, setX returns 3.
                If lRefDataBase1.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMoveX
                Else
                    Return lRefDataBase1.ToInteger
                End If
            End Get
        End Property

        ''' <summary>カメラ位置（Y座標）を示します。</summary>
        Public ReadOnly Property setY() As Integer
            Get
                If lRefDataBase2.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMoveY
                Else
                    Return lRefDataBase2.ToInteger
                End If
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Throws InvalidCastException when Param is not a Param_CameraMove. The values are offsets: a
    ''' camera at X = 100 with setX = -20 ends at X = 80.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim SetParam As Param_CameraMove = CType(CType(Param, Object), Param_CameraMove)

        '値を反映。
        Param.Map.Camera.X += SetParam.setX
        Param.Map.Camera.Y += SetParam.setY
        ' Called once, after both coordinates have been changed, so it works from the final X and
        ' Y.
        Param.Map.Camera.InitializePositionVector()

        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            If setParam Is Nothing = True Then
                Return "カメラ位置を増減させる"
            End If
            Dim tParam As Param_CameraMove = CType(CType(setParam, Object), Param_CameraMove)
            ' setX and setY read any referenced data items at this moment, so the label shows
            ' their current values rather than the stored literals.
            Return "カメラの位置を増減させる（X増減量：" & tParam.setX & ", Y増減量：" & tParam.setY & ")"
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
        Dim retParam As New Param_CameraMove(setEditMode)
        Return retParam
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        'このイベントオブジェクトは変数を持たないので参照を返す
        Return Me
    End Function

    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Only index 0 is handled, matching a CategoryLength of 1. Any other index returns the
    ''' unassigned retInt, which is 0.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Dim retInt As Integer
            Select Case index
                Case 0
                    Return EventEngine.CAT_CAMERA
            End Select
            Return retInt
        End Get
    End Property

    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
