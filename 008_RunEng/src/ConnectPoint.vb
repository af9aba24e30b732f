' Keeps a list of named map points, each drawn as a small cross, and turns the list into
' line-based text and back. ConnectPointList gives each added point a new ID, draws every point
' through its own Render, and wraps each point's text between start and end marker lines, closing
' with a stop line. ConnectPoint holds position, color and selection; changing any of them raises
' a flag so the next Render rebuilds its two lines. Loading appends to the points already held.
Imports DxLibPack
Imports DxLibPack.DxLib
Public Class ConnectPointList
    Inherits ItemManageList(Of ConnectPoint)
    ''' <summary>
    ''' The loader tests only CMD_END and CMD_STOP; the line where CMD_START is written is read and
    ''' dropped without being compared.
    ''' </summary>
    Const CMD_START As String = "[connectpointstr]"
    Const CMD_END As String = "[connectpointend]"
    Const CMD_STOP As String = "[constp]"

    Public Overloads Sub Add(setPoint As ConnectPoint)
        setPoint.ID = SetID()
        MyBase.Add(setPoint)
    End Sub

    Public Overloads Sub Add(setName As String, setPointX As Integer, setPointY As Integer)
        Dim buf As New ConnectPoint
        buf.Name = setName
        buf.PointX = setPointX
        buf.PointY = setPointY
        buf.ID = SetID()

        MyBase.Add(buf)
    End Sub


    Public Sub Render(lShowDevice As DxDrawSet)
        For Each pt As ConnectPoint In Me
            pt.Render(lShowDevice)
        Next
    End Sub


    ''' <summary>
    ''' A missing file leaves the list unchanged.
    ''' </summary>
    Public Overloads Sub Load(ByVal FileName As String)
        If System.IO.File.Exists(FileName) = False Then Exit Sub

        Dim Buffer As String = ""
        Dim sr As New System.IO.StreamReader(FileName)
        Buffer = sr.ReadToEnd
        sr.Close()
        sr.Dispose()

        InputLoadStr(Buffer)
    End Sub

    Public Overloads Sub Save(ByVal FileName As String)
        Dim sw As New System.IO.StreamWriter(FileName)
        sw.Write(OutputSaveStr)
        sw.Close()
        sw.Dispose()
    End Sub



    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New System.IO.StringReader(setStr)
        Dim Buffer As String = ""
        ' Each pass reads one header line, then gathers body lines up to CMD_END; CMD_STOP or the
        ' end of the text as a header ends the load normally.
        While True
            Buffer = sr.ReadLine
            If Buffer Is Nothing OrElse Buffer = CMD_STOP Then Exit While

            Dim vLoad As String = ""
            While True
                Buffer = sr.ReadLine
                ' Text ending inside a body returns at once, so that point is not added while
                ' those read before it stay.
                If Buffer Is Nothing Then Exit Sub
                If Buffer = CMD_END Then Exit While
                vLoad &= Buffer & vbCrLf
            End While

            ' MyBase.Add keeps the ID read from the text instead of taking one from SetID, so two
            ' points may share an ID.
            Dim setPoint As New ConnectPoint
            setPoint.InputLoadStr(vLoad)
            '重複チェックは読み込み時にはしないこととします
            MyBase.Add(setPoint)

        End While
    End Sub

    Public Function OutputSaveStr() As String
        Dim rtnStr As String = ""

        For Each pt As ConnectPoint In Me
            '[str]行追加
            rtnStr &= CMD_START & vbCrLf
            'Bodyを格納する
            rtnStr &= pt.OutputSaveStr & vbCrLf
            '[end]行追加
            rtnStr &= CMD_END & vbCrLf
        Next

        rtnStr &= CMD_STOP

        Return rtnStr
    End Function

End Class

Public Class ConnectPoint
    Implements IManageListItem
    Private lPointX As Integer = 0
    Private lPointY As Integer = 0
    Private lID As Integer = 0
    Private lName As String = CStr(0)
    Private LineX As CHIP
    Private LineY As CHIP
    ''' <summary>
    ''' Starts True so a new point builds its cross on the first Render; Name and ID setters leave
    ''' it alone because they do not change the drawing.
    ''' </summary>
    Private flgDrawLineInitialize As Boolean = True
    Private lMarkColor As Integer = &HFFFF0000
    Private lSelMarkColor As Integer = &HFF00FF00
    Private lIsSelected As Boolean = False
    Private Const MARKSIZE_LEN As Integer = 8
    Private Const MARKSIZE_LINEW As Integer = 1

#Region "[PointProperty]"
    Property IsSelected As Boolean
        Get
            Return lIsSelected
        End Get
        Set(value As Boolean)
            lIsSelected = value
            flgDrawLineInitialize = True
        End Set
    End Property

    Public ReadOnly Property PointRectangle As Rectangle
        Get
            ' PointX 100 and PointY 50 give X 92, Y 42, width and height 16, the box the cross's
            ' arms span.
            Return New Rectangle With {.X = lPointX - MARKSIZE_LEN,
                                       .Y = lPointY - MARKSIZE_LEN,
                                       .Width = MARKSIZE_LEN * 2,
                                       .Height = MARKSIZE_LEN * 2}
        End Get
    End Property

    Public Property MarkColor As Integer
        Get
            Return lMarkColor
        End Get
        Set(value As Integer)
            lMarkColor = value
            flgDrawLineInitialize = True
        End Set
    End Property

    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(value As Integer)
            lID = value
        End Set
    End Property

    Property Name As String
        Get
            Return lName
        End Get
        Set(value As String)
            lName = value
        End Set
    End Property

    Property PointX As Integer
        Get
            Return lPointX
        End Get
        Set(value As Integer)
            lPointX = value
            flgDrawLineInitialize = True
        End Set
    End Property

    Property PointY As Integer
        Get
            Return lPointY
        End Get
        Set(value As Integer)
            lPointY = value
            flgDrawLineInitialize = True
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Reads name, ID, X, Y and mark color, one line each, in the order OutputSaveStr writes them;
    ''' a non-numeric line makes CInt throw. Fields are set directly, so the rebuild flag is not
    ''' raised.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New System.IO.StringReader(setStr)

        lName = sr.ReadLine
        lID = CInt(sr.ReadLine)

        lPointX = CInt(sr.ReadLine)
        lPointY = CInt(sr.ReadLine)

        lMarkColor = CInt(sr.ReadLine)
    End Sub

    Public Function OutputSaveStr() As String
        Dim rtnStr As String = ""

        rtnStr &= lName & vbCrLf
        rtnStr &= CStr(lID) & vbCrLf

        rtnStr &= CStr(lPointX) & vbCrLf
        rtnStr &= CStr(lPointY) & vbCrLf

        rtnStr &= CStr(lMarkColor)

        Return rtnStr
    End Function


#Region "CrossMarkでの描画について"
    Public Sub Render(lShowDevice As DxDrawSet)
        If flgDrawLineInitialize Then MakeLineObject(lShowDevice)

        lShowDevice.DxObj.RenderPolygone(LineX)
        lShowDevice.DxObj.RenderPolygone(LineY)

    End Sub
    ''' <summary>
    ''' A selected point uses lSelMarkColor instead of MarkColor. At (100, 50) the horizontal arm
    ''' runs from x 92 to 108 and the vertical from y 42 to 58.
    ''' </summary>
    Private Sub MakeLineObject(lShowDevice As DxDrawSet)
        Dim lColor As Integer

        If lIsSelected Then
            lColor = lSelMarkColor
        Else
            lColor = lMarkColor
        End If

        '横ライン
        lShowDevice.DxObj.AddLine(LineX, lPointX - MARKSIZE_LEN, lPointY, _
                                  lPointX + MARKSIZE_LEN, lPointY, MARKSIZE_LINEW, lColor)

        lShowDevice.DxObj.AddLine(LineY, lPointX, lPointY - MARKSIZE_LEN, _
                                  lPointX, lPointY + MARKSIZE_LEN, MARKSIZE_LINEW, lColor)
        flgDrawLineInitialize = False
    End Sub
#End Region
End Class
