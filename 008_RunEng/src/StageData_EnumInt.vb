''' <summary>
''' Holds an integer parameter that is either picked from a list of named enumeration items or kept
''' as a raw integer when no item matches. StageData_EnumInt either keeps its own item list or, when
''' EnumListID is 1 or more, takes the list from the project's common enumeration lists through
''' UpdateCommonEnumList. InputLoadStr, SetData and MakeInstance all end by calling CreateIdMap on
''' whichever list is in place. StageDataEnumItem is the name, value and ID triple stored in those
''' lists, and EditItem_EnumInt pairs such a list with a selected ID.
''' </summary>
Public Class EditItem_EnumInt

    Public setEnumItem As New ItemManageList(Of StageDataEnumItem)
    Public setActiveDataItemID As Integer

End Class

<Serializable()> _
Public Class StageData_EnumInt
    Inherits StageData_Int

    ''' <summary>
    ''' Replaced as a whole by UpdateCommonEnumList, InputLoadStr and SetData, so a list obtained
    ''' earlier through EnumItem can end up detached from this object.
    ''' </summary>
    Dim lEnumItem As New ItemManageList(Of StageDataEnumItem)

    Public Const VALUE_ID As Integer = 19

    ''' <summary>
    ''' ID of the selected item in lEnumItem; Value uses it only while flgValMode is False.
    ''' </summary>
    Dim lDataItemID As Integer
    ''' <summary>
    ''' True means Value is the raw intValue because no item matched the last value set; False means
    ''' Value comes from the item under lDataItemID.
    ''' </summary>
    Dim flgValMode As Boolean = False
    Const CMD_REFENUMMODE As String = "[rs]"
    ''' <summary>
    ''' Values of 1 or more select a common list; the default -1, or any value below 1, means the
    ''' items are stored in this object.
    ''' </summary>
    Dim lEnumID As Integer = -1

    ''' <summary>
    ''' Builds a fresh instance and copies each item with Clone, so editing the clone's items leaves
    ''' this object's items untouched.
    ''' </summary>
    Public Overrides Function DeepClone() As IDataValue
        Dim retObj As New StageData_EnumInt
        With retObj
            .lDataItemID = Me.lDataItemID
            .flgValMode = Me.flgValMode
            .intValue = Me.intValue
            .lEnumID = Me.lEnumID

            If (Me.lEnumItem IsNot Nothing) Then
                For I = 0 To Me.lEnumItem.Count - 1
                    .lEnumItem.add(Me.lEnumItem.Item(I).Clone())
                Next
            End If
        End With
        Return retObj
    End Function

    ReadOnly Property ValueModeIs() As Boolean
        Get
            Return flgValMode

        End Get
    End Property
    Property EnumListID() As Integer
        Get
            Return lEnumID
        End Get
        Set(ByVal value As Integer)
            lEnumID = value

            ' Reloads the item list at once, so setting an ID of 1 or more replaces any local
            ' items.
            UpdateCommonEnumList()
        End Set
    End Property

    Property DataItemID() As Integer
        Get
            Return lDataItemID
        End Get
        Set(ByVal value As Integer)
            lDataItemID = value
        End Set
    End Property


    Public Property EnumItem() As ItemManageList(Of StageDataEnumItem)
        Get
            Return lEnumItem
        End Get
        Set(ByVal value As ItemManageList(Of StageDataEnumItem))
            lEnumItem = value

        End Set
    End Property
    ''' <summary>
    ''' Reads the layout written by OutputSaveStr: the mode flag, then intValue or lDataItemID, then
    ''' either [rs] and a common list ID or an item count followed by Name, Value and ID lines per
    ''' item. For example False, 2, 2, A, 0, 1, B, 5, 2 stores lDataItemID 2 and a local list of A
    ''' (value 0, ID 1) and B (value 5, ID 2).
    ''' </summary>
    Public Overrides Sub InputLoadStr(ByVal str As String)
        Dim sR As New System.IO.StringReader(str)
        Dim tmpCmd As String
        Try

            ' The line is converted to Boolean implicitly; a failure on this or any later line is
            ' swallowed by the empty Catch, which keeps the fields read so far and skips
            ' CreateIdMap.
            flgValMode = sR.ReadLine()

            If flgValMode Then
                intValue = sR.ReadLine
            Else
                lDataItemID = sR.ReadLine()
            End If

            tmpCmd = sR.ReadLine

            If tmpCmd = CMD_REFENUMMODE Then
                lEnumID = sR.ReadLine

                UpdateCommonEnumList()

            Else
                ' A new list is made here, so a list taken earlier from a common enumeration is
                ' not altered; a non-numeric count line makes CInt throw and ends the load in the
                ' Catch.
                lEnumItem = New ItemManageList(Of StageDataEnumItem)
                '列挙メンバーの読み込み

                Dim tmpCnt As Integer = CInt(tmpCmd)

                lEnumItem.Clear()

                For I = 0 To tmpCnt - 1
                    Dim newItem As New StageDataEnumItem
                    newItem.Name = sR.ReadLine

                    newItem.Value = sR.ReadLine

                    newItem.ID = sR.ReadLine()

                    lEnumItem.Add(newItem)
                Next



            End If

            ' Reached only when every line converted without error.
            Me.CreateIdMap()

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Calls the list's CreateMapId and then MakeIDStateMap; InputLoadStr, SetData and MakeInstance
    ''' each call this after changing the list.
    ''' </summary>
    Sub CreateIdMap()
        lEnumItem.CreateMapId()
        lEnumItem.MakeIDStateMap()

    End Sub

    ''' <summary>
    ''' Returns False only when a common list ID of 1 or more is set and Projects.StageEnumList has
    ''' no entry for it; a local list always gives True.
    ''' </summary>
    Function CheckCommonEnumExist() As Boolean
        CheckCommonEnumExist = True
        If Me.lEnumID >= 1 Then
            If Projects.StageEnumList(Me.lEnumID) Is Nothing Then
                CheckCommonEnumExist = False
            End If
        End If
    End Function

    ''' <summary>
    ''' For an ID below 1 nothing changes. If the common entry exists its Item list becomes
    ''' lEnumItem; otherwise a one-item list holding a placeholder item, value 0, named as a
    ''' reference error, is built and DataItemID is set to that item's ID.
    ''' </summary>
    Sub UpdateCommonEnumList()
        If Me.lEnumID >= 1 Then
            Dim tgtEnumItem As EnumListItem
            tgtEnumItem = Projects.StageEnumList(Me.lEnumID)
            If tgtEnumItem IsNot Nothing Then
                lEnumItem = tgtEnumItem.Item
            Else
                lEnumItem = New ItemManageList(Of StageDataEnumItem)
                Dim setEnumItem = New StageDataEnumItem
                setEnumItem.Value = 0
                setEnumItem.Name = "*共通定数リスト参照エラー"


                setEnumItem.ID = lEnumItem.SetID()
                lEnumItem.Add(setEnumItem)
                DataItemID = setEnumItem.ID
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a new value whose local list has a single item named null with value 0 and an ID
    ''' from the list's SetID, with CreateIdMap already run; flgValMode stays False.
    ''' </summary>
    Public Overrides Function MakeInstance() As IDataValue
        Dim retItem As New StageData_EnumInt
        Dim setEnumItem = New StageDataEnumItem
        setEnumItem.Value = 0
        setEnumItem.Name = "null"

        setEnumItem.ID = retItem.EnumItem.SetID
        retItem.EnumItem.Add(setEnumItem)
        retItem.CreateIdMap()
        Return retItem

    End Function

    ''' <summary>
    ''' With EnumListID of 1 or more only [rs] and the ID are written, so the items themselves are
    ''' not saved; for example mode False, item ID 3 and common list 4 give False, 3, [rs], 4 on
    ''' separate lines.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim outStr As String = ""

        outStr &= flgValMode & vbCrLf

        If flgValMode Then
            outStr &= intValue & vbCrLf
        Else
            outStr &= lDataItemID & vbCrLf
        End If


        If lEnumID >= 1 Then
            outStr &= CMD_REFENUMMODE & vbCrLf
            outStr &= lEnumID & vbCrLf
        Else
            outStr &= lEnumItem.Count & vbCrLf

            For I = 0 To lEnumItem.Count - 1
                outStr &= lEnumItem.Item(I).Name & vbCrLf
                outStr &= lEnumItem.Item(I).Value & vbCrLf
                outStr &= lEnumItem.Item(I).ID & vbCrLf
            Next
        End If


        Return outStr
    End Function

    ''' <summary>
    ''' Value must be a StageData_EnumInt, since it is converted to one. The source's list object is
    ''' assigned directly rather than rebuilt, and a source lDataItemID of -1 keeps this object's
    ''' current selection.
    ''' </summary>
    Public Overrides Sub SetData(ByVal Value As Object)
        Dim tgtStageData As StageData_EnumInt = Value

        lEnumID = tgtStageData.lEnumID
        lEnumItem = tgtStageData.lEnumItem
        flgValMode = tgtStageData.flgValMode
        intValue = tgtStageData.intValue
        If tgtStageData.lDataItemID <> -1 Then
            lDataItemID = tgtStageData.lDataItemID
        End If
        Me.CreateIdMap()
    End Sub

    Public Overrides Property Value() As Integer
        Get
            ' In value mode the raw intValue is returned; otherwise the item found under
            ' lDataItemID gives the value, and 0 is returned when no such item exists.
            If flgValMode Then
                Return intValue
            Else
                If lEnumItem(lDataItemID) Is Nothing Then
                    Return 0
                Else
                    Return lEnumItem(lDataItemID).Value
                End If
            End If
        End Get
        Set(ByVal value As Integer)
            ' Stores the raw value first, then scans every item; a match switches to item mode
            ' with that item's ID, and when several items share the value the last one wins. With
            ' items valued 0 and 5, setting 5 selects the second, while setting 7 turns value mode
            ' on with intValue 7.
            MyBase.Value = value
            Dim tgtValMode As Boolean = True
            Dim chkItm As StageDataEnumItem

            For Each chkItm In lEnumItem
                If chkItm.Value = value Then
                    tgtValMode = False
                    lDataItemID = chkItm.ID
                End If
            Next

            flgValMode = tgtValMode

        End Set
    End Property
    Public Overrides ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode
        Get
            Return EventParameter.EditEventItem.ParamEditMode.EnumItemSelect
        End Get
    End Property


    Public Overrides Function GetData() As Object
        Return MyBase.GetData()
    End Function

    Public Overrides Function ToString() As String
        ' Shows only the raw intValue, even when Value would come from an item.
        Return "整数値：" & intValue
    End Function
    Public Overrides Property ID() As Integer
        Get
            Return VALUE_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "整数列挙値"
        End Get
    End Property

End Class

Public Class StageDataEnumItem
    Implements IManageListItem
    Implements ICloneable

    Dim lName As String
    Dim lValue As Integer


    Dim lID As Integer

    Property Name() As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property
    Property Value() As Integer
        Get
            Return lValue
        End Get
        Set(ByVal value As Integer)
            lValue = value
        End Set
    End Property

    Property ID() As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property

    Function Clone() As StageDataEnumItem
        Return bClone()
    End Function

    Public Function bClone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()

    End Function
End Class
