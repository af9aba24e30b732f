''' <summary>
''' Sets one alpha value on every object of the current map. The nested parameter keeps a literal
''' alpha plus a database reference; Alpha picks the literal when no database is selected and
''' otherwise the database's integer, and Invoke reads it at run time and hands it to the map's
''' SetAlphaForAll. Save writes the literal on the first line and the database's own text after it,
''' and load reads them back in that order. Edit items sit at index 0 for the alpha and index 1 for
''' the database, matching the cases in ChangeEditValue.
''' </summary>
<Serializable()> _
Public Class StageEvent_MapAlphaChange
    Implements IStageEvent

    <Serializable()> _
    Public Class Param_MapAlphaChangeEvent
        Inherits EventParameter

        ''' <summary>
        ''' Used only when the database reference is not in use; nothing in this class limits it to
        ''' the 0 to 255 range named in its label.
        ''' </summary>
        Protected lAlpha As Integer

        Protected Friend lBufferTime As Integer = 0

        Friend lRefDataBase As StageEventParam_DataBase

        Dim flgEditMode As Boolean

        ''' <summary>
        ''' The database reference is cloned and re-parented to the copy, so later edits or resets
        ''' on the copy do not reach the source's reference.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim demoCopy As Param_MapAlphaChangeEvent
            demoCopy = CType(MemberwiseClone(), _
             Param_MapAlphaChangeEvent)
            demoCopy.lRefDataBase = lRefDataBase.DeepClone
            demoCopy.lRefDataBase.ParentEventParameter = demoCopy
            Return demoCopy
            'ふかいコピー終了
        End Function
        ''' <summary>
        ''' Only the database reference is reset here; the literal alpha keeps whatever was set or
        ''' loaded.
        ''' </summary>
        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub

        Public Sub New(ByVal setEditMode As Boolean)
            ' Created before the edit items because item 1 wraps this very object; it is given Me
            ' so its parent is this parameter.
            lRefDataBase = New StageEventParam_DataBase(Me)
            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()

                lEditListItem.Add(New EditEventItem("アルファ値(0～255)", lAlpha, EditEventItem.ParamEditMode.Text))

                lEditListItem.Add(New EditEventItem("    （使用する参照データベース）", lRefDataBase, EditEventItem.ParamEditMode.DataBase))
                ' Narrows what the database picker offers for this item to the filter named by
                ' EditEventItem.FILTER_VALUE.
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
        End Sub

        Public Overrides Function OutputSaveStr() As String

            Dim str As String = ""

            ' For alpha 128 the text starts "128" and a line break, followed by whatever the
            ' database reference writes.
            str &= CStr(lAlpha) & vbCrLf & _
                lRefDataBase.OutputSaveStr()

            Return str
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As New IO.StringReader(Str)
            Try
                ' A non-numeric first line throws here; the catch then leaves the database
                ' reference unloaded and the edit items unchanged.
                lAlpha = CType(sr.ReadLine, Integer)

                Dim lstr As String = sr.ReadToEnd

                lRefDataBase.InputLoadStr(lstr)

                If flgEditMode Then
                    lEditListItem(0).setValue = lAlpha
                    lEditListItem(1).setValue = lRefDataBase

                End If

            Catch ex As Exception

            End Try

        End Sub
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim ReturnType As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        Case 0
                            lAlpha = CType(Me(Index).setValue, Integer)
                        Case 1
                            ' Replaces the reference object outright rather than copying into the
                            ' existing one.
                            lRefDataBase = CType(Me(Index).setValue, StageEventParam_DataBase)
                    End Select
                    ReturnType = AcceptInfo.OK
                Catch ex As Exception
                    ReturnType = AcceptInfo.Err
                End Try
            End If

            Return ReturnType
        End Function

        ''' <summary>
        ''' Evaluated on every read, so Invoke uses whatever the database holds at the moment the
        ''' event runs.
        ''' </summary>
        ReadOnly Property Alpha() As Integer
            Get
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lAlpha
                Else
                    Return lRefDataBase.ToInteger
                End If
            End Get
        End Property
    End Class


    Public Const Event_ID As Integer = 21
    Public Const Event_Name As String = "マップ上のアルファ値を設定する"

    ''' <summary>
    ''' The cast requires the parameter type built by CreateParamObject; any other type throws.
    ''' </summary>
    Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim TargetParam As StageEvent_MapAlphaChange.Param_MapAlphaChangeEvent = _
            CType(Param, StageEvent_MapAlphaChange.Param_MapAlphaChangeEvent)

        Dim demoObjects As Maps = TargetParam.Map

        demoObjects.SetAlphaForAll(TargetParam.Alpha)

        Return IStageEvent.RunInfo.Done
    End Function

    ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property

    ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim demoParam As New Param_MapAlphaChangeEvent(setEditMode)

        Return demoParam
    End Function

    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The class has no instance fields, so sharing one instance behaves the same as a copy.
        Return Me
    End Function

    ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command

        End Get
    End Property

    ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return 6
        End Get
    End Property

    ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

End Class
