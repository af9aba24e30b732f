' Provides two WinForms controls for picking map chips. ChipTree lists the chips of a MapChipList
' under one root node and can keep only chips whose edit width and height match a filter; the
' selected chip comes from the node's Tag. ChipPictureBox shows a single cell of a chip image. The
' layer gives the cell size and SelChipInfo gives the cell's column and row; when either is
' missing, it draws a background and placeholder text instead. Changing either picture-box
' property redraws at once, and changing the tree's chip list or filter rebuilds the tree.
Imports RunEng
Imports CommonProc.CLIPBRD
Imports ProgListUI
Imports StageDesigner.ProgroupBox
Imports StageDesigner.frmCharaEdit
Imports System.ComponentModel
Imports TableEditor.TableLoadSav

Public Class ChipPictureBox
    Inherits PictureBoxEx

    Private lSelectChipInfo As SelChipInfo
    Private lReferenceLayer As RunEng.MapLayer

    Public Sub New()
        SetRenderMode(RenderMode.User)
    End Sub

    Public Property ReferenceLayer() As RunEng.MapLayer
        Set(ByVal value As RunEng.MapLayer)
            lReferenceLayer = value
            OnPaintEx()
        End Set
        Get
            Return lReferenceLayer
        End Get
    End Property

    Public Property ShowChipInformation() As SelChipInfo
        Set(ByVal value As SelChipInfo)
            lSelectChipInfo = value
            OnPaintEx()
        End Set
        Get
            Return lSelectChipInfo
        End Get
    End Property

    Private flgRendering As Boolean = False

    Public Overrides Sub OnPaintEx()
        ' A call made while a draw is already running returns without drawing, so one paint cannot
        ' start inside another.
        If flgRendering Then
            Exit Sub
        End If

        flgRendering = True
        Dim flgNotDraw As Boolean = True
        Dim g As Graphics

        Dim source As New Rectangle
        Dim dest As New Rectangle

        Try
            g = Me.CreateGraphics

            If (lSelectChipInfo IsNot Nothing) AndAlso (lReferenceLayer IsNot Nothing) Then
                ' The control is resized to exactly one cell of the layer.
                Me.Width = lReferenceLayer.EditWidth
                Me.Height = lReferenceLayer.EditHeight

                source.X = 0
                source.Y = 0
                source.Width = lReferenceLayer.EditWidth
                source.Height = lReferenceLayer.EditHeight

                ' This rectangle is the area read from the chip image. For example, StartX 2,
                ' StartY 1 and a 32×32 cell give a region at x 64, y 32.
                dest.X = lSelectChipInfo.StartX * lReferenceLayer.EditWidth
                dest.Y = lSelectChipInfo.StartY * lReferenceLayer.EditHeight
                dest.Width = lReferenceLayer.EditWidth
                dest.Height = lReferenceLayer.EditHeight

                If (lSelectChipInfo.ChipInfo IsNot Nothing) Then
                    ' This overload takes the destination rectangle before the source. The
                    ' variable named source, at 0,0 and one cell in size, is where the cell lands
                    ' on the control.
                    g.DrawImage(lSelectChipInfo.ChipInfo.ChipPicture, source, dest, GraphicsUnit.Pixel)
                    flgNotDraw = False
                End If
            End If

            If flgNotDraw Then
                RenderBackScreen(g)
                Using fnt As New Font("FixedSys", 9)
                    g.DrawString("空" & vbNewLine & "ﾁｯﾌﾟ", fnt, Brushes.Black, New PointF(0, 0))
                End Using
            End If

        Catch vE As Exception
            ' Drawing errors are swallowed here; the debugger breaks only when one is attached.
            If Debugger.IsAttached Then Debugger.Break()
        Finally
            ' g stays Nothing if CreateGraphics itself threw.
            If g IsNot Nothing Then
                g.Dispose()
            End If
            ' Cleared in Finally so that an exception cannot block every later redraw.
            flgRendering = False
        End Try
    End Sub
End Class

Public Class ChipTree
    Inherits TreeView

    Private Filter_EditWidth As Integer
    Private Filter_EditHeight As Integer

    Private lFilterEnable As Boolean = False
    Private Const MSG_PARENTNODE As String = "マップチップ"
    Private Const KEY_CHIPPICTURE As String = "ChipPicture"
    Private lEditChipList As RunEng.MapChipList

    Public Property FilterEnable() As Boolean
        Set(ByVal value As Boolean)
            lFilterEnable = value
            UpdateList()
        End Set
        Get
            Return lFilterEnable
        End Get
    End Property

    Public Property EditChipList() As RunEng.MapChipList
        Set(ByVal value As RunEng.MapChipList)
            lEditChipList = value
            ' Assigning Nothing leaves the existing nodes in place rather than clearing the tree.
            If value IsNot Nothing Then
                UpdateList()
            End If
        End Set
        Get
            Return lEditChipList
        End Get
    End Property

    Public ReadOnly Property SelectedChip() As RunEng.MapChips
        Get
            ' The root node has no Tag, so selecting it yields Nothing rather than a chip.
            SelectedChip = Nothing
            If (Me.SelectedNode IsNot Nothing) AndAlso _
               (Me.SelectedNode.Tag IsNot Nothing) Then
                SelectedChip = Me.SelectedNode.Tag
            End If
        End Get
    End Property

    Public ReadOnly Property ChipCount() As Integer
        Get
            ' UpdateList adds only one root, so the chip count is that root's child count.
            If Me.Nodes.Count > 0 Then
                Return Nodes(0).Nodes.Count
            Else
                Return 0
            End If
        End Get
    End Property

    Public Sub SetFilter(ByVal setEditWidth As Integer, ByVal setEditHeight As Integer)
        ' The field is set directly instead of through FilterEnable, so the list is rebuilt once
        ' rather than twice.
        lFilterEnable = True
        Filter_EditWidth = setEditWidth
        Filter_EditHeight = setEditHeight
        UpdateList()
    End Sub

    Public Sub UpdateList()
        Nodes.Clear()
        If lEditChipList Is Nothing Then
            Exit Sub
        End If

        Dim oya As New TreeNode
        oya.ImageKey = MSG_PARENTNODE
        oya.Text = MSG_PARENTNODE
        Nodes.Add(oya)

        Dim wrk As RunEng.MapChips
        Dim put As Boolean
        Dim nw As TreeNode
        For Each wrk In lEditChipList
            put = True
            If lFilterEnable = True Then
                ' A chip is dropped if either dimension differs. With a 32×32 filter, a 32×16 chip
                ' is left out.
                If (wrk.EditWidth <> Filter_EditWidth) Or (wrk.EditHeight <> Filter_EditHeight) Then
                    put = False
                End If
            End If

            If put = True Then
                nw = New TreeNode()
                With nw
                    .Tag = wrk
                    .Text = wrk.Name
                    .ImageKey = KEY_CHIPPICTURE
                End With
                oya.Nodes.Add(nw)
            End If
        Next
        If oya.Nodes.Count > 0 Then
            ' After each rebuild the first listed chip is selected; if the filter leaves none,
            ' nothing is selected.
            Me.SelectedNode = oya.Nodes(0)
        End If

        DebugTools.SetLogData("マップチップリストの更新(ChipTree)")
    End Sub
End Class
