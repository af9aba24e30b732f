' Defines a stage command that sets the drawing order of the targeted placed objects.
' Param_ChangeRenderEvent stores a literal rank, an optional data item that replaces it, and the
' target selector. Invoke calls Reset, stops early when no objects match, then gives every target
' the current RenderRank value. Each object is then passed to the map's SetRenderPutObjRank so the
' new order takes effect. The settings round-trip through OutputSaveStr and InputLoadStr in the
' same order as edit rows 0 to 2.
Imports System.IO

<Serializable()> Public Class StageEvent_ChangeRenderRank
    Implements IStageEvent

    Public Const Event_ID As Integer = 81
    Public Const Event_Name As String = "配置オブジェクトの描画順を設定する"
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke

        Dim pram As Param_ChangeRenderEvent = Param

        pram.Reset()

        'オブジェクトリストを取得する --------------------------------------------------------

        If pram.CtrlObjects.Count = 0 Then

            pram.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", pram.RunEventList)

            Return IStageEvent.RunInfo.Done
        End If

        'オブジェクトを動かす ----------------------------------------------------------------

        Dim obj As MapPutObject

        ' RenderRank is read again for each object, so with a data item selected every object gets
        ' the item's value at that moment.
        For Each obj In pram.CtrlObjects
            obj.RenderRank = pram.RenderRank
            ' The rank is assigned before the map call, so the map sees the new value when it
            ' reorders drawing.
            pram.Map.SetRenderPutObjRank(obj)

        Next

        '終了 --------------------------------------------------------------------------------

        Return IStageEvent.RunInfo.Done

    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get

            Dim pram As Param_ChangeRenderEvent = setParam

            ' The shown rank comes from the RenderRank property, so a data item value replaces the
            ' literal when one is selected.
            Return "配置オブジェクトの描画順を設定（描画順： " & pram.RenderRank & "）"

        End Get
    End Property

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

    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim Pram As New Param_ChangeRenderEvent(setEditMode)

        Return Pram
    End Function

    Public Function DeepClone() As RunEng.IStageEvent Implements RunEng.IStageEvent.DeepClone

        ' Returns the same instance, since the command class holds no per-use fields.
        Return Me

    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Any index other than 0 or 1 gives the Integer default of 0.
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_SHOW
            End Select

        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements RunEng.IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As RunEng.IStageEvent.RunMode Implements RunEng.IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    <Serializable()> Public Class Param_ChangeRenderEvent
        Inherits EventParameter

        Protected lRenderRank As Integer

        Protected Friend SetObj As StageEventParam_WhoObject
        Friend lRefDataBase As StageEventParam_DataBase

        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter

            ' The target selector and the data item are copied so the clone does not share them.
            ' The data item's parent is moved to the clone; Reset re-points the selector's parent
            ' before each run.
            Dim prm As Param_ChangeRenderEvent = MemberwiseClone()

            prm.SetObj = SetObj.DeepClone()
            prm.lRefDataBase = lRefDataBase.DeepClone
            prm.lRefDataBase.ParentEventParameter = prm

            Return prm
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)

            SetObj = New StageEventParam_WhoObject(Me)
            lRefDataBase = New StageEventParam_DataBase(Me)
            flgEditMode = setEditMode

            ' Row 0 is the literal rank, row 1 the data item (limited to integer values), and row
            ' 2 the target selector (limited to placed-object data by type name). ChangeEditValue
            ' and InputLoadStr use these indexes.
            If flgEditMode Then
                MakeEditListItem()

                lEditListItem.Add(New EventParameter.EditEventItem("描画順", lRenderRank, EventParameter.EditEventItem.ParamEditMode.Text))
                lEditListItem.Add(New EventParameter.EditEventItem("    （描画順の参照データアイテム）", lRefDataBase, EventParameter.EditEventItem.ParamEditMode.DataBase))
                lEditListItem.Add(New EventParameter.EditEventItem("操作対象配置オブジェクト", SetObj, EventParameter.EditEventItem.ParamEditMode.CtrlPutObjSelect))
                lEditListItem(2).DataSelectFilter = GetType(StageData_PutObj).FullName
                lEditListItem(1).DataSelectFilter = EventParameter.EditEventItem.FILTER_INTVAL
            End If


            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Runs first in Invoke so the data item is cleared and both helpers use this parameter's
        ''' context for lookups.
        ''' </summary>
        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
            SetObj.ParentParameter = Me
        End Sub

        ''' <summary>
        ''' The layout is the rank, the data item text, then the selector text. For example, rank 5
        ''' gives "5", a newline, the data item text, a newline, then the selector text.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Str As String

            Str = ""

            Str &= lRenderRank & vbNewLine
            Str &= lRefDataBase.OutputSaveStr() & vbNewLine
            Str &= SetObj.OutputSaveStr


            Return Str
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sstr As New StringReader(Str)

            Try

                ' A first line that is not a number throws here. The Catch then sets the rank to 0
                ' and skips loading the data item, the selector and the edit rows.
                lRenderRank = CInt(sstr.ReadLine)
                Str = sstr.ReadToEnd

                ' The remaining text goes to both the data item and the selector, each starting at
                ' offset 0, and each reads its own part from it.
                lRefDataBase.InputLoadStr(Str, 0)

                SetObj.InputLoadStr(Str, 0)

                If flgEditMode Then
                    lEditListItem(0).setValue = lRenderRank
                    lEditListItem(1).setValue = lRefDataBase
                    lEditListItem(2).setValue = SetObj
                End If
            Catch ex As Exception
                lRenderRank = Nothing
            End Try

        End Sub

        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim r As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try

                    ' Index 3 matches no row, so it changes nothing but still returns OK. Outside
                    ' edit mode the result is always Err.
                    Select Case Index

                        Case 0
                            lRenderRank = Me(Index).setValue
                        Case 1
                            lRefDataBase = Me(Index).setValue
                        Case 2
                            SetObj = Me(Index).setValue
                        Case 3
                    End Select

                    r = AcceptInfo.OK
                Catch ex As Exception
                    r = AcceptInfo.Err
                End Try
            End If

            Return r
        End Function

        Public ReadOnly Property RenderRank() As Integer
            Get
                ' The literal rank applies only while no data item is selected. Otherwise the data
                ' item's current integer value is returned on every read.
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lRenderRank
                Else
                    Return lRefDataBase.ToInteger()
                End If
            End Get
        End Property

        Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
            Get
                ' Targets are resolved on every read through this parameter, so each access
                ' reflects the current stage.
                Return SetObj.UsePutObjects(Me)
            End Get
        End Property
    End Class
End Class
