' Implements the event that assigns a fixed value to a chosen stage data item, keeping the target
' and the value in the nested Param_IntDBChangeEvent. In the editor the parameter holds two edit
' items, the target at index 0 and the new value at index 1. Choosing a target at index 0 decides
' the value mode (Int, Dbl or enum item) and swaps index 1 for a matching editor. OutputSaveStr
' and InputLoadStr round-trip that mode, value and target as lines of text, and at run time Invoke
' writes the value according to the target's data type.
Imports System.IO
Imports CommonTool

<Serializable()>
Public Class StageEvent_IntDataBaseValueChange
    Implements IStageEvent

    Public Const Event_ID As Integer = 60
    Public Const Event_Name = "データアイテムの値を変更する"
    ''' <summary>
    ''' Re-binds the target reference to this parameter through Reset, picks the Int or Dbl literal
    ''' by mode, then writes it; enum targets take the selected enum item's integer instead. Any
    ''' exception while writing is swallowed and the event still reports Done; only a missing target
    ''' gives Cancel.
    ''' </summary>
    Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim lPara = DirectCast(Param, Param_IntDBChangeEvent)
        Dim lVal As Double

        lPara.Reset()

        ' Any mode other than Int, including EnumVal, reads the Dbl literal here; the enum branch
        ' below does not use lVal.
        If lPara.ChangeValueType = ParamParts_Cast.ValMode.Int Then
            lVal = lPara.ChangeValue_Int
        Else
            lVal = lPara.ChangeValue_Dbl
        End If

        If lPara.refItem Is Nothing Then Return IStageEvent.RunInfo.Cancel


        Try
            If TypeOf lPara.refItem.Value Is StageData_EnumInt Then
                Dim lItem = DirectCast(lPara.refItem.Value, StageData_EnumInt)
                ' An enum target is written only when its common constant list is found; otherwise
                ' an error is raised on the running project and the item keeps its value.
                If lItem.CheckCommonEnumExist = True Then
                    lItem.DataItemID = lPara.ChangeValue_EnumItem.IntValue
                Else
                    lPara.RunProject.SetError(New ErrBaseItem("共通定数リスト参照エラー", "登録された共通定数リストが見つかりません。", -1, ""))
                End If

            Else
                ' Targets of other data types are left untouched. For example, Int mode with 5
                ' stored gives lVal 5.0, which is written to either an Int or a Dbl target.
                If lPara.refItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
                    DirectCast(lPara.refItem.Value, StageData_Int).Value = lVal
                ElseIf lPara.refItem.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                    DirectCast(lPara.refItem.Value, StageData_Double).Value = lVal
                End If
            End If

        Catch
        End Try

        Return IStageEvent.RunInfo.Done

    End Function

    ''' <summary>
    ''' Shows the value by mode: the integer, the name of the chosen enum item looked up through its
    ''' parent data item, or the double. The Try covers only the final text, so a missing target
    ''' gives the short label.
    ''' </summary>
    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim lPara = DirectCast(setParam, Param_IntDBChangeEvent)
            Dim strVal As String
            If lPara.ChangeValueType = ParamParts_Cast.ValMode.Int Then
                strVal = lPara.ChangeValue_Int
            ElseIf lPara.ChangeValueType = ParamParts_Cast.ValMode.EnumVal Then
                strVal = lPara.ChangeValue_EnumItem.ParentDataItem.EnumItem(lPara.ChangeValue_EnumItem.IntValue).Name
            Else
                strVal = lPara.ChangeValue_Dbl
            End If

            Try
                Return "データアイテム値を変更(" & lPara.refItem.Name & "に" & strVal & "を代入)"
            Catch ex As Exception
                Return "データアイテム値を変更"
            End Try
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
    Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim lPara = New Param_IntDBChangeEvent(setEditMode)

        Return lPara
    End Function
    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_DATABASE
        End Get
    End Property
    ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property ListColor As Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property
    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property


    <Serializable()>
    Public Class Param_IntDBChangeEvent
        Inherits EventParameter

        ''' <summary>
        ''' Points at the target data item; it is replaced when index 0 is edited and copied
        ''' separately in DeepClone.
        ''' </summary>
        Friend refData As StageEventParam_DataBase = New StageEventParam_DataBase(Nothing)
        Protected lValue_Int As Integer
        Protected lValue_Dbl As Double
        Private setVal As SetVal_EnumItem

        Const CMD_TYPE = "[type]"
        Const CMD_ENUMINFOSTART = "[is]"
        Const CMD_ENUMINFOEND = "[ie]"

        ''' <summary>
        ''' Decides which of lValue_Int, lValue_Dbl or setVal is used at run time, shown in the
        ''' editor and written by OutputSaveStr; it starts as Int.
        ''' </summary>
        Private ChangeValType As ParamParts_Cast.ValMode = ParamParts_Cast.ValMode.Int

        Private flgEditMode As Boolean
        ''' <summary>
        ''' True between InObjCommonDataItem and EndInObjCommonDataItem. While it is set, picking an
        ''' enum target in ChangeEditValue does not switch to enum mode but takes the Int or Dbl
        ''' branch.
        ''' </summary>
        Private flgInMode As Boolean = False

        Public Overrides Sub OnIntoEvent()
            refData.Reset()
        End Sub
        ''' <summary>
        ''' MemberwiseClone copies fields shallowly, so refData is cloned separately and given the
        ''' copy as its parent. Other reference fields, such as setVal, stay shared with the
        ''' original.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim setClass = DirectCast(MemberwiseClone(), Param_IntDBChangeEvent)

            setClass.refData = refData.DeepClone
            setClass.refData.ParentEventParameter = setClass

            Return setClass
        End Function
        ''' <summary>
        ''' In edit mode this builds the two edit items in a fixed order, target at index 0 and
        ''' value at index 1; ChangeEditValue and InputLoadStr rely on those positions. Outside edit
        ''' mode no edit items are created.
        ''' </summary>
        Public Sub New(setEditMode As Boolean)

            flgEditMode = setEditMode

            If flgEditMode = True Then

                MakeEditListItem()

                lEditListItem.Add(New EditEventItem("参照データアイテム",
                                                    refData, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("変更後の値",
                                                    lValue_Int, EditEventItem.ParamEditMode.Text, -1))

                lEditListItem(0).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE


            End If

            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Invoke calls this before reading refItem, so the reference has this parameter as its
        ''' parent when it is resolved.
        ''' </summary>
        Public Sub Reset()
            refData.Reset()
            refData.ParentEventParameter = Me
        End Sub
        ''' <summary>
        ''' Writes the [type] marker and the mode as a number. Next comes one value line for Int or
        ''' Dbl, or the enum item text between [is] and [ie], and last refData's own text. An Int
        ''' value of 5 therefore gives [type], the mode number, 5, then the target lines; Other mode
        ''' writes no value line.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim str As String = ""
            str &= CMD_TYPE & vbCrLf
            str &= CType(ChangeValType, Integer) & vbCrLf

            Select Case ChangeValType
                Case ParamParts_Cast.ValMode.Int
                    str &= lValue_Int & vbCrLf
                Case ParamParts_Cast.ValMode.Dbl
                    str &= lValue_Dbl & vbCrLf
                Case ParamParts_Cast.ValMode.EnumVal
                    str &= CMD_ENUMINFOSTART & vbCrLf _
                            & setVal.OutputSaveStr() & vbCrLf _
                            & CMD_ENUMINFOEND & vbCrLf
            End Select

            str &= refData.OutputSaveStr

            Return str

        End Function
        ''' <summary>
        ''' InputLoadStr creates setVal without a parent. Once the target is known, this binds
        ''' setVal to the target's enum data, which ShowListString needs to look up the item name.
        ''' It does nothing when no target is set.
        ''' </summary>
        Public Overrides Sub SetDataBaseBase()
            If refData.ReferenceDataItem Is Nothing Then Return

            If ChangeValType = ParamParts_Cast.ValMode.EnumVal Then
                setVal.ParentDataItem = DirectCast(refData.ReferenceDataItem.Value, StageData_EnumInt)
            End If

        End Sub
        ''' <summary>
        ''' Reads the layout written by OutputSaveStr. Text whose first line is not [type] is read
        ''' as an older layout whose first line is the Int value. Everything after the value lines
        ''' goes to refData, and in edit mode the editor items are refreshed from what was read.
        ''' </summary>
        Public Overrides Sub InputLoadStr(Str As String)

            Dim sr As New StringReader(Str)
            Try

                Dim lineStr As String = sr.ReadLine
                If lineStr = CMD_TYPE Then
                    lineStr = sr.ReadLine
                    ' The mode line holds the enum's number, so the string is converted straight
                    ' to ValMode.
                    ChangeValType = CType(lineStr, ParamParts_Cast.ValMode)

                    Select Case ChangeValType
                        Case ParamParts_Cast.ValMode.Int
                            lValue_Int = CInt(sr.ReadLine)
                            If flgEditMode Then
                                lEditListItem(1).setValue = lValue_Int
                            End If

                        Case ParamParts_Cast.ValMode.Dbl
                            lValue_Dbl = CDbl(sr.ReadLine)
                            If flgEditMode Then
                                lEditListItem(1).setValue = lValue_Dbl
                            End If

                        Case ParamParts_Cast.ValMode.EnumVal
                            ' Skips the [is] line, then collects the lines up to [ie] as the enum
                            ' item's own text.
                            sr.ReadLine()

                            Dim setItemData As String = ""
                            Do While (True)
                                lineStr = sr.ReadLine
                                If lineStr = CMD_ENUMINFOEND Then
                                    Exit Do
                                End If
                                setItemData &= lineStr & vbCrLf
                            Loop

                            ' Replaces the text editor at index 1 with an enum item selector bound
                            ' to the newly loaded setVal, so the value stays at index 1.
                            If flgEditMode Then
                                lEditListItem.RemoveAt(1)
                            End If


                            setVal = New SetVal_EnumItem
                            setVal.InputLoadStr(setItemData)

                            If flgEditMode Then
                                lEditListItem.Add(New EditEventItem("変更後の値", setVal, EditEventItem.ParamEditMode.EnumItemSelect, -1))
                            End If

                        Case ParamParts_Cast.ValMode.Other

                    End Select

                Else
                    lValue_Int = CInt(lineStr)
                    If flgEditMode Then
                        lEditListItem(1).setValue = lValue_Int
                    End If

                End If

                Dim strVal As String = sr.ReadToEnd
                refData.InputLoadStr(strVal, 0)

                If flgEditMode Then
                    lEditListItem(0).setValue = refData
                End If

            Catch ex As Exception
                Stop
            End Try
        End Sub

        Public Overrides Sub InObjCommonDataItem(index As Integer)
            MyBase.InObjCommonDataItem(index)
            flgInMode = True
        End Sub
        Public Overrides Sub EndInObjCommonDataItem()
            MyBase.EndInObjCommonDataItem()
            flgInMode = False
        End Sub
        ''' <summary>
        ''' Acts only in edit mode; outside it the result is Err. Any exception, such as a value
        ''' that will not convert, also yields Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim ret = AcceptInfo.Err

            If flgEditMode = True Then

                Try
                    Select Case Index
                        Case 0
                            refData = DirectCast(Me(Index).setValue, StageEventParam_DataBase)

                            ' An enum target swaps index 1 for an enum selector with a fresh
                            ' setVal. Any other target takes its mode from the item type and swaps
                            ' in a text editor seeded with the current Int or Dbl literal. Both
                            ' paths remove and re-add index 1, so the list keeps two items.
                            If TypeOf (refData.ReferenceDataItem.Value) Is StageData_EnumInt And flgInMode = False Then

                                lEditListItem.RemoveAt(1)

                                setVal = New SetVal_EnumItem
                                ChangeValType = ParamParts_Cast.ValMode.EnumVal

                                lEditListItem.Add(New EditEventItem("変更後の値", setVal, EditEventItem.ParamEditMode.EnumItemSelect, -1))
                                setVal.ParentDataItem = DirectCast(refData.ReferenceDataItem.Value, StageData_EnumInt)

                            Else
                                ChangeValType = ParamParts_Cast.GetDataTypeFromDataItem(refData.ReferenceDataItem.Value)
                                lEditListItem.RemoveAt(1)
                                If ChangeValType = ParamParts_Cast.ValMode.Int Then
                                    lEditListItem.Add(New EditEventItem("変更後の値", lValue_Int, EditEventItem.ParamEditMode.Text, -1))
                                Else
                                    lEditListItem.Add(New EditEventItem("変更後の値", lValue_Dbl, EditEventItem.ParamEditMode.Text, -1))
                                End If
                                setVal = Nothing
                            End If

                        Case 1
                            ' Int mode also writes the converted number back to the edit item, so
                            ' text such as 3.7 is stored and shown as 4.
                            If ChangeValType = ParamParts_Cast.ValMode.Int Then
                                lValue_Int = CInt(Me(Index).setValue)
                                Me(Index).setValue = CInt(Me(Index).setValue)
                            ElseIf ChangeValType = ParamParts_Cast.ValMode.EnumVal Then
                                setVal.IntValue = CInt(Me(Index).setValue)
                            Else
                                lValue_Dbl = CDbl(Me(Index).setValue)
                            End If
                    End Select

                    ret = AcceptInfo.OK
                Catch ex As Exception
                    ret = AcceptInfo.Err
                End Try
            End If
            Return ret
        End Function
        ''' <summary>
        ''' Nothing until a target is chosen or loaded; Invoke cancels in that case.
        ''' </summary>
        Public ReadOnly Property refItem As StageDatabaseItem
            Get
                Return refData.ReferenceDataItem
            End Get
        End Property
        Public ReadOnly Property ChangeValue_Int As Integer
            Get
                Return lValue_Int
            End Get
        End Property
        Public ReadOnly Property ChangeValue_Dbl As Double
            Get
                Return lValue_Dbl
            End Get
        End Property
        Public ReadOnly Property ChangeValue_EnumItem As SetVal_EnumItem
            Get
                Return setVal
            End Get
        End Property
        Public ReadOnly Property ChangeValueType As ParamParts_Cast.ValMode
            Get
                Return ChangeValType
            End Get
        End Property
    End Class

End Class
