' Defines an event command that writes a number into the Mass of one or more object definitions,
' along with its parameter class. The number comes either from a typed value or from a referenced
' data item. The targets come either from one definition picked directly or from the definitions
' behind placed objects chosen through SetObj. Invoke calls Reset first so that the data reference
' and the selector point at the parameter being run, then reads ObjectIDs and evaluates
' GravityAccelelation once per target. The parameter is saved as newline-separated text and
' restored in the same order by InputLoadStr.
Option Strict On
Option Explicit On
Option Infer Off
Imports DxLibDLL
Public Class StageEvent_SetObjectGravityAccelelation : Implements IStageEvent
    Public Const Event_ID As Integer = 35
    Public Const Event_Name As String = "重量を設定する"

    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim P As Param_GravityAccelelationEvent = DirectCast(Param, Param_GravityAccelelationEvent)
        P.Reset()

        ' ObjectIDs builds a fresh list on every read, so this check and the loop below each
        ' resolve the targets separately.
        If P.ObjectIDs.Count = 0 Then
            P.RunProject.SetDebugMsg("オブジェクトが見つからないか、存在しません。", P.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        Dim Obj As MapObjects
        Dim ID As Integer
        For Each ID In P.ObjectIDs
            ' Each ID is looked up in the project's object list, so the change lands on the
            ' definition found by that ID rather than on a placed instance.
            Obj = P.RunProject.ObjectFileList.SearchIDItem(ID)
            If Obj Is Nothing = False Then
                ' The value is converted to Decimal; for example, a data item of type Int holding
                ' 3 gives Mass = 3D. A duplicate ID only writes the same value again.
                Obj.Mass = CDec(P.GravityAccelelation)
            Else
                ' A missing ID is reported, and the loop goes on with the remaining IDs.
                P.RunProject.SetDebugMsg("オブジェクトが見つからないか、存在しません。", P.RunEventList)
            End If
        Next

        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim P As Param_GravityAccelelationEvent = DirectCast(setParam, Param_GravityAccelelationEvent)
            ' Uses the GravityAccelelation property, so when a data item is referenced the text
            ' shows that item's value at the moment the list is drawn.
            Return "重量を設定（設定値：" & P.GravityAccelelation & "）"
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
        Dim Re As New Param_GravityAccelelationEvent(setEditMode)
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

    Public Class Param_GravityAccelelationEvent : Inherits EventParameter
        ''' <summary>
        ''' The typed value, used only when no data item is referenced.
        ''' </summary>
        Protected lGravityA As Double
        Protected lObjInfo As New Param_ObjectInfo
        ''' <summary>
        ''' Yes takes the targets from SetObj; No uses lObjInfo.
        ''' </summary>
        Protected lUseHitObj As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        ''' <summary>
        ''' This field has no editor row; it is only saved and loaded.
        ''' </summary>
        Protected lUseObjFromDataItem As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        Protected Friend lBufferTime As Integer = 0
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)
        ''' <summary>
        ''' Created with a null parent; Reset and DeepClone assign ParentEventParameter later.
        ''' </summary>
        Friend lRefDataBase As New StageEventParam_DataBase(Nothing)
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' The data reference is deep-cloned and re-parented to the clone. SetObj is cloned,
            ' but its parent is left for Reset to set. lObjInfo stays shared through
            ' MemberwiseClone.
            Dim Re As EventParameter = DirectCast(MyBase.MemberwiseClone(), EventParameter)
            DirectCast(Re, Param_GravityAccelelationEvent).lRefDataBase = Me.lRefDataBase.DeepClone
            DirectCast(Re, Param_GravityAccelelationEvent).lRefDataBase.ParentEventParameter = DirectCast(Re, Param_GravityAccelelationEvent)
            DirectCast(Re, Param_GravityAccelelationEvent).SetObj = Me.SetObj.DeepClone
            Return Re
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()
                ' Rows 0 to 4 are the value, the data reference, the definition picker, the Yes/No
                ' switch and the placed-object picker; ChangeEditValue and InputLoadStr use these
                ' same indexes.
                lEditListItem.Add(New EditEventItem("設定重量", lGravityA, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （参照データアイテム）", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("変更するオブジェクト", lObjInfo, EditEventItem.ParamEditMode.SelectObj, -1))
                lEditListItem.Add(New EditEventItem("　┗配置オブジェクトから設定する", lUseHitObj, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("　   ┗設定する配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' Restricts the data reference row to value items.
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

            lCloneNecessary = False
        End Sub


        Public Sub Reset()
            SetObj.ParentParameter = Me
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
        End Sub


        ''' <summary>
        ''' Six parts in order: the value, the object info, the placed-object flag, the data-item
        ''' flag, the data reference text and the SetObj text; the last two may span lines.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Re As String = ""
            Re &= lGravityA & vbCrLf
            Re &= lObjInfo.OutputSaveStr & vbCrLf
            Re &= lUseHitObj & vbCrLf
            Re &= lUseObjFromDataItem & vbCrLf
            Re &= lRefDataBase.OutputSaveStr & vbCrLf
            Re &= SetObj.OutputSaveStr
            Return Re
        End Function


        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim SR As New System.IO.StringReader(Str)
            Try
                lGravityA = CDbl(SR.ReadLine)
                lObjInfo.InputLoadStr(SR.ReadLine)
                lUseHitObj = CType(CInt(SR.ReadLine), EditEventItem.ParamYesNo)
                lUseObjFromDataItem = CType(CInt(SR.ReadLine), EditEventItem.ParamYesNo)
                ' All remaining text goes to both the data reference and SetObj, each with index
                ' 0, so each reads from the same block.
                Dim sDataBaseLoadStr As String = SR.ReadToEnd
                lRefDataBase.InputLoadStr(sDataBaseLoadStr, 0)
                SetObj.InputLoadStr(sDataBaseLoadStr, 0)
                If flgEditMode = True Then
                    lEditListItem(0).setValue = lGravityA
                    lEditListItem(1).setValue = lRefDataBase
                    lEditListItem(2).setValue = lObjInfo
                    lEditListItem(3).setValue = lUseHitObj
                    lEditListItem(4).setValue = SetObj
                End If
            Catch ex As Exception
                ' On a parse error only the typed value is zeroed, and fields read before the
                ' failure keep their new values.
                lGravityA = 0
            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index) 'この呼び出しは必須です
            ' Starts as Err so that a parameter built outside edit mode rejects every edit.
            Dim Re As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    Select Case Index
                        ' CDbl throws on text that is not a number, and the Catch turns that into
                        ' Err.
                        Case 0 : lGravityA = CDbl(Me.Item(Index).setValue)
                        Case 1 : lRefDataBase = DirectCast(Me.Item(Index).setValue, StageEventParam_DataBase)
                        Case 2 : lObjInfo = DirectCast(Me.Item(Index).setValue, Param_ObjectInfo)
                        Case 3 : lUseHitObj = CType(Me.Item(Index).setValue, EditEventItem.ParamYesNo)
                        Case 4 : SetObj = DirectCast(Me.Item(Index).setValue, StageEventParam_WhoObject)
                        Case Else
                    End Select
                    Re = AcceptInfo.OK
                Catch
                    Re = AcceptInfo.Err
                End Try
            End If
            Return Re
        End Function

        Public ReadOnly Property GravityAccelelation() As Double
            Get
                ' Without a data reference the typed value is returned unchanged.
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lGravityA
                Else
                    If lRefDataBase.ReferenceDataItem Is Nothing = False Then
                        Select Case lRefDataBase.ReferenceDataItem.DataTypeIs
                            Case StageDatabaseItem.DataType.Int : Return lRefDataBase.ToInteger
                            Case StageDatabaseItem.DataType.Dbl : Return lRefDataBase.ToDouble
                        End Select
                    End If
                End If
            End Get
        End Property

        Public ReadOnly Property ObjectIDs() As CounterList(Of Integer)
            Get
                Dim Re As New CounterList(Of Integer)
                ' Yes: one ID is added per placed object that SetObj resolves, so several placed
                ' objects of one definition add that ID more than once.
                If lUseHitObj = EditEventItem.ParamYesNo.Yes Then
                    Dim CtrlObjs As CounterList(Of MapPutObject) = SetObj.UsePutObjects(Me)
                    Dim Obj As MapPutObject
                    For Each Obj In CtrlObjs
                        Re.Add(Obj.ObjectInformation.ID)
                    Next
                Else
                    ' No: at most one ID is added, the definition that lObjInfo resolves, and none
                    ' if it resolves to Nothing.
                    If lObjInfo.GetObject(Me) Is Nothing = False Then
                        Re.Add(lObjInfo.GetObject(Me).ID)
                    End If
                End If
                Return Re
            End Get
        End Property
    End Class
End Class
