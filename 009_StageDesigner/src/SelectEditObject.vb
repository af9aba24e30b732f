' Draws a selection frame around one MapPutObject on a DxDrawSet and, for freely sizable objects,
' eight resize handles as well. Mouse drags on those handles become changes to the object's
' position and size. The EditPutObject setter calls MakeSelectRect with the current zoom and
' redraws at once. SizeChangedChecker takes map coordinates and the button state on each mouse
' event, calls MakeSelectRect after every change, and remembers the dragged handle until the
' button is released. Dispose drops all references, after which Render and SizeChangedChecker do
' nothing.
Option Explicit On
Option Strict On

Imports RunEng
Imports System.Drawing
Imports DxLib

Partial Public Class SelectEditObject
    Implements IDisposable
    Private Const COLOR_SELECTOBJECT As Integer = -65536
    Private Const SIZE_CHANGEOBJ As Integer = 6
    Private lShowDevice As DxDrawSet
    Private lEditPutObject As MapPutObject
    ''' <summary>
    ''' SelectRect holds the 3x3 hit areas tested by SizeChangedChecker, indexed (column, row);
    ''' SelectPoints holds the handle polygons Render draws, and SelectRectLine items 0 to 3 are the
    ''' frame sides.
    ''' </summary>
    Private SelectPoints(3, 3) As DxVector.CHIP
    Private SelectRectLine(4) As DxVector.CHIP
    Private SelectRect(3, 3) As Rectangle
    Private flgInitialized As Boolean = False
    Private NowZoom As Decimal = 1D
    Private flgEdit As Boolean = False
    ''' <summary>
    ''' Holds the handle number 1 to 9 while a drag is in progress, and -1 otherwise.
    ''' </summary>
    Private flgSizeChangingNum As Integer = -1
    Private flgFirstClick As FirstClickTrig = FirstClickTrig.Ready
    Public Enum FirstClickTrig
        Ready
        Push
        EditOK
    End Enum
    Public Enum EditResult
        Changed
        None
    End Enum
    Public Sub New(ByVal setShowDev As DxDrawSet)
        lShowDevice = setShowDev
    End Sub

    ''' <summary>
    ''' Setting an object calls MakeSelectRect and Render so the frame appears immediately; setting
    ''' Nothing only clears the reference.
    ''' </summary>
    Public Property EditPutObject() As MapPutObject
        Get
            Return lEditPutObject
        End Get
        Set(ByVal Value As MapPutObject)
            lEditPutObject = Value
            If Value IsNot Nothing Then
                MakeSelectRect(NowZoom)
                Render()
            End If
        End Set
    End Property

    Public Property ShowDevice() As DxDrawSet
        Get
            Return lShowDevice
        End Get
        Set(ByVal Value As DxDrawSet)
            lShowDevice = Value
        End Set
    End Property

    ''' <summary>
    ''' Draws nothing until flgInitialized is set. Handles are drawn only for FreeSizeEnable
    ''' objects, skipping the centre cell (1,1), and then the four frame sides. Any drawing
    ''' exception clears flgInitialized, so later calls draw nothing until it is set again.
    ''' </summary>
    Public Sub Render()
        If lShowDevice Is Nothing Then
            Exit Sub
        End If
        If lEditPutObject Is Nothing Then
            Exit Sub
        End If
        Try
            If flgInitialized Then
                If lEditPutObject.ObjectInformation.FreeSizeEnable Then
                    Dim i As Integer
                    Dim j As Integer
                    For i = 0 To 2
                        For j = 0 To 2
                            If Not (i = 1 And j = 1) Then
                                lShowDevice.DxObj.RenderPolygone(SelectPoints(i, j))
                            End If
                        Next
                    Next
                End If
                Dim k As Integer
                For k = 0 To 3
                    lShowDevice.DxObj.RenderPolygone(SelectRectLine(k))
                Next
            End If
        Catch ex As Exception
            flgInitialized = False
        End Try
    End Sub

    Public Sub ResetEdit()
        flgEdit = False
    End Sub

    ''' <summary>
    ''' Returns Changed when this call moved or resized the object. Handle numbers are row*3 +
    ''' column + 1: 1 to 3 are the top row from left to right, 4 and 6 the middles of the sides, and
    ''' 7 to 9 the bottom row. The centre, 5, has no case and changes nothing, yet still reports
    ''' Changed.
    ''' </summary>
    Public Function SizeChangedChecker(ByVal MapPointX As Integer, ByVal MapPointY As Integer, ByVal PushedButton As EditPushedButton) As EditResult
        If lEditPutObject Is Nothing Then
            Return EditResult.None
        End If
        If lEditPutObject.ObjectInformation.FreeSizeEnable = False Then
            Return EditResult.None
        End If
        Dim result As EditResult = EditResult.None
        ' Static local, kept per instance between calls, holding the handle being edited.
        Static flgEditingNum As Integer = -1
        Dim i As Integer
        Dim j As Integer
        Dim wH As Integer
        Dim wW As Integer
        ' Button released during a drag: forget the handle and report no change.
        If flgSizeChangingNum > 0 And PushedButton = EditPushedButton.None Then
            flgSizeChangingNum = -1
            Return EditResult.None
        End If
        If PushedButton = EditPushedButton.MainButton Then
            For i = 0 To 2
                For j = 0 To 2
                    ' While a drag is active, the remembered handle is used without hit-testing,
                    ' so the pointer can leave the small handle area and keep resizing.
                    If flgSizeChangingNum > 0 Then
                        flgEdit = True
                        flgEditingNum = flgSizeChangingNum
                    Else
                        If SelectRect(i, j).X <= MapPointX And SelectRect(i, j).Right >= MapPointX _
                                And SelectRect(i, j).Y <= MapPointY And SelectRect(i, j).Bottom >= MapPointY Then
                            flgEdit = True
                            flgEditingNum = (j * 3) + (i + 1)
                        End If
                    End If
                    If flgEdit Then
                        wW = lEditPutObject.Width
                        wH = lEditPutObject.Height
                        ' Left and top handles move that edge to the pointer and grow the size by
                        ' the distance moved: with X=100 and Width=50, a pointer at 90 gives X 90
                        ' and width 60. Right and bottom handles keep X and Y and put the far edge
                        ' on the pointer: a pointer at 170 gives width 50 + (170 - 150) = 70.
                        Select Case flgEditingNum
                            Case 1
                                'マウスの移動分を足す
                                wW += (-(MapPointX - lEditPutObject.X))
                                If wW > 10 Then lEditPutObject.X = MapPointX
                                wH += (-(MapPointY - lEditPutObject.Y))
                                If wH > 10 Then lEditPutObject.Y = MapPointY
                            Case 2
                                wH += (-(MapPointY - lEditPutObject.Y))
                                If wH > 10 Then lEditPutObject.Y = MapPointY
                            Case 3
                                wH += (-(MapPointY - lEditPutObject.Y))
                                If wH > 10 Then lEditPutObject.Y = MapPointY
                                wW += (MapPointX - (lEditPutObject.X + lEditPutObject.Width))
                            Case 4
                                wW += (-(MapPointX - lEditPutObject.X))
                                If wW > 10 Then lEditPutObject.X = MapPointX
                            Case 6
                                wW += (MapPointX - (lEditPutObject.X + lEditPutObject.Width))
                            Case 7
                                wW += (-(MapPointX - lEditPutObject.X))
                                If wW > 10 Then lEditPutObject.X = MapPointX
                                wH += (MapPointY - (lEditPutObject.Y + lEditPutObject.Height))
                            Case 8
                                wH += (MapPointY - (lEditPutObject.Y + lEditPutObject.Height))
                            Case 9
                                wW += (MapPointX - (lEditPutObject.X + lEditPutObject.Width))
                                wH += (MapPointY - (lEditPutObject.Y + lEditPutObject.Height))
                        End Select
                        ' A new size is kept only when it exceeds 10. The position updates above
                        ' use the same test, so a left or top edge stops moving at the same point
                        ' where the size stops shrinking.
                        If wW > 10 Then
                            lEditPutObject.Width = wW
                        End If
                        If wH > 10 Then
                            lEditPutObject.Height = wH
                        End If
                        MakeSelectRect(NowZoom)
                        result = EditResult.Changed
                        If flgEdit Then
                            flgSizeChangingNum = flgEditingNum
                        End If
                        ' Exit For leaves only the row loop. Later columns repeat the update with
                        ' the same pointer, which adds nothing because the edge already sits on
                        ' it.
                        Exit For
                    End If
                Next
            Next
        End If
        ' With no change in this call, flgEdit is cleared so that it reflects only the current
        ' call.
        If result = EditResult.None Then
            flgEdit = False
        End If
        Return result
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only drops references; disposedValue makes later calls skip this block.
        If Not Me.disposedValue Then
            lShowDevice = Nothing
            lEditPutObject = Nothing
            SelectPoints = Nothing
            SelectRectLine = Nothing
            SelectRect = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
