''' <summary>
''' Refers to a motion route of a map object by index plus a string tag and resolves it against that
''' object's routes. The pair is saved and loaded as "id,tag" text, and CreateNewStringTag gives
''' this reference a freshly generated tag.
''' </summary>
Public Class Param_Motion
    Implements ICloneable
    Public Const TAGSTATE_NONE As String = "[---]"
    Private lMotionID As Integer = -1
    Private lStringTag As String = TAGSTATE_NONE
    Public Property MotionID As Integer
        Get
            Return lMotionID
        End Get
        Set(value As Integer)
            lMotionID = value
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
    Public Sub CreateNewStringTag()
        lStringTag = CommonProc.CreateStrTag.CreateStringTag()
    End Sub

    Public Function GetMotion(obj As MapObjects) As RouteInformation
        Dim result As RouteInformation = obj.Routes(lMotionID)
        If result IsNot Nothing Then
            ' Unlike the map and object references, a route whose own motion tag is "[---]" is
            ' also accepted, so the check rejects only when both sides carry real tags that
            ' differ.
            If result.MotionIdentity.StringTag <> lStringTag And
                lStringTag <> TAGSTATE_NONE And result.MotionIdentity.StringTag <> TAGSTATE_NONE Then
                result = Nothing
            End If
        End If
        Return result
    End Function
    Public Sub InputLoadStr(str As String)
        Dim strb() As String = str.Split(",")
        If strb.Length = 1 Then
            lMotionID = CInt(strb(0))
        ElseIf strb.Length > 1 Then
            lMotionID = CInt(strb(0))
            Dim strb2() As String = strb(1).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
            lStringTag = strb2(0)
        End If

    End Sub
    Public Function OutputSaveStr() As String
        Return lMotionID & "," & lStringTag
    End Function
    ''' <summary>
    ''' Both fields are an Integer and an immutable String, so the memberwise copy shares no mutable
    ''' state with the original.
    ''' </summary>
    Public Function DeepClone() As Param_Motion
        Return CType(Clone(), Param_Motion)
    End Function

    Private Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
End Class
