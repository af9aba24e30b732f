''' <summary>
''' Refers to a map object by index into an object list plus a string tag and returns the object
''' only when the tags agree. The pair is saved and loaded as "id,tag" text, and the default tag
''' "[---]" accepts whatever object sits at the index.
''' </summary>
Public Class Param_ObjectInfo
    Implements ICloneable
    Public Const TAGSTATE_NONE As String = "[---]"
    Private lObjectID As Integer = -1
    Private lStringTag As String = TAGSTATE_NONE
    Public Property ObjectID As Integer
        Get
            Return lObjectID
        End Get
        Set(value As Integer)
            lObjectID = value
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
    Public Function GetObject(param As EventParameter) As MapObjects
        Dim obj As MapObjects
        ' Looks up the running project's object list; the GetObject(ObjectList) overload applies
        ' the same tag rule to a list supplied by the caller.
        obj = param.RunProject.ObjectFileList(lObjectID)
        If obj IsNot Nothing Then
            If obj.StringTag <> lStringTag And lStringTag <> TAGSTATE_NONE Then obj = Nothing
        End If
        Return obj
    End Function
    Public Function GetObject(lst As ObjectList) As MapObjects
        Dim obj As MapObjects
        obj = lst(lObjectID)
        If obj IsNot Nothing Then
            If obj.StringTag <> lStringTag And lStringTag <> TAGSTATE_NONE Then obj = Nothing
        End If
        Return obj
    End Function
        Public Sub InputLoadStr(str As String)
        Dim strb() As String = str.Split(",")
        If strb.Length = 1 Then
            ' Text with no comma, such as "7", sets only the ID and keeps the current tag.
            lObjectID = CInt(strb(0))
        ElseIf strb.Length > 1 Then
            ' CInt throws when the ID text is not numeric, so such text leaves the ID unchanged
            ' and propagates the exception.
            lObjectID = CInt(strb(0))
            Dim strb2() As String = strb(1).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
            lStringTag = strb2(0)
        End If

    End Sub
    Public Function OutputSaveStr() As String
        Return lObjectID & "," & lStringTag
    End Function

    Public Function Clone() As Param_ObjectInfo
        Return CType(MemberwiseClone(), Param_ObjectInfo)
    End Function

    Private Function bClone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function
End Class
