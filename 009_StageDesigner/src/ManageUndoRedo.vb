' Keeps the undo history as a list of HistoryGroup steps and the redo history as a second list,
' moving groups between them as steps are undone and redone. Edits are recorded with Add, which
' calls AddItem to create either a new group or, between GroupStart and GroupEnd, another item in
' the open group. Any new edit clears the redo list. While a group's callbacks run, CtrlKind
' reports whether they are running as an undo or a redo.
Imports RunEng

''' <summary>Undo/Redo管理を担当するクラス</summary>
Public Class ManageUndoRedo : Implements IDisposable

    Public Enum CtrlIs
        None
        Undo
        Redo
    End Enum

    Private lRedo As New CounterList(Of HistoryGroup)
    Private lGroups As New CounterList(Of HistoryGroup)
    ''' <summary>
    ''' Maximum number of groups kept in the undo list, read from the application settings; AddItem
    ''' enforces it.
    ''' </summary>
    Private lUndoCount As Integer = My.Settings.UndoRedoCount

    Public Event UndoItemNone(sender As Object, e As EventArgs)
    Public Event RedoItemNone(sender As Object, e As EventArgs)
    Public Event UndoItemAdd(sender As Object, e As EventArgs)
    Public Event RedoItemAdd(sender As Object, e As EventArgs)

    Private flgGroup As Boolean = False
    ''' <summary>
    ''' Set only while Undo or Redo runs a group's callbacks and reset to None afterwards, so code
    ''' called back from an item can ask CtrlKind or getStrCtrlKind how it is being run.
    ''' </summary>
    Private lCtrlKind As CtrlIs = CtrlIs.None

    Public Function getStrCtrlKind() As String
        Dim ret As String = ""
        Select Case lCtrlKind
            Case CtrlIs.Undo
                ret = "元に戻す操作："
            Case CtrlIs.Redo
                ret = "やり直し操作："
        End Select
        Return ret
    End Function

    Public ReadOnly Property CtrlKind As CtrlIs
        Get
            Return lCtrlKind
        End Get
    End Property

    Public ReadOnly Property MakeGroupNow As Boolean
        Get
            Return flgGroup
        End Get
    End Property

    Public Property UndoCount As Integer
        Get
            Return lUndoCount
        End Get
        Set(value As Integer)
            lUndoCount = value
        End Set
    End Property

    Public Property Groups As CounterList(Of HistoryGroup)
        Get
            Return lGroups
        End Get
        Set(ByVal Value As CounterList(Of HistoryGroup))
            lGroups = Value
        End Set
    End Property

    ''' <summary>
    ''' Assumes the undo list is non-empty; this is the group AddItem writes into.
    ''' </summary>
    Public Property LastGroup() As HistoryGroup
        Get
            Return Me.lGroups.Item(Me.lGroups.Count - 1)
        End Get
        Set(ByVal value As HistoryGroup)
            Me.lGroups.Item(Me.lGroups.Count - 1) = value
        End Set
    End Property

    Public ReadOnly Property CanUndo() As Boolean
        Get
            Dim ret As Boolean = True
            If lGroups.Count = 0 Then
                ret = False
            End If
            Return ret
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Dim ret As Boolean = True
            If lRedo.Count = 0 Then
                ret = False
            End If
            Return ret
        End Get
    End Property

    Public Sub Undo(ByVal Index As Integer)
        ' Undoes every step from Index to the newest, newest first. The end is fixed on entry,
        ' and each pass takes the last remaining step: with 5 steps and Index 2, the passes take
        ' items 4, 3 and 2.
        For j As Integer = lGroups.Count - 1 To Index Step -1
            Dim lGroup As HistoryGroup = Me.Groups.Item(j)
            ' The clone goes to the redo list before RemoveAt, so the redo list fills newest
            ' first: [4, 3, 2] for the trace above, and its last entry is the step undone most
            ' recently.
            lRedo.Add(lGroup.Clone)
            lCtrlKind = CtrlIs.Undo
            lGroup.InvokeUndoGroup()
            lCtrlKind = CtrlIs.None
            Me.Groups.RemoveAt(j)
        Next j

        If lRedo.Count = 0 Then
            RaiseEvent RedoItemNone(Me, New EventArgs)
        End If
        If lGroups.Count = 0 Then
            RaiseEvent UndoItemNone(Me, New EventArgs)
        End If
        ' Raised on every call, even when no group moved.
        RaiseEvent RedoItemAdd(Me, New EventArgs)
    End Sub

    Public Sub Redo(ByVal Index As Integer)
        ' Takes redo entries from the end: redoing all of [4, 3, 2] with Index 0 replays 2, 3, 4
        ' and appends them to the undo list in their original order.
        For j As Integer = lRedo.Count - 1 To Index Step -1
            Dim lGroup As HistoryGroup = Me.lRedo.Item(j)
            lGroups.Add(lGroup.Clone)
            lCtrlKind = CtrlIs.Redo
            lGroup.InvokeRedoGroup()
            lCtrlKind = CtrlIs.None
            Me.lRedo.RemoveAt(j)
        Next j
        If Me.lRedo.Count = 0 Then
            RaiseEvent RedoItemNone(Me, New EventArgs)
        End If
        If Me.lGroups.Count = 0 Then
            RaiseEvent UndoItemNone(Me, New EventArgs)
        End If
        RaiseEvent UndoItemAdd(Me, New EventArgs)
    End Sub

    Public Sub Initialize()
        For j As Integer = 0 To lRedo.Count - 1
            lRedo.Item(j).Dispose()
        Next j
        For j As Integer = 0 To lGroups.Count - 1
            lGroups.Item(j).Dispose()
        Next j
        lRedo.Clear()
        lGroups.Clear()
        flgGroup = False
        RaiseEvent RedoItemNone(Me, New EventArgs)
        RaiseEvent UndoItemNone(Me, New EventArgs)
    End Sub

    Public Function ChecCanUndo() As Boolean
        Dim ret As Boolean = True
        If Me.lGroups.Count = 0 Then
            ret = False
        End If
        Return ret
    End Function

    Public Sub UndoOneStep()
        ' Passing the last index makes the loop run once, for the newest group only; the undo list
        ' must not be empty.
        Me.Undo(Me.lGroups.Count - 1)
    End Sub

    Public Sub RedoOneStep()
        Me.Redo(Me.lRedo.Count - 1)
    End Sub

    Public Function AddItem() As Boolean
        Dim ret As Boolean = True
        ' Outside a group each edit becomes its own undo step; inside one, edits join the group
        ' GroupStart opened.
        If Not flgGroup Then
            Me.lGroups.Add(New HistoryGroup)
        End If
        Me.lGroups.Item(Me.lGroups.Count - 1).Add(New UndoRedoItem)
        ' Recording a new edit discards the redo history.
        Me.lRedo.Clear()
        ' Trims at most one group per call: with UndoCount 3 and a fourth group just added, group
        ' 0 is disposed and removed, leaving 3.
        If Me.lUndoCount < Me.lGroups.Count Then
            Me.lGroups.Item(0).Dispose()
            Me.lGroups.RemoveAt(0)
        End If
        RaiseEvent RedoItemNone(Me, New EventArgs)
        RaiseEvent UndoItemAdd(Me, New EventArgs)
        Return ret
    End Function

    Public Sub Add(ByVal setBeforeData As ArrayList, ByVal setNewData As ArrayList, ByVal setMethod As UndoRedoItem.DoEvent)
        Me.AddItem()
        ' One delegate serves both directions: undo calls it with BeforeData and redo calls it
        ' with NewData.
        Me.LastGroup.LastItem.lUndoInvoke = setMethod
        Me.LastGroup.LastItem.lRedoInvoke = setMethod
        Me.LastGroup.LastItem.BeforeData = setBeforeData
        Me.LastGroup.LastItem.NewData = setNewData
    End Sub

    Public Sub Add(ByVal setBeforeData As ArrayList, ByVal setNewData As ArrayList, ByVal setUndoMethod As UndoRedoItem.DoEvent, ByVal setRedoMethod As UndoRedoItem.DoEvent)
        Me.AddItem()
        Me.LastGroup.LastItem.lUndoInvoke = setUndoMethod
        Me.LastGroup.LastItem.lRedoInvoke = setRedoMethod
        Me.LastGroup.LastItem.BeforeData = setBeforeData
        Me.LastGroup.LastItem.NewData = setNewData
    End Sub

    Public Sub GroupStart(ByVal GroupText As String)
        Me.lGroups.Add(New HistoryGroup)
        Me.LastGroup.Text = GroupText
        flgGroup = True
    End Sub

    Public Sub GroupEnd()
        If flgGroup And Me.lGroups.Count > 0 Then
            ' A group that received no items is removed, so an empty step never stays in the undo
            ' list.
            If Me.lGroups.Item(Me.lGroups.Count - 1).Count = 0 Then
                Me.lGroups.Remove(Me.lGroups.Item(Me.lGroups.Count - 1))
            End If
        End If
        flgGroup = False
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For j = 0 To lRedo.Count - 1
                    lRedo.Item(j).Dispose()
                    lRedo.Item(j) = Nothing
                Next
                For j = 0 To lGroups.Count - 1
                    lGroups.Item(j).Dispose()
                    lGroups.Item(j) = Nothing
                Next
            End If
            lRedo.Clear()
            lGroups.Clear()
            lRedo = Nothing
            lGroups = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
