''' <summary>
''' Stands for an integer that lives in another data item, reached through a
''' StageEventParam_DataBase reference, instead of holding its own value. Reads go through
''' GetDataFromReferenceItem, and writes push the number into the referenced StageData_Int after
''' checking that the reference still matches the tagged item. Failures are reported to
''' Projects.RunningProject when one exists, unless ThroughError is set for that check. Saved text
''' starts with a [v2] header carrying the ThroughError flag, and SetBase supplies the database the
''' reference uses.
''' </summary>
Public Class StageData_Reference_Int

    Inherits StageData_Int
    Implements IReferenceDataItem


    ''' <summary>
    ''' Only stored and returned through BaseLock; nothing else here reads it.
    ''' </summary>
    Dim lBaseLock As Boolean = False

    Dim lReferenceItem As New StageEventParam_DataBase(Nothing)
    ''' <summary>
    ''' When True, the tag and missing-item checks in Value and the failed write in its setter stay
    ''' silent instead of reporting to the running project.
    ''' </summary>
    Dim lThroughError As Boolean = False

    Private Const V2TAG As String = "[v2]"


    Private Const ITEM_NAME As String = "参照データアイテム（整数値）"

#Region "全般"
    Public Const VALUE_ID As Integer = 12

    Public Overrides ReadOnly Property SaveModeEnable() As Boolean
        Get
            Return False
        End Get
    End Property


#End Region

    Property ThroughError() As Boolean Implements IReferenceDataItem.ThroughError
        Get
            Return lThroughError
        End Get
        Set(ByVal value As Boolean)
            lThroughError = value
        End Set
    End Property

#Region "参照"
    Public Property ReferenceItem() As StageEventParam_DataBase Implements IReferenceDataItem.ReferenceItem
        Get
            Return lReferenceItem
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            lReferenceItem = value
        End Set
    End Property


#Region "データ値"


    Public Overrides Function DeepClone() As IDataValue
        Dim retObj As StageData_Reference_Int
        ' Starts from a member-wise copy, then gives the clone its own deep copy of the reference
        ' so the two can point at different items.
        retObj = MyBase.MemberwiseClone
        retObj.lReferenceItem = Me.lReferenceItem.DeepClone()
        retObj.lThroughError = Me.lThroughError

        Return retObj
    End Function
    Public Overrides Property ID() As Integer
        Get
            Return VALUE_ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    ''' <summary>
    ''' Converts through the reference's ToInteger; on any exception it yields 0 and reports to the
    ''' running project if there is one, regardless of ThroughError.
    ''' </summary>
    Private Function GetDataFromReferenceItem() As Integer
        Dim retVal As Integer

        Try
            retVal = lReferenceItem.ToInteger
        Catch ex As Exception
            retVal = 0
            If Projects.RunningProject IsNot Nothing Then
                Projects.RunningProject.SetError(New ErrBaseItem("参照エラー", "整数値参照データアイテムの参照先が" & vbCrLf & "見つかりません。", -1))
            End If
        End Try

        Return retVal
    End Function
    ''' <summary>
    ''' 数値を取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetData() As Object
        ' Skips the tag check done in Value, so it returns the raw reference result.
        Return GetDataFromReferenceItem()
    End Function

#End Region


    Public Overrides Function MakeInstance() As IDataValue
        Return New StageData_Reference_Int
    End Function


    ''' <summary>
    ''' 内部値をセットします
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetData(ByVal Value As Object)

        ' Value must be a StageEventParam_DataBase and becomes the reference as given.
        lReferenceItem = Value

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
    ''' Treats the reference as valid when the referenced item's tag equals the stored tag or either
    ''' tag is empty. For example, tags hp and hp, or hp and empty, pass, while hp and mp fail.
    ''' </summary>
    Private Function CheckReferenceItemCorrect() As Boolean
        Dim flgCorrect As Boolean = False

        If lReferenceItem.ReferenceDataItem.StringTag = lReferenceItem.DataItemStringTag Or lReferenceItem.ReferenceDataItem.StringTag = "" Or lReferenceItem.DataItemStringTag = "" Then
            flgCorrect = True
        End If

        Return flgCorrect

    End Function


    Public Overrides Property Value() As Integer
        Get
            Dim tmpValue As Integer

            ' The read happens before the checks, so a failed ToInteger reports its own error even
            ' when a later check also fails.
            tmpValue = GetDataFromReferenceItem()

            ' With an item present but mismatched tags the result is forced to 0; with no item at
            ' all an error may be reported, but the value read above is still returned.
            If Not lReferenceItem.ReferenceDataItem Is Nothing Then

                If Not CheckReferenceItemCorrect() Then
                    If Not lThroughError And Not Projects.RunningProject Is Nothing Then
                        Projects.RunningProject.SetError(New ErrBaseItem("参照エラー", "参照データアイテムの参照先が見つかりません。", -1))
                    End If
                    Return 0
                End If

            Else


                If Not lThroughError And Not Projects.RunningProject Is Nothing Then

                    Projects.RunningProject.SetError(New ErrBaseItem("参照エラー", "参照データアイテムの参照先が見つかりません。", -1))

                End If
            End If

            Return tmpValue
        End Get
        Set(ByVal value As Integer)
            ' The write goes through only when a database is selected, an item is present, the
            ' tags match, and that item's value is a StageData_Int or a derived type, whose own
            ' Value setter then applies; in every other case nothing changes and, unless
            ' ThroughError is set, an error is reported.
            Dim flg_setItem As Boolean = False

            If Not lReferenceItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then

                If lReferenceItem.ReferenceDataItem IsNot Nothing Then
                    If CheckReferenceItemCorrect() Then
                        Dim tmpData As StageData_Int
                        tmpData = TryCast(lReferenceItem.ReferenceDataItem.Value, StageData_Int)

                        If tmpData IsNot Nothing Then
                            tmpData.Value = value
                            flg_setItem = True

                        End If
                    End If
                End If
            End If

            If Not flg_setItem Then
                If Not lThroughError Then

                    If Projects.RunningProject IsNot Nothing Then
                        Projects.RunningProject.SetError(New ErrBaseItem("参照エラー", "参照データアイテムの参照先が見つかりません。", -1))

                    End If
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
        '処理内容
        'データ取り出し
        Dim sR As New System.IO.StringReader(str)

        Dim headerTag As String
        ' A first line of [v2] means the next line is the ThroughError flag and the rest belongs
        ' to the reference; otherwise the whole string, first line included, is reference data and
        ' ThroughError keeps its current value. CBool throws on an unreadable flag line, and
        ' nothing here catches it.
        headerTag = sR.ReadLine
        Dim tmpCnt As Integer
        If (headerTag = V2TAG) Then
            lThroughError = CBool(sR.ReadLine)
            Dim tmpStr As String = sR.ReadToEnd
            lReferenceItem.InputLoadStr(tmpStr, tmpCnt)
        Else
            Dim tmpStr As String = headerTag & vbCrLf & sR.ReadToEnd
            lReferenceItem.InputLoadStr(tmpStr, tmpCnt)
        End If

    End Sub

    Public Overrides Function OutputSaveStr() As String
        ' Always writes the [v2] form: header, flag, then the reference's own text, which is the
        ' layout InputLoadStr checks for first.
        Dim retStr As String = V2TAG & vbCrLf & lThroughError & vbCrLf & lReferenceItem.OutputSaveStr()
        Return retStr
    End Function

    Sub SetBase(ByVal Base As StageDatabase) Implements IReferenceDataItem.SetBase
        ' Sets the database that the reference item holds as its ReferenceBase.
        lReferenceItem.ReferenceBase = Base
    End Sub

    Property BaseLock() As Boolean Implements IReferenceDataItem.BaseLock
        Get
            Return lBaseLock
        End Get
        Set(ByVal value As Boolean)
            lBaseLock = value
        End Set
    End Property

    Public ReadOnly Property ThroughErrorSelectEnable() As Boolean Implements IReferenceDataItem.ThroughErrorSelectEnable
        Get
            Return True
        End Get
    End Property

#End Region

End Class
