''' <summary>
''' Holds two numeric amounts and a third, result database reference for an event parameter. Each
''' amount is a literal integer or double, or a reference to a stage database item, with a mode
''' telling which numeric type applies. In edit mode the constructor builds five edit rows at fixed
''' indexes: 0 result reference, 1 and 3 literals, 2 and 4 amount references. InputLoadStr pushes
''' loaded values into those rows, and ChangeEditValue reads edits back by the same indexes. The
''' ChangeValue properties return the runtime amount, taking the referenced item over the literal
''' when a reference is selected.
''' </summary>
<Serializable()> Public Class Param_IntDBValAddEvent : Inherits EventParameter

    ''' <summary>
    ''' Each amount has both an integer and a double slot. The matching ValueMode decides which slot
    ''' is saved and which one ChangeEditValue fills.
    ''' </summary>
    Protected lValue1_Int As Integer
    Protected lValue2_Int As Integer
    Protected lValue1_Dbl As Double
    Protected lValue2_Dbl As Double

    ''' <summary>
    ''' Modes default to Int, so text in the older layout without the [valmode] header loads as two
    ''' integers.
    ''' </summary>
    Private lValueMode1 As ParamParts_Cast.ValMode = ParamParts_Cast.ValMode.Int
    Private lValueMode2 As ParamParts_Cast.ValMode = ParamParts_Cast.ValMode.Int
    Private lValueModeAns As ParamParts_Cast.ValMode = ParamParts_Cast.ValMode.Int


    ''' <summary>
    ''' All three references are created with this instance as owner. DeepClone re-points the
    ''' copies' owner to the clone.
    ''' </summary>
    Friend refData As New StageEventParam_DataBase(Me)

    Friend lRefValDataBase1 As New StageEventParam_DataBase(Me)
    Friend lRefValDataBase2 As New StageEventParam_DataBase(Me)

    ''' <summary>
    ''' Header line that marks the newer save layout carrying the three value modes.
    ''' </summary>
    Private Const CMD_VALMODE As String = "[valmode]"

    ''' <summary>
    ''' Set only by the constructor. When False, no edit rows are added and InputLoadStr skips
    ''' refreshing them.
    ''' </summary>
    Private flgEditMode As Boolean

    ''' <summary>
    ''' MemberwiseClone alone would leave the clone sharing the three reference objects with this
    ''' instance, so each one is deep-cloned and given the clone as parent.
    ''' </summary>
    Public Overrides Function DeepClone() As EventParameter
        Dim ans As Param_IntDBValAddEvent = MemberwiseClone()
        ans.refData = refData.DeepClone
        ans.refData.ParentEventParameter = ans
        ans.lRefValDataBase1 = lRefValDataBase1.DeepClone
        ans.lRefValDataBase1.ParentEventParameter = ans
        ans.lRefValDataBase2 = lRefValDataBase2.DeepClone
        ans.lRefValDataBase2.ParentEventParameter = ans

        Return ans
    End Function

    ''' <summary>
    ''' On entering the event, the result reference and both amount references are all reset.
    ''' </summary>
    Public Overrides Sub OnIntoEvent()
        refData.Reset()
        lRefValDataBase1.Reset()
        lRefValDataBase2.Reset()
    End Sub

    Public Property ValueMode1 As ParamParts_Cast.ValMode
        Get
            Return lValueMode1
        End Get
        Set(ByVal value As ParamParts_Cast.ValMode)
            lValueMode1 = value
        End Set
    End Property
    Public Property ValueMode2 As ParamParts_Cast.ValMode
        Get
            Return lValueMode2
        End Get
        Set(ByVal value As ParamParts_Cast.ValMode)
            lValueMode2 = value
        End Set
    End Property

    Public Property ValueModeAns As ParamParts_Cast.ValMode
        Get
            Return lValueModeAns
        End Get
        Set(ByVal value As ParamParts_Cast.ValMode)
            lValueModeAns = value
        End Set
    End Property

    Public ReadOnly Property DataItem1 As StageDatabaseItem
        Get
            Return lRefValDataBase1.ReferenceDataItem
        End Get
    End Property
    Public ReadOnly Property DataItem2 As StageDatabaseItem
        Get
            Return lRefValDataBase2.ReferenceDataItem
        End Get
    End Property

    ''' <summary>
    ''' setValue1Text and setValue2Text address edit rows 1 and 3, the literal-amount rows. They
    ''' depend on those rows having been added by an edit-mode constructor.
    ''' </summary>
    Public Property setValue1Text As String
        Get
            Return lEditListItem(1).Name
        End Get
        Set(value As String)
            lEditListItem(1).Name = value
        End Set
    End Property
    Public Property setValue2Text As String
        Get
            Return lEditListItem(3).Name
        End Get
        Set(value As String)
            lEditListItem(3).Name = value
        End Set
    End Property

    ''' <summary>
    ''' The order of Add calls fixes the row indexes used everywhere else in the class. The literal
    ''' rows are seeded from the integer slots.
    ''' </summary>
    Public Sub New(ByVal setEditMode As Boolean)
        flgEditMode = setEditMode
        If flgEditMode = True Then
            MakeEditListItem()

            lEditListItem.Add(New EditEventItem("計算結果代入データアイテム", refData, EditEventItem.ParamEditMode.DataBase, -1))
            lEditListItem.Add(New EditEventItem("加算（減算）量①", lValue1_Int, EditEventItem.ParamEditMode.Text, -1))
            lEditListItem.Add(New EditEventItem("    （参照データアイテム）", lRefValDataBase1, EditEventItem.ParamEditMode.DataBase, -1))
            lEditListItem.Add(New EditEventItem("加算（減算）量②", lValue2_Int, EditEventItem.ParamEditMode.Text, -1))
            lEditListItem.Add(New EditEventItem("    （参照データアイテム）", lRefValDataBase2, EditEventItem.ParamEditMode.DataBase, -1))

            ' Only the three reference rows get the FILTER_VALUE filter.
            lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_VALUE
            lEditListItem(2).DataSelectFilter = EditEventItem.FILTER_VALUE
            lEditListItem(4).DataSelectFilter = EditEventItem.FILTER_VALUE
        End If
    End Sub

    ''' <summary>
    ''' Writes the header, the three mode codes, and each literal in its own mode, one per line. The
    ''' three reference strings follow last. For example, modes Int and Dbl with 5 and 1.5 put 5 and
    ''' then 1.5 after the mode lines.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim ans As String = ""

        ans &= CMD_VALMODE & vbCrLf
        ans &= CInt(lValueMode1) & vbCrLf
        ans &= CInt(lValueMode2) & vbCrLf
        ans &= CInt(lValueModeAns) & vbCrLf
        If lValueMode1 = ParamParts_Cast.ValMode.Int Then
            ans &= CStr(lValue1_Int) & vbCrLf
        Else
            ans &= CStr(lValue1_Dbl) & vbCrLf
        End If
        If lValueMode2 = ParamParts_Cast.ValMode.Int Then
            ans &= CStr(lValue2_Int) & vbCrLf
        Else
            ans &= CStr(lValue2_Dbl) & vbCrLf
        End If

        '結果代入変数
        ans &= refData.OutputSaveStr & vbCrLf

        '加算変数
        ans &= lRefValDataBase1.OutputSaveStr & vbCrLf
        ans &= lRefValDataBase2.OutputSaveStr

        Return ans
    End Function

    ''' <summary>
    ''' Reads either layout, chosen by whether the first line is the [valmode] header. Any exception
    ''' is caught and dropped, so bad text leaves whatever was read before the failure in place.
    ''' </summary>
    Public Overrides Sub InputLoadStr(Str As String)
        Dim sr As New IO.StringReader(Str)
        Try

            Dim tmpStr1 As String
            tmpStr1 = sr.ReadLine
            ' With the header, the three modes come first, and each literal is then parsed as
            ' Integer or Double according to its mode.
            If tmpStr1 = CMD_VALMODE Then
                lValueMode1 = CInt(sr.ReadLine)
                lValueMode2 = CInt(sr.ReadLine)
                lValueModeAns = CInt(sr.ReadLine)
                If lValueMode1 = ParamParts_Cast.ValMode.Int Then
                    lValue1_Int = CInt(sr.ReadLine)
                    If flgEditMode = True Then
                        lEditListItem(1).setValue = lValue1_Int
                    End If
                Else
                    lValue1_Dbl = CDbl(sr.ReadLine)
                    If flgEditMode = True Then
                        lEditListItem(1).setValue = lValue1_Dbl
                    End If
                End If
                If lValueMode2 = ParamParts_Cast.ValMode.Int Then
                    lValue2_Int = CInt(sr.ReadLine)
                    If flgEditMode = True Then
                        lEditListItem(3).setValue = lValue2_Int
                    End If
                Else
                    lValue2_Dbl = CDbl(sr.ReadLine)
                    If flgEditMode = True Then
                        lEditListItem(3).setValue = lValue2_Dbl
                    End If
                End If

            Else
                ' In the layout without a header, both amounts load as integers and the modes keep
                ' their current values.
                lValue1_Int = CInt(tmpStr1)
                lValue2_Int = CInt(sr.ReadLine)
                If flgEditMode = True Then
                    lEditListItem(1).setValue = lValue1_Int
                    lEditListItem(3).setValue = lValue2_Int
                End If
            End If

            ' All remaining text goes to each of the three references. Each reference is passed
            ' its own index, 0, 1 or 2, to pick its part.
            Dim [cstr] As String = sr.ReadToEnd
            refData.InputLoadStr([cstr], 0)
            lRefValDataBase1.InputLoadStr([cstr], 1)
            lRefValDataBase2.InputLoadStr([cstr], 2)


            If flgEditMode = True Then
                lEditListItem(0).setValue = refData
                lEditListItem(2).setValue = lRefValDataBase1
                lEditListItem(4).setValue = lRefValDataBase2
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies edit row Index back into the fields and recomputes the matching mode. A reference row
    ''' takes the mode from its item's value, and a literal row takes it from the entered text. Rows
    ''' 1 and 2 both write lValueMode1, and rows 3 and 4 both write lValueMode2, so the last edited
    ''' row decides the mode.
    ''' </summary>
    Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
        MyBase.ChangeEditValue(Index)

        Try

            Select Case Index
                Case 0
                    refData = CType(Me(Index).setValue, StageEventParam_DataBase)
                    lValueModeAns = ParamParts_Cast.GetDataTypeFromDataItem(refData.ReferenceDataItem.Value)
                Case 1
                    ' Only the slot for the detected mode is updated; the other slot keeps its old
                    ' value.
                    lValueMode1 = ParamParts_Cast.GetDataTypeFromVal(CStr(Me(Index).setValue))
                    If lValueMode1 = ParamParts_Cast.ValMode.Int Then
                        lValue1_Int = CInt(Me(Index).setValue)
                    Else
                        lValue1_Dbl = CDbl(Me(Index).setValue)
                    End If
                Case 2
                    lRefValDataBase1 = CType(Me(Index).setValue, StageEventParam_DataBase)
                    lValueMode1 = ParamParts_Cast.GetDataTypeFromDataItem(lRefValDataBase1.ReferenceDataItem.Value)
                Case 3
                    lValueMode2 = ParamParts_Cast.GetDataTypeFromVal(CStr(Me(Index).setValue))
                    If lValueMode2 = ParamParts_Cast.ValMode.Int Then
                        lValue2_Int = CInt(Me(Index).setValue)
                    Else
                        lValue2_Dbl = CDbl(Me(Index).setValue)
                    End If
                Case 4
                    lRefValDataBase2 = CType(Me(Index).setValue, StageEventParam_DataBase)
                    lValueMode2 = ParamParts_Cast.GetDataTypeFromDataItem(lRefValDataBase2.ReferenceDataItem.Value)
            End Select

            Return AcceptInfo.OK

        Catch ex As Exception
            Return AcceptInfo.Err
        End Try
    End Function

    Public ReadOnly Property refItem As StageDatabaseItem
        Get
            Return refData.ReferenceDataItem
        End Get
    End Property

    ''' <summary>
    ''' Returns the referenced item as an integer when UseDataBase is not None, otherwise the
    ''' integer literal. For a Dbl-mode literal this reads lValue1_Int, which a Dbl edit does not
    ''' update.
    ''' </summary>
    Public ReadOnly Property ChangeValue1ToInt As Integer
        Get
            If lRefValDataBase1.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                Return lValue1_Int
            Else
                Return lRefValDataBase1.ToInteger
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same choice as the integer form, but returns the double slot or the referenced item as a
    ''' double.
    ''' </summary>
    Public ReadOnly Property ChangeValue1ToDbl As Double
        Get
            If lRefValDataBase1.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                Return lValue1_Dbl
            Else
                Return lRefValDataBase1.ToDouble
            End If
        End Get
    End Property

    Public ReadOnly Property ChangeValue2ToInt As Integer
        Get
            If lRefValDataBase2.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                Return lValue2_Int
            Else
                Return lRefValDataBase2.ToInteger
            End If
        End Get
    End Property

    Public ReadOnly Property ChangeValue2ToDbl As Double
        Get
            If lRefValDataBase2.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                Return lValue2_Dbl
            Else
                Return lRefValDataBase2.ToDouble
            End If
        End Get
    End Property

End Class
