''' <summary>
''' Refers to a map by its index in the project map list plus a string tag. It returns the listed
''' map only when the tags agree, and saves and loads the pair as "id,tag" text. The default tag
''' "[---]" turns the tag check off.
''' </summary>
Public Class Param_MapInfo
    Implements ICloneable
    Public Const TAGSTATE_NONE As String = "[---]"
    Private lMapID As Integer = -1
    Private lStringTag As String = TAGSTATE_NONE
    Public Property MapID As Integer
        Get
            Return lMapID
        End Get
        Set(value As Integer)
            lMapID = value
        End Set
    End Property
    Public Property StringTag As String
        Get
            Return lStringTag
        End Get
        Set(value As String)
            lStringTag = value
        End Set
    End Property
    Public Function GetMapInfo(param As EventParameter) As MapListItem
        Dim obj As MapListItem = param.RunProject.MapFileList(lMapID)
        If obj IsNot Nothing Then
            ' With tag "a1" and the listed map tagged "b2", the result is Nothing; with tag
            ' "[---]", any map at that index is returned.
            If obj.StringTag <> lStringTag And lStringTag <> TAGSTATE_NONE Then obj = Nothing
        End If
        Return obj
    End Function
    Public Function GetMapInfo(proj As Projects) As MapListItem
        Dim obj As MapListItem = proj.MapFileList(lMapID)
        If obj IsNot Nothing Then
            If obj.StringTag <> lStringTag And lStringTag <> TAGSTATE_NONE Then obj = Nothing
        End If
        Return obj
    End Function

    Public Sub InputLoadStr(str As String)
        Dim strb() As String = str.Split(",")
        If strb.Length = 1 Then
            lMapID = CInt(strb(0))
        ElseIf strb.Length > 1 Then
            lMapID = CInt(strb(0))
            ' Only the part of the tag before the first line break is kept, so "5,ab" followed by
            ' a newline and more text loads ID 5 and tag "ab".
            Dim strb2() As String = strb(1).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
            lStringTag = strb2(0)
        End If

    End Sub
    Public Function OutputSaveStr() As String
        Return lMapID & "," & lStringTag
    End Function

    Public Function Clone() As Param_MapInfo
        Return bClone()
    End Function

    Private Function bClone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
End Class
