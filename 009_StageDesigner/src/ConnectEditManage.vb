' Turns mouse input on a map into connect-point edits (hit-testing, dragging and placing points)
' and also offers delete, rename and recolour operations. Every edit is recorded in the shared
' ManageUndoRedo as a pair of parameter lists tied to undo_ handlers. Those handlers later replay
' the change on the same objects and report it through the two events. EditInvoke must be called
' with MainButton on press, again while dragging, and with None on release, because its drag state
' lives in Static locals that only a None call resets.
Option Strict On

Imports System.Linq


Public Class ConnectEditManage
    Implements IDisposable

    ''' <summary>
    ''' Map whose ConnectPoints collection all edits target; swapping it through EditMap leaves
    ''' earlier history entries holding references to the old map's list and points.
    ''' </summary>
    Private lEditMap As RunEng.Maps
    ''' <summary>履歴管理クラス</summary>
    Public HistoryList As ManageUndoRedo

    Private Const MSG_NEWPOINT As String = "新規接続点"

    ''' <summary>
    ''' Changed has the value zero, so it is also what EditInvoke returns when no branch assigns
    ''' retStatus, as on drag calls or SubButton calls.
    ''' </summary>
    Public Enum EditStatus As Integer
        Changed = 0
        None = 1
    End Enum
    Public Enum NowEdit As Integer
        Move = 0
        Put = 1
        None = 2
    End Enum

    Public Enum PushedButton As Integer
        MainButton = 0
        SubButton = 1
        None = 2
    End Enum

    Public Event ChangeConnectPointStatus(ByVal sender As Object, ByVal e As EventArgs)

    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Sub New(ByVal setEditMap As RunEng.Maps, ByVal setHistory As ManageUndoRedo)
        lEditMap = setEditMap
        HistoryList = setHistory
    End Sub

    Public Property EditMap As RunEng.Maps
        Get
            Return lEditMap
        End Get
        Set(value As RunEng.Maps)
            lEditMap = value
        End Set
    End Property
    Public Function EditInvoke(ByVal CursorPointX As Integer, ByVal CursorPointY As Integer, ByVal PushInfo As PushedButton) As EditStatus
        Dim retStatus As EditStatus

        Dim newX As Integer = MapEditInterface.GetMapPixelPositionX(EditMap, CursorPointX)
        Dim newY As Integer = MapEditInterface.GetMapPixelPositionY(EditMap, CursorPointY)

        ' These Static locals persist between calls on this instance. IsNewEdit stays False from a
        ' press until a None call, which blocks a second hit test or placement while the button is
        ' held.
        Static IsNewEdit As Boolean = True
        Static MoveStatus As NowEdit = NowEdit.None
        Static MovePoint As RunEng.ConnectPoint = Nothing
        Static stOldX As Integer, stOldY As Integer

        ' Only a fresh MainButton press while idle starts an edit; SubButton calls match neither
        ' branch and change no state.
        If PushInfo = PushedButton.MainButton And IsNewEdit = True And MoveStatus = NowEdit.None Then
            ''クリックした位置にオブジェクト存在チェック
            For Each CPoint As RunEng.ConnectPoint In EditMap.ConnectPoints
                Dim RecPoint As Rectangle = CPoint.PointRectangle
                ' Edges are excluded: for a rectangle with X=10 and width 8 (Right=18), only newX
                ' from 11 to 17 hits. On overlap, the first point in collection order wins.
                If RecPoint.X < newX And RecPoint.Right > newX And RecPoint.Y < newY And RecPoint.Bottom > newY Then
                    MovePoint = CPoint
                    Exit For
                End If
            Next

            ' MovePoint is Nothing here on every fresh press because the release branch clears it.
            If MovePoint Is Nothing Then
                MoveStatus = NowEdit.Put
            Else
                MoveStatus = NowEdit.Move
                ' The start position is kept so the release can record it as the undo state.
                stOldX = MovePoint.PointX
                stOldY = MovePoint.PointY
            End If
            retStatus = EditStatus.Changed
            IsNewEdit = False
        ElseIf PushInfo = PushedButton.None Then
            If MoveStatus = NowEdit.Move Then
                ' A move is recorded once, on release, with the start position for undo and the
                ' final position for redo, so intermediate drag positions create no entries. One
                ' handler serves both lists because each list carries its own target coordinates.
                HistoryList.GroupStart("接続点の位置変更")
                Dim unDo As New ArrayList
                Dim reDo As New ArrayList
                unDo.Add(MovePoint)
                unDo.Add(stOldX)
                unDo.Add(stOldY)

                reDo.Add(MovePoint)
                reDo.Add(MovePoint.PointX)
                reDo.Add(MovePoint.PointY)
                HistoryList.Add(unDo, reDo, AddressOf Me.undo_PutPosition)
                HistoryList.GroupEnd()

            End If
            ' Resetting all state here lets the next press hit-test again.
            IsNewEdit = True
            retStatus = EditStatus.None
            MoveStatus = NowEdit.None
            MovePoint = Nothing

            RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)
        End If

        ' This runs after the branches above, so the press that picked a point moves it at once,
        ' and each later MainButton call during the drag snaps it to the cursor.
        Select Case MoveStatus
            Case NowEdit.Move
                MovePoint.PointX = newX
                MovePoint.PointY = newY
                RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)
            Case NowEdit.Put

                Dim newName As String

                ' The name is the count before adding, so with 3 existing points the new one gets
                ' MSG_NEWPOINT followed by "3".
                newName = MSG_NEWPOINT & CStr(EditMap.ConnectPoints.Count)
                EditMap.ConnectPoints.Add(newName, newX, newY)
                ' Put is cleared at once, so a held button adds only one point; IsNewEdit stays
                ' False until release.
                MoveStatus = NowEdit.None

                HistoryList.GroupStart("接続点の新規作成")
                Dim unDo As New ArrayList
                Dim reDo As New ArrayList
                unDo.Add(EditMap.ConnectPoints)
                ' This reads the last item as the point just added.
                unDo.Add(EditMap.ConnectPoints.Item(EditMap.ConnectPoints.Count - 1))
                reDo.Add(EditMap.ConnectPoints)
                reDo.Add(EditMap.ConnectPoints.Item(EditMap.ConnectPoints.Count - 1))
                ' The undo side removes the point and the redo side re-adds the same object.
                HistoryList.Add(unDo, reDo, AddressOf Me.undo_DelPoint, AddressOf Me.undo_PutPointFromPoint)
                HistoryList.GroupEnd()

                RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)
        End Select

        Return retStatus
    End Function
    ''' <summary>
    ''' Removes Param(1) from the list in Param(0), which undoes a placement or redoes a deletion.
    ''' It then refreshes listeners and sends a message prefixed with getStrCtrlKind; it always
    ''' returns 0.
    ''' </summary>
    Friend Function undo_DelPoint(ByVal Param As ArrayList) As Integer
        Dim setList As RunEng.ConnectPointList = CType(Param(0), RunEng.ConnectPointList)
        Dim setCon As RunEng.ConnectPoint = CType(Param(1), RunEng.ConnectPoint)
        setList.Remove(setCon)

        RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)

        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "接続点を削除しました。", True))

        Return 0
    End Function
    ''' <summary>
    ''' Re-adds the very ConnectPoint object stored in the history, so later entries that reference
    ''' it, such as moves or renames, still apply to it.
    ''' </summary>
    Friend Function undo_PutPointFromPoint(ByVal Param As ArrayList) As Integer
        ''1 : Object
        ''2 : 動作対象
        Dim setList As RunEng.ConnectPointList = CType(Param(0), RunEng.ConnectPointList)
        Dim setCon As RunEng.ConnectPoint = CType(Param(1), RunEng.ConnectPoint)
        setList.Add(setCon)

        RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)

        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "接続点を配置しました。", True))

        Return 0
    End Function
    ''' <summary>
    ''' Writes the stored coordinates back; the same function handles undo and redo, since each list
    ''' holds the position it restores.
    ''' </summary>
    Friend Function undo_PutPosition(ByVal Param As ArrayList) As Integer
        ''1 : Object
        ''2 : Old X
        ''3 : Old Y
        Dim setCon As RunEng.ConnectPoint = CType(Param(0), RunEng.ConnectPoint)
        Dim setX As Integer = CType(Param(1), Integer)
        Dim setY As Integer = CType(Param(2), Integer)

        setCon.PointX = setX
        setCon.PointY = setY

        RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)

        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "接続点の配置位置を変更しました。", True))

        Return 0
    End Function

    ''' <summary>
    ''' History is recorded before removal, with the handlers swapped relative to creation: undo
    ''' re-adds the point and redo removes it again.
    ''' </summary>
    Public Sub DeleteConnectPoint(ByVal delPoint As RunEng.ConnectPoint)
        HistoryList.GroupStart("接続点の削除")
        Dim unDo As New ArrayList
        Dim reDo As New ArrayList
        unDo.Add(EditMap.ConnectPoints)
        unDo.Add(delPoint)
        reDo.Add(EditMap.ConnectPoints)
        reDo.Add(delPoint)
        HistoryList.Add(unDo, reDo, AddressOf Me.undo_PutPointFromPoint, AddressOf Me.undo_DelPoint)
        HistoryList.GroupEnd()
        EditMap.ConnectPoints.Remove(delPoint)
        RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' The old name must be captured into the undo list before the assignment at the end; reversing
    ''' the order would record the new name on both sides.
    ''' </summary>
    Public Sub ChangeName(ByVal setPoint As RunEng.ConnectPoint, ByVal setName As String)
        HistoryList.GroupStart("接続点の名称変更")
        Dim unDo As New ArrayList
        Dim reDo As New ArrayList
        unDo.Add(setPoint)
        unDo.Add(setPoint.Name)

        reDo.Add(setPoint)
        reDo.Add(setName)

        HistoryList.Add(unDo, reDo, AddressOf Me.undo_ChangeName)
        HistoryList.GroupEnd()
        setPoint.Name = setName
    End Sub
    ''' <summary>
    ''' Assigns whichever name the list carries, old for undo and new for redo.
    ''' </summary>
    Friend Function undo_ChangeName(ByVal Param As ArrayList) As Integer
        ''1 : Object
        ''2 : 動作対象
        Dim setCon As RunEng.ConnectPoint = CType(Param(0), RunEng.ConnectPoint)
        Dim setString As String = CType(Param(1), String)

        setCon.Name = setString

        RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)

        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "接続点の名称を変更しました。", True))

        Return 0
    End Function

    ''' <summary>
    ''' Follows the ChangeName pattern: the old colour is captured before the assignment so undo can
    ''' restore it.
    ''' </summary>
    Public Sub ChangeColor(ByVal setPoint As RunEng.ConnectPoint, ByVal setColor As Integer)
        HistoryList.GroupStart("接続点の色変更")
        Dim unDo As New ArrayList
        Dim reDo As New ArrayList
        unDo.Add(setPoint)
        unDo.Add(setPoint.MarkColor)

        reDo.Add(setPoint)
        reDo.Add(setColor)

        HistoryList.Add(unDo, reDo, AddressOf Me.undo_ChangeColor)
        HistoryList.GroupEnd()
        setPoint.MarkColor = setColor
    End Sub

    ''' <summary>
    ''' Restores the colour value stored in the list, serving both undo and redo.
    ''' </summary>
    Friend Function undo_ChangeColor(ByVal Param As ArrayList) As Integer
        ''1 : Object
        ''2 : 動作対象
        Dim setEl As RunEng.ConnectPoint = CType(Param(0), RunEng.ConnectPoint)
        Dim setInt As Integer = CType(Param(1), Integer)
        setEl.MarkColor = setInt

        RaiseEvent ChangeConnectPointStatus(Me, New EventArgs)

        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(HistoryList.getStrCtrlKind & "接続点の色を変更しました。", True))

        Return 0
    End Function
#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the map and history references are dropped. Later calls find disposedValue True and
        ' do nothing further.
        If Not Me.disposedValue Then
            lEditMap = Nothing
            HistoryList = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
