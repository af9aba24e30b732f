''' <summary>
''' Holds a reference to one animation of a map object, as an integer ID plus an optional string
''' tag, and converts it to and from "ID,tag" text. GetAnimation looks the ID up in a MapObjects and
''' rejects a hit whose tag conflicts.
''' </summary>
Public Class Param_AnimationInfo

    Public Const TAGSTATE_NONE As String = "[---]"

    Private lAnimationID As Integer = -1
    Private lStringTag As String = TAGSTATE_NONE

#Region "Property"

    Public Property AnimationID As Integer
        Get
            Return lAnimationID
        End Get
        Set(ByVal value As Integer)
            lAnimationID = value
        End Set
    End Property
    Public Property StringTag As String
        Get
            Return lStringTag
        End Get
        Set(ByVal value As String)
            lStringTag = value
        End Set
    End Property

#End Region

    Public Sub ClearStringTag()
        lStringTag = TAGSTATE_NONE
    End Sub

    Public Function GetAnimation(ByVal obj As MapObjects) As ObjectAnimationInfo
        Dim ans As ObjectAnimationInfo
        ans = obj.Animations(lAnimationID)

        If ans IsNot Nothing Then
            ' The found animation is dropped only when all three conditions hold: the tags differ,
            ' this side's tag is not TAGSTATE_NONE, and the animation's tag is not "[strtagnone]".
            ' For example, tag "A" against an animation tagged "B" yields Nothing.
            If ans.StringTag <> lStringTag And lStringTag <> TAGSTATE_NONE And ans.StringTag <> "[strtagnone]" Then
                ans = Nothing
            End If
        End If

        Return ans
    End Function

    Public Sub InputLoadStr(ByVal str As String)
        Dim [cstr]() As String = str.Split(",")
        ' Text with no comma sets only the ID and leaves the previous tag in place.
        If [cstr].Length = 1 Then
            lAnimationID = CInt([cstr](0))
        ElseIf [cstr].Length > 1 Then
            lAnimationID = CInt([cstr](0))
            Dim scstr() As String = [cstr](1).Split(vbCr & vbCr & vbLf)
            lStringTag = scstr(0)
        End If
    End Sub

    Public Function OutputSaveStr() As String
        Return lAnimationID & "," & lStringTag
    End Function

End Class
