''' <summary>
''' Holds one map group ID, saved as a "[smapg]" marker line followed by the ID. GroupData returns
''' the project's MapGroups entry at that ID.
''' </summary>
Public Class Param_MapGroup

    Private lGroupId As Integer

    Private Const CMD_START As String = "[smapg]"    'エラーチェック用コメントアウト／コマンド
    Private Const CNT_INPUT As Integer = 200

    Public Property GroupId As Integer
        Get
            Return lGroupId
        End Get
        Set(value As Integer)
            lGroupId = value
        End Set
    End Property

    Public Function OutputSaveStr() As String

        Dim ans As String

        ans = CMD_START & vbCrLf
        ans &= lGroupId
        Return ans

    End Function
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New IO.StringReader(setStr)

        Dim tmpi As Integer = 0
        ' Gives up after 200 lines without the marker and leaves lGroupId unchanged. Shorter text
        ' without the marker also ends this way, because ReadLine keeps returning Nothing, which
        ' never equals the marker.
        Do
            If sr.ReadLine = CMD_START Then
                Exit Do
            End If
            tmpi += 1
            If tmpi = CNT_INPUT Then Exit Sub
        Loop
        lGroupId = CInt(sr.ReadLine)
    End Sub

    Public Function GroupData(ByVal setProj As Projects) As MapGroupDataItem
        Return setProj.MapGroups(lGroupId)
    End Function

End Class
