' Edits the four anchor flags of a RectInfo through checkboxes. Assigning EditRect copies the
' flags into the boxes, and Accept copies the boxes back. Changes reach the rectangle only when
' Accept is called.
Imports RunEng

Public Class SetAnchor

    Private lEditRect As RectInfo
    Public Property EditRect() As RectInfo
        Get
            Return lEditRect
        End Get
        Set(ByVal value As RectInfo)
            lEditRect = value
            If Not value Is Nothing Then
                SetupForm()
            End If
        End Set
    End Property
    ''' <summary>
    ''' フォームの準備。機能は推して知るべし。
    ''' </summary>
    Private Sub SetupForm()
        With Me
            .chkBottom.Checked = lEditRect.AnchorBottom
            .chkLeft.Checked = lEditRect.AnchorLeft
            .chkRight.Checked = lEditRect.AnchorRight
            .chkTop.Checked = lEditRect.AnchorTop
        End With

    End Sub
    ''' <summary>
    ''' 変更を採用する
    ''' </summary>
    Public Sub Accept()
        ' EditRect must hold a rectangle before Accept is called.
        lEditRect.AnchorTop = chkTop.Checked
        lEditRect.AnchorRight = chkRight.Checked
        lEditRect.AnchorLeft = chkLeft.Checked
        lEditRect.AnchorBottom = chkBottom.Checked
    End Sub
End Class
