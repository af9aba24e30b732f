' Sets the line spacing of the string display on one or more selected placed objects. The spacing
' is a fixed integer, or, once a database item is selected, that item's integer value. The nested
' parameter class holds both values along with the target selector. It saves them as line-based
' text and, in edit mode, mirrors them into three edit-list items. Invoke resets the parameter,
' resolves the targets and assigns the spacing to each object's lShowStrEng.
Imports RunEng.EventParameter
Imports CommonWeb.StringCommand.Editor

''' <summary>
''' オブジェクトに記載する文字列の行間を設定します.
''' </summary>
<Serializable()> Public Class StageEvent_ObjectTextLineMargin : Implements IStageEvent
    Public Const Event_ID As Integer = 76
    Public Const Event_Name As String = "オブジェクト文字列の行間を設定する"

    ''' <summary>
    ''' Edit-list order is 0 fixed margin, 1 database item, 2 target objects, which matches the save
    ''' and load order.
    ''' </summary>
    <Serializable()> Public Class Param_TextMarginEvent : Inherits EventParameter
        '機能定数
        Protected lMargin As Integer
        Protected Friend SetObj As New StageEventParam_WhoObject(Me)            '発生実行体
        ''' <summary>
        ''' Unlike the other database references in these events, created with this instance as
        ''' parent.
        ''' </summary>
        Friend lRefDataItem As New StageEventParam_DataBase(Me)

        Private flgEditMode As Boolean
        ''' <summary>
        ''' SetObj and lRefDataItem are deep-copied so the clone shares neither; only the data item
        ''' is re-parented here, and SetObj gets its parent in Reset.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim rtn As Param_TextMarginEvent = MyBase.MemberwiseClone
            rtn.SetObj = SetObj.DeepClone
            rtn.lRefDataItem = lRefDataItem.DeepClone
            rtn.lRefDataItem.ParentEventParameter = rtn
            Return rtn
        End Function
        Public Sub New(ByVal setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode = True Then
                Call MakeEditListItem()
                Call lEditListItem.Add(New EditEventItem("行間", lMargin, EditEventItem.ParamEditMode.Text, -1))
                Call lEditListItem.Add(New EditEventItem("    (データアイテムから設定）", lRefDataItem, EditEventItem.ParamEditMode.DataBase, -1))
                Call lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
                ' The picker for item 1 offers only integer entries, since LineMargin reads it
                ' with ToInteger.
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_INTVAL
            End If
            lCloneNecessary = False
        End Sub


        ''' <summary>
        ''' Runs at the start of Invoke to point SetObj at this instance and reset the data item
        ''' before LineMargin reads it.
        ''' </summary>
        Public Sub Reset()
            SetObj.ParentParameter = Me
            lRefDataItem.Reset()
        End Sub
        ''' <summary>
        ''' Layout: margin on the first line, then the data item's text, a line break and the
        ''' selector's text.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim str As String = ""
            str = str & CStr(lMargin) & vbCrLf
            str = str & lRefDataItem.OutputSaveStr & vbCrLf
            str = str & SetObj.OutputSaveStr
            Return str
        End Function
        ''' <summary>
        ''' After the margin line, the whole rest goes to both the data item and SetObj from offset
        ''' 0, so each must find its own part; any exception stops loading and keeps what was
        ''' already read.
        ''' </summary>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim reader As New IO.StringReader(Str)
            Try
                lMargin = CInt(reader.ReadLine)
                Dim St As String = reader.ReadToEnd
                lRefDataItem.InputLoadStr(St, 0)
                SetObj.InputLoadStr(St, 0)

                If flgEditMode = True Then
                    lEditListItem(0).setValue = lMargin
                    lEditListItem(1).setValue = lRefDataItem
                    lEditListItem(2).setValue = SetObj
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Result stays Err outside edit mode or when a conversion fails, such as a non-numeric
        ''' margin text; an index with no matching case returns OK and changes nothing.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            ChangeEditValue = AcceptInfo.Err

            If flgEditMode = True Then  'エディットモード値を受け取る
                Try
                    Select Case Index
                        Case 0 : lMargin = CInt(Me(Index).setValue)
                        Case 1 : lRefDataItem = CType(Me(Index).setValue, StageEventParam_DataBase)
                        Case 2 : SetObj = CType(Me(Index).setValue, StageEventParam_WhoObject)
                    End Select
                    ChangeEditValue = AcceptInfo.OK
                Catch
                    ChangeEditValue = AcceptInfo.Err
                End Try
            End If
        End Function
        ''' <summary>
        ''' With no database item selected and lMargin 4 this returns 4; once an item is selected,
        ''' the stored 4 is ignored and the item's integer value is returned.
        ''' </summary>
        Public ReadOnly Property LineMargin As Integer
            Get
                If lRefDataItem.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lMargin
                Else
                    Return lRefDataItem.ToInteger
                End If
            End Get
        End Property
        ''' <summary>
        ''' Each read calls UsePutObjects again, so the count check and the loop in Invoke resolve
        ''' the targets separately.
        ''' </summary>
        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' イベントを実行する
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim Prm As Param_TextMarginEvent = Param
        Prm.Reset()

        ' No targets only produce a debug message, and the event still returns Done.
        If Prm.CtrlObjects.Count = 0 Then
            Call Prm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", Prm.RunEventList) : Return IStageEvent.RunInfo.Done
        End If

        For Each lobj As MapPutObject In Prm.CtrlObjects
            ' Objects whose StringEng is Nothing are set up with InitializeStr before lShowStrEng
            ' is written.
            If lobj.StringEng Is Nothing = True Then
                Call lobj.InitializeStr()
            End If

            ' LineMargin is evaluated for each object, so a database-backed value is read once per
            ' target.
            lobj.lShowStrEng.LineMargin = Prm.LineMargin

        Next

        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' イベントをリスト上に表示する際の文字列を取得する
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The list text shows the current spacing, read from the database item at display time
            ' when one is selected; for example no item and lMargin 4 ends in "（行間：4）".
            Dim Prm As Param_TextMarginEvent = setParam
            Return "オブジェクト文字列の行間を設定（行間：" & CStr(Prm.LineMargin) & "）"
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
        Return New Param_TextMarginEvent(setEditMode)
    End Function
    ''' <summary>
    ''' The class has no instance fields, so the shallow copy behaves the same as the original.
    ''' </summary>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return MyBase.MemberwiseClone
    End Function

    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ''' <summary>
    ''' Index 0 gives 1, index 1 gives 10, any other index the Integer default 0.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0 : Return 1
                Case 1 : Return 10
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
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property


End Class
