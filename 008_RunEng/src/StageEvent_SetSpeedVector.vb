' Defines an event command that sets the speed vector of placed objects, together with its
' parameter class. Each axis has an apply flag, a typed value and an optional data item reference.
' The X and Y values are read through MoveX and MoveY, which prefer the data item when one is
' selected. Invoke calls Reset so that both data references and the object selector point at the
' running parameter, then rebuilds each target's SpeedVector, keeping the current component for
' any axis whose flag is No. The save text carries a "[v2]" marker after the two values so that
' older text without the apply flags can still be loaded.
Option Strict On
Option Explicit On
Option Infer Off
Imports DxLibDLL
Imports RunEng.EventParameter
''' <summary> オブジェクトの速度を設定します </summary>
<Serializable()> _
Public Class StageEvent_SetSpeedVector : Implements IStageEvent
    Public Const Event_ID As Integer = 57
    Public Const Event_Name As String = "配置オブジェクトの速度を設定する"

    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim P As Param_ObjectMove = DirectCast(Param, Param_ObjectMove)
        P.Reset()

        ' CtrlObjs is read twice, once for this check and once for the loop, and each read asks
        ' SetObj to resolve the targets.
        If P.CtrlObjs.Count = 0 Then
            P.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", P.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        Dim Vec As Vector
        Dim CtrlObj As MapPutObject
        Dim Mx, My As Double
        For Each CtrlObj In P.CtrlObjs
            ' For an axis whose flag is No, the object's current component is kept; for example, a
            ' current speed of (2, -5) with X applied as 4 and Y off becomes (4, -5). MoveX and
            ' MoveY are re-read for each object.
            If P.SetXEn = EditEventItem.ParamYesNo.Yes Then Mx = P.MoveX Else Mx = CtrlObj.SpeedVector.X1
            If P.SetYEn = EditEventItem.ParamYesNo.Yes Then My = P.MoveY Else My = CtrlObj.SpeedVector.Y1
            ' The whole SpeedVector is replaced by a newly built vector rather than edited in
            ' place.
            Vec = New Vector(Mx, My)
            CtrlObj.SpeedVector = Vec
        Next

        Return IStageEvent.RunInfo.Done
    End Function


    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim P As Param_ObjectMove = DirectCast(setParam, Param_ObjectMove)
            ' Both values are shown whatever the apply flags say.
            Return "配置オブジェクトに速度を設定（X成分：" & P.MoveX & ", Y成分：" & P.MoveY & ")"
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
        Dim Re As New Param_ObjectMove(setEditMode)
        Return Re
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me '1つしかないため、インスタンスをそのまま返します
    End Function


    ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0 : Return EventEngine.CAT_OBJECT
                Case 1 : Return EventEngine.CAT_OBJECT_MOVE
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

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


    <Serializable()> _
    Public Class Param_ObjectMove : Inherits EventParameter
        Protected lMoveX As Double
        Protected lMoveY As Double
        ''' <summary>
        ''' Created with Me as their parent; DeepClone and Reset point them at the owning parameter
        ''' again.
        ''' </summary>
        Friend lRefDataBaseX As New StageEventParam_DataBase(Me)
        Friend lRefDataBaseY As New StageEventParam_DataBase(Me)
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)
        ''' <summary>
        ''' Both apply flags default to Yes, and loading text without the [v2] marker leaves them
        ''' unchanged.
        ''' </summary>
        Protected lSetXVal As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.Yes
        Protected lSetYVal As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.Yes
        Private flgEditMode As Boolean
        ''' <summary>
        ''' This marker line is written third in the save text, and its presence tells InputLoadStr
        ''' that the two flag lines follow.
        ''' </summary>
        Private Const VER2FLG As String = "[v2]"
        Public Overrides Function DeepClone() As EventParameter
            Dim Re As EventParameter = DirectCast(MyBase.MemberwiseClone(), EventParameter)
            DirectCast(Re, Param_ObjectMove).lRefDataBaseX = Me.lRefDataBaseX.DeepClone
            DirectCast(Re, Param_ObjectMove).lRefDataBaseX.ParentEventParameter = DirectCast(Re, Param_ObjectMove)
            DirectCast(Re, Param_ObjectMove).lRefDataBaseY = Me.lRefDataBaseY.DeepClone
            DirectCast(Re, Param_ObjectMove).lRefDataBaseY.ParentEventParameter = DirectCast(Re, Param_ObjectMove)
            ' SetObj is copied by writing its save text and reading it back into a new selector
            ' owned by the clone.
            DirectCast(Re, Param_ObjectMove).SetObj = New StageEventParam_WhoObject(DirectCast(Re, Param_ObjectMove))
            DirectCast(Re, Param_ObjectMove).SetObj.InputLoadStr(Me.SetObj.OutputSaveStr, 0)
            Return Re
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefDataBaseX.Reset()
            lRefDataBaseY.Reset()
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()
                ' Row layout: 0 title; 1 to 3 X flag, value and reference; 4 title; 5 to 7 Y flag,
                ' value and reference; 8 title; 9 target. Title rows carry Nothing and are skipped
                ' by ChangeEditValue and InputLoadStr.
                lEditListItem.Add(New EditEventItem("X成分についての設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("X成分の設定を適用する", lSetXVal, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("X成分設定値", lMoveX, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （X値の参照データアイテム）", lRefDataBaseX, EditEventItem.ParamEditMode.DataBase, -1))


                lEditListItem.Add(New EditEventItem("Y成分についての設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("Y成分の設定を適用する", lSetYVal, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("Y成分設定値", lMoveY, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （Y値の参照データアイテム）", lRefDataBaseY, EditEventItem.ParamEditMode.DataBase, -1))


                lEditListItem.Add(New EditEventItem("操作する配置オブジェクトについての設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                ' Rows 3 and 7, the two data references, accept only value items.
                lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(7).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            lRefDataBaseX.Reset()
            lRefDataBaseX.ParentEventParameter = Me
            lRefDataBaseY.Reset()
            lRefDataBaseY.ParentEventParameter = Me
            SetObj.ParentParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim Re As String = ""
            ' Layout: X, Y, the [v2] marker, the X flag, the Y flag, the X reference, the Y
            ' reference, then SetObj; the reference and selector texts may span lines.
            Re &= lMoveX & vbCrLf & _
                    lMoveY & vbCrLf & _
                    VER2FLG & vbCrLf & _
                    lSetXVal & vbCrLf & _
                    lSetYVal & vbCrLf & _
                    lRefDataBaseX.OutputSaveStr & vbCrLf & _
                    lRefDataBaseY.OutputSaveStr & vbCrLf & _
                    SetObj.OutputSaveStr
            Return Re
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As New System.IO.StringReader(Str)
            Try
                lMoveX = CDbl(SR.ReadLine)
                lMoveY = CDbl(SR.ReadLine)
                Dim sVer2 As String = SR.ReadLine
                Dim sDataBaseLoadStr As String
                ' With the marker, both flag lines are read. Without it, the third line already
                ' belongs to the reference text, so it is joined back onto the rest.
                If sVer2 = VER2FLG Then
                    lSetXVal = CType(CInt(SR.ReadLine), EditEventItem.ParamYesNo)
                    lSetYVal = CType(CInt(SR.ReadLine), EditEventItem.ParamYesNo)
                    sDataBaseLoadStr = SR.ReadToEnd
                Else
                    sDataBaseLoadStr = sVer2 & vbCrLf & SR.ReadToEnd
                End If
                ' All three readers get the same remaining text; the X reference reads with index
                ' 0 and the Y reference with index 1.
                lRefDataBaseX.InputLoadStr(sDataBaseLoadStr, 0)
                lRefDataBaseY.InputLoadStr(sDataBaseLoadStr, 1)
                Try
                    SetObj.InputLoadStr(sDataBaseLoadStr, 0)
                Catch ex As Exception
                    ' If the selector text cannot be parsed, the target falls back to Oneself and
                    ' loading continues.
                    SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
                End Try

                If flgEditMode = True Then
                    lEditListItem(1).setValue = lSetXVal
                    lEditListItem(2).setValue = lMoveX
                    lEditListItem(3).setValue = lRefDataBaseX
                    lEditListItem(5).setValue = lSetYVal
                    lEditListItem(6).setValue = lMoveY
                    lEditListItem(7).setValue = lRefDataBaseY
                    lEditListItem(9).setValue = SetObj
                End If

            Catch ex As Exception
                ' A failure elsewhere zeroes both typed values, while other fields keep whatever
                ' was read before it.
                lMoveX = 0 : lMoveY = 0
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index) 'この呼び出しは必須です
            ' Starts as Err so that a parameter built outside edit mode rejects every edit.
            Dim Re As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    ' Title rows 0, 4 and 8 match no case and still return OK.
                    Select Case Index
                        Case 1 : lSetXVal = CType(Me.Item(Index).setValue, EditEventItem.ParamYesNo)
                        Case 2 : lMoveX = CDbl(Me.Item(Index).setValue)
                        Case 3 : lRefDataBaseX = DirectCast(Me.Item(Index).setValue, StageEventParam_DataBase)
                        Case 5 : lSetYVal = CType(Me.Item(Index).setValue, EditEventItem.ParamYesNo)
                        Case 6 : lMoveY = CDbl(Me.Item(Index).setValue)
                        Case 7 : lRefDataBaseY = DirectCast(Me.Item(Index).setValue, StageEventParam_DataBase)
                        Case 9 : SetObj = DirectCast(Me.Item(Index).setValue, StageEventParam_WhoObject)
                    End Select
                    Re = AcceptInfo.OK
                Catch
                    Re = AcceptInfo.Err
                End Try
            End If
            Return Re
        End Function

        Public ReadOnly Property SetXEn() As EditEventItem.ParamYesNo
            Get
                Return lSetXVal
            End Get
        End Property

        Public ReadOnly Property SetYEn() As EditEventItem.ParamYesNo
            Get
                Return lSetYVal
            End Get
        End Property


        Public ReadOnly Property MoveX() As Double
            Get
                If lRefDataBaseX.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMoveX
                Else
                    Return lRefDataBaseX.ToDouble()
                End If
            End Get
        End Property

        Public ReadOnly Property MoveY() As Double
            Get
                If lRefDataBaseY.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMoveY
                Else
                    Return lRefDataBaseY.ToDouble()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Asks SetObj to resolve the targets on every read, with this parameter as the reference.
        ''' </summary>
        Public ReadOnly Property CtrlObjs() As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class

End Class
