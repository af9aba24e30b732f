''' <summary>
''' Checks whether a file exists under the program's save folder and writes 1 or 0 into an integer
''' data item. Invoke joins Define.SaveFilePath, a backslash and the stored file name, calls
''' File.Exists and sets the StageData_Int of the bound item. Unlike the array events, Invoke does
''' not reset its reference; OnIntoEvent does that. The parameter class saves the file name as the
''' first line and the reference after it. Edit row 0 is the name, row 1 is a title and row 2 is the
''' target.
''' </summary>
Public Class StageEvent_CheckDataItemFileExist
    Implements IStageEvent

    Public Const Event_ID As Integer = 72
    Public Const Event_Name As String = "データベースファイルの存在を確認する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim e As Param_CheckFileDataItem = DirectCast(Param, Param_CheckFileDataItem)

        With e
            ' For example, a save folder of C:\Save and the name a.dat give C:\Save\a.dat; the
            ' name is always taken as relative to the save folder.
            Dim fileLocation As String = Define.SaveFilePath & "\" & .CheckFilePath
            ' File.Exists returns False rather than throwing for a missing file, an invalid path
            ' or a path it cannot access, so all of these store 0.
            If System.IO.File.Exists(fileLocation) = True Then
                ' The bound item must hold a StageData_Int; any other value type fails this cast,
                ' and with no Try the exception leaves Invoke.
                DirectCast(.ReferenceDataItem.Value, StageData_Int).Value = 1
            Else
                DirectCast(.ReferenceDataItem.Value, StageData_Int).Value = 0
            End If
        End With
        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The Try only covers a parameter of the wrong type; an unset file name just shows as
            ' empty inside the brackets.
            Try
                Dim e As Param_CheckFileDataItem = DirectCast(setParam, Param_CheckFileDataItem)
                Return "データベースファイルの存在を確認" & "(ファイル名：" & e.CheckFilePath & ")"
            Catch

            End Try
            Return "データベースファイルの存在を確認"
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
        Return New Param_CheckFileDataItem(setEditMode)
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' Index 0 gives the database category, and any other index gives the database file I/O
    ''' category; CategoryLength reports the two.
    ''' </summary>
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            If index = 0 Then
                Return EventEngine.CAT_DATABASE
            End If

            Return EventEngine.CAT_DATABASE_FILEIO
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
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



    ''' <summary>
    ''' Holds the file name to check and the reference to the item that receives 1 or 0.
    ''' </summary>
    <Serializable()>
    Public Class Param_CheckFileDataItem : Inherits EventParameter

        Protected Friend chkFilePath As String

        Friend lRefDataItem As StageEventParam_DataBase

        Private flgEditMode As Boolean    'エディットモードで実行されているかどうかのフラグ

        ''' <summary>
        ''' The name string is shared with the copy, while the reference is deep-cloned and
        ''' re-parented to the copy.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim n As Param_CheckFileDataItem = DirectCast(Me.MemberwiseClone, Param_CheckFileDataItem)
            n.lRefDataItem = lRefDataItem.DeepClone
            n.lRefDataItem.ParentEventParameter = n
            Return n
        End Function

        Public Overrides Sub OnIntoEvent()
            'イベント開始時に行う初期化内容をここに記述できます
            'エディットモード実行の時は実行されないので安定動作が期待されます

            lRefDataItem.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)
            MyBase.New

            ' Unlike the array events, the reference is created with this parameter as its parent.
            lRefDataItem = New StageEventParam_DataBase(Me)

            flgEditMode = setEditMode
            If flgEditMode = True Then
                MakeEditListItem()

                lEditListItem.Add(New EditEventItem("確認するファイル名", chkFilePath, EditEventItem.ParamEditMode.Text, -1))
                ' Row 1 is a title with no value, which is why InputLoadStr and ChangeEditValue
                ' skip index 1.
                lEditListItem.Add(New EditEventItem("結果代入先の指定（0:存在しない, 1:存在する）", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("結果代入データアイテム", lRefDataItem, EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem(2).DataSelectFilter = EditEventItem.FILTER_INTVAL
            End If
        End Sub

        ''' <summary>
        ''' The name comes first, then the reference text, with no trailing line break.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Ret As String = ""
            Ret = chkFilePath & vbCrLf & lRefDataItem.OutputSaveStr
            Return Ret
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim bufStr As String

            Dim sReader As New System.IO.StringReader(Str)

            ' At the end of the text ReadLine returns Nothing, so empty input leaves the name
            ' unset; this method has no Try, so an exception from the reference's load reaches the
            ' caller.
            chkFilePath = sReader.ReadLine

            bufStr = sReader.ReadToEnd
            lRefDataItem.InputLoadStr(bufStr, 0)

            If flgEditMode = True Then
                lEditListItem(0).setValue = chkFilePath
                lEditListItem(2).setValue = lRefDataItem
            End If
            sReader.Close()
            sReader.Dispose()
        End Sub

        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            ' Outside edit mode this returns Err; in edit mode a failed cast gives Err, and row 1
            ' or any other row returns OK without a change.
            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 0
                            chkFilePath = DirectCast(lEditListItem(0).setValue, String)
                        Case 2
                            lRefDataItem = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                    End Select
                    Return EventParameter.AcceptInfo.OK
                Catch
                    Return EventParameter.AcceptInfo.Err
                End Try
            Else
                Return EventParameter.AcceptInfo.Err
            End If
        End Function

        Public ReadOnly Property CheckFilePath As String
            Get
                Return chkFilePath
            End Get
        End Property

        Public Property ReferenceDataItem As StageDatabaseItem
            Get
                Return lRefDataItem.ReferenceDataItem
            End Get
            Set(value As StageDatabaseItem)

            End Set
        End Property

    End Class
End Class
