' Identifies one hit-judgement rectangle by object ID, rectangle ID and an optional string tag,
' and records whether a condition uses every rectangle or only that one. CompareRect matches it
' against rectangles met at run time and GetRect looks it up in an object's own rectangle list.
' OutputSaveStr and InputLoadStr turn the settings into text and back. The hit-object condition
' parameters in this document each hold one in setRectInfo.
Option Strict On
Option Explicit On

Public Class Param_HitRectInfo
    Implements ICloneable


    Public Enum RectSelectMode
        All
        SelectRect
    End Enum


    ''' <summary>
    ''' Marks a tag that was never set. GetRect treats it as matching any tag, but CompareRect
    ''' compares it like any other text.
    ''' </summary>
    Private Const STRTAG_NONE As String = "[strtagnone]"
    Private Const V2TAG As String = "-v2"

    Public ObjID As Integer
    Public RectID As Integer

    Public StringTag As String = STRTAG_NONE


    Public UsingRectIs As RectSelectMode = RectSelectMode.All

    ''' <summary>
    ''' This is the strict test used at run time: the ID must match and the tags must be exactly
    ''' equal. A rectangle with ID 3 tagged "a" fails against a stored tag of "b", and also fails
    ''' against the unset marker.
    ''' </summary>
    Public Function CompareRect(rect As RectInfo) As Boolean
        Dim ret As Boolean = False


        If rect.ID = RectID Then
            ret = True
            If rect.StringTag <> StringTag Then ret = False
        End If


        Return ret
    End Function


    Public Function GetRect(putobj As MapPutObject) As RectInfo
        Dim ret As RectInfo = CType(putobj.lHitRects. _
                                    SearchIDItem(RectID), RectInfo)


        If ret IsNot Nothing Then
            ' The found rectangle is dropped only when both tags are real and differ. If either
            ' side holds the unset marker, a matching ID is enough.
            If ret.StringTag <> StringTag And _
                ret.StringTag <> STRTAG_NONE And _
                StringTag <> STRTAG_NONE _
                Then
                ret = Nothing
            End If
        End If

        Return ret
    End Function

    Public Function GetRect(obj As MapObjects) As RectInfo
        Dim ret As RectInfo = CType(obj.HitRects. _
                                    SearchIDItem(RectID), RectInfo)


        If ret IsNot Nothing Then
            If ret.StringTag <> StringTag And _
                ret.StringTag <> STRTAG_NONE And _
                StringTag <> STRTAG_NONE _
                Then
                ret = Nothing
            End If
        End If

        Return ret
    End Function

    Public Function OutputSaveStr() As String
        Dim ret As String = ""


        ret = V2TAG & "," &
              ObjID & "," &
              RectID & "," &
              CInt(UsingRectIs) & "," &
              StringTag


        Return ret
    End Function
    Public Sub InputLoadStr(setStr As String)

        Dim sr As New System.IO.StringReader(setStr)

        ' Text without the -v2 marker is the older three-line form (object ID, rectangle ID,
        ' mode), and StringTag keeps its current value. Otherwise the comma fields come in the
        ' order OutputSaveStr writes them, with field 0 being the marker.
        If setStr.IndexOf(V2TAG) = -1 Then
            ObjID = CInt(sr.ReadLine)
            RectID = CInt(sr.ReadLine)
            UsingRectIs = CType(CInt(sr.ReadLine), RectSelectMode)
        Else
            Dim getDatas() As String = _
                LoadCommaCmd.InputLoadStr(setStr, 5, 0)
            ObjID = CInt(getDatas(1))
            RectID = CInt(getDatas(2))
            UsingRectIs = CType(CInt(getDatas(3)), RectSelectMode)
            StringTag = CStr(getDatas(4))
        End If
    End Sub
    ''' <summary>
    ''' MemberwiseClone is enough because every field is a value type or a string.
    ''' </summary>
    Function DeepClone() As Param_HitRectInfo
        Return CType(Clone(), Param_HitRectInfo)
    End Function

    Private Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function
End Class
