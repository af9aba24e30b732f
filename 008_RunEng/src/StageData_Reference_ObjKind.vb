''' <summary>
''' Integer data value that reads and writes through a StageEventParam_DataBase reference to another
''' database item instead of holding its own number. Value checks that the referenced item exists
''' and that its string tag agrees with the stored tag. On failure the getter returns -1, and both
''' getter and setter report an error to RunningProject unless ThroughError is set. Saved text
''' starts with "[v2]" and the ThroughError flag, and loading also accepts older text without that
''' tag.
''' </summary>
Public Class StageData_Reference_ObjKind
    Inherits StageData_Int
    Implements IReferenceDataItem
    ''' <summary>
    ''' When True, reference failures in Value are not reported to RunningProject.
    ''' </summary>
    Private lThroughError As Boolean = False
    Private Const V2TAG As String = "[v2]"
    Private lReferenceItem As New StageEventParam_DataBase(Nothing)
    ''' <summary>
    ''' Fixed ID returned by the ID property; its setter discards assignments.
    ''' </summary>
    Public Const VALUE_ID As Integer = 18
    Private Const ITEM_NAME As String = "参照データアイテム（オブジェクト種別）"

    ''' <summary>
    ''' エラーチェック時に参照データアイテムにエラーが発生していても、スルーして実行可能。初期値：False
    ''' </summary>
    Public ReadOnly Property ThroughErrorSelectEnable() As Boolean Implements IReferenceDataItem.ThroughErrorSelectEnable
        Get
            ' Always False, whatever ThroughError holds.
            Return False
        End Get
    End Property
    ''' <summary>
    ''' エラーチェック時に参照データアイテムにエラーが発生していても、スルーして実行可能 Trueの場合、
    ''' </summary>
    Public Property ThroughError() As Boolean Implements IReferenceDataItem.ThroughError
        Get
            Return lThroughError
        End Get
        Set(ByVal value As Boolean)
            lThroughError = value
        End Set
    End Property
    Public Overrides ReadOnly Property SaveModeEnable() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Property ReferenceItem() As StageEventParam_DataBase Implements IReferenceDataItem.ReferenceItem
        Get
            Return lReferenceItem
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            lReferenceItem = value
        End Set
    End Property

    Public Overrides Function DeepClone() As IDataValue
        ' MemberwiseClone is shallow, so the clone is given its own copy of lReferenceItem.
        Dim clone As StageData_Reference_ObjKind = DirectCast(Me.MemberwiseClone, StageData_Reference_ObjKind)
        If lReferenceItem IsNot Nothing Then clone.lReferenceItem = lReferenceItem.DeepClone()
        Return clone
    End Function
    Public Overrides Property ID() As Integer
        Get
            Return VALUE_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Private Function GetDataFromReferenceItem() As Integer
        Try
            ' Any exception from ToInteger yields 0.
            Return lReferenceItem.ToInteger
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Overrides Function GetData() As Object
        ' Returns the referenced integer without the tag check or error reporting that Value
        ' performs.
        Return GetDataFromReferenceItem()
    End Function

    Public Overrides Function MakeInstance() As IDataValue
        Return New StageData_Reference_ObjKind
    End Function
    Public Overrides Sub SetData(ByVal Value As Object)
        ' DirectCast throws if Value is not a StageEventParam_DataBase, and the object is stored
        ' as given, so it stays shared with the caller.
        Dim setRef As StageEventParam_DataBase = DirectCast(Value, StageEventParam_DataBase)
        lReferenceItem = setRef
    End Sub
    Public Overrides ReadOnly Property DataReferenceIs() As StageDatabaseItem.DataRef
        Get
            Return StageDatabaseItem.DataRef.RefItem
        End Get
    End Property

    Public Overrides Function ThisType() As System.Type
        Return Me.GetType
    End Function
    ''' <summary>
    ''' Counts as correct when the two tags match or either tag is empty. A missing ReferenceDataItem
    ''' counts as incorrect.
    ''' </summary>
    Private Function CheckReferenceItemCorrect() As Boolean
        Dim CheckReference As Boolean = False
        If lReferenceItem.ReferenceDataItem Is Nothing Then
            Return False
        End If
        ' Example: tags "hp" and "hp" pass, "hp" and "" pass, "hp" and "mp" fail.
        If lReferenceItem.ReferenceDataItem.StringTag = lReferenceItem.DataItemStringTag _
            Or lReferenceItem.ReferenceDataItem.StringTag = "" Or lReferenceItem.DataItemStringTag = "" Then
            CheckReference = True
        End If
        Return CheckReference
    End Function
    Public Overrides Property Value() As Integer
        Get
            ' -1 is returned whether or not the error is reported, so callers see -1 even when
            ' ThroughError hides the error.
            If CheckReferenceItemCorrect() = False Then
                If lThroughError = False Then
                    RunningProject.SetError(New ErrBaseItem("参照エラー", "参照データアイテムの参照先が見つかりません。", -1, ""))
                End If
                Return -1
            End If
            Return GetDataFromReferenceItem()
        End Get
        Set(ByVal value As Integer)
            If CheckReferenceItemCorrect() = True Then
                ' The referenced item's Value must be a StageData_Int, or CType throws.
                CType(lReferenceItem.ReferenceDataItem.Value, StageData_Int).Value = value
            Else
                ' On failure the assigned value is dropped; nothing is kept locally.
                If lThroughError = False Then
                    RunningProject.SetError(New ErrBaseItem("参照エラー", "参照データアイテムの参照先が見つかりません。", -1, ""))
                End If
            End If
        End Set
    End Property
    Public Overrides ReadOnly Property Name() As String
        Get
            Return ITEM_NAME
        End Get
    End Property

    Public Overrides Sub InputLoadStr(ByVal str As String)
        Dim setR As New IO.StringReader(str)
        Dim firstTag As String = setR.ReadLine
        ' Exact comparison; any other first line, including Nothing for empty text, is treated as
        ' version 1.
        If firstTag = V2TAG Then
            'Version2で保存
            lThroughError = CType(setR.ReadLine, Boolean)
            ' After the tag and flag lines, the rest of the text is the reference data.
            Dim inputStr As String = setR.ReadToEnd
            lReferenceItem.InputLoadStr(inputStr, 0)
        Else
            'Version1なので切り替え、先頭行のFirstTagも新しい文字列に加える
            Dim inputStr As String = firstTag & vbCrLf & setR.ReadToEnd
            ' 0 is passed as the second argument in both branches.
            lReferenceItem.InputLoadStr(inputStr, 0)
        End If
    End Sub

    ''' <summary>
    ''' Always writes version 2, so text loaded in the older form is upgraded on its next save.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String

        'バージョン2
        Dim setStr As String = V2TAG & vbCrLf
        ' Concatenating a Boolean writes "True" or "False", which InputLoadStr converts back.
        setStr &= lThroughError & vbCrLf
        setStr &= lReferenceItem.OutputSaveStr

        Return setStr
    End Function
    Public Sub SetBase(ByVal Base As StageDatabase) Implements IReferenceDataItem.SetBase
        ' Points the reference at the database it should look items up in.
        lReferenceItem.ReferenceBase = Base
    End Sub

    ''' <summary>
    ''' Getter and setter are empty, so reads give False and writes are ignored.
    ''' </summary>
    Public Property BaseLock() As Boolean Implements IReferenceDataItem.BaseLock
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
End Class
