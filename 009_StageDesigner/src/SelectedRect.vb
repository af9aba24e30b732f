''' <summary>
''' Holds a selection rectangle as start and end coordinates, with width and height derived from
''' them. Setting an end coordinate swaps it with the start when needed, so start never exceeds end,
''' and then recomputes the size. Start must therefore be set before end. Initialize clears all
''' values and turns the selection flag off.
''' </summary>
Public Class SelectedRect
    Implements IDisposable
    Private lSelStartX As Integer
    Private lSelStartY As Integer


    Private lSelEndX As Integer
    Private lSelEndY As Integer

    Public flgSelectEnable As Boolean = False

    Private lWidth As Integer
    Private lHeight As Integer

    Public Sub New()

    End Sub
    Public Sub Initialize()
        lSelStartX = 0
        lSelStartY = 0

        lSelEndX = 0
        lSelEndY = 0

        flgSelectEnable = False

        lWidth = 0
        lHeight = 0
    End Sub

    Public Sub setOffset()

    End Sub

    Public ReadOnly Property Width() As Integer
        Get
            Width = lWidth
        End Get
    End Property
    Public ReadOnly Property Height() As Integer
        Get
            Height = lHeight
        End Get
    End Property

    Public Property SelStartX() As Integer
        Get
            SelStartX = lSelStartX
        End Get
        Set(ByVal value As Integer)
            lSelStartX = value
        End Set
    End Property
    Public Property SelStartY() As Integer
        Get
            SelStartY = lSelStartY
        End Get
        Set(ByVal value As Integer)
            lSelStartY = value
        End Set
    End Property

    Public Property SelEndX() As Integer
        Get
            SelEndX = lSelEndX
        End Get
        Set(ByVal value As Integer)
            ' Example: with start 10, setting end to 4 makes end 10 and start 4, so width is 6.
            If value < lSelStartX Then
                lSelEndX = lSelStartX
                lSelStartX = value
            Else
                lSelEndX = value
            End If
            ' Width is only recomputed here, so a later change to SelStartX leaves it stale until
            ' SelEndX is set again.
            lWidth = lSelEndX - lSelStartX
        End Set
    End Property
    Public Property SelEndY() As Integer
        Get
            SelEndY = lSelEndY
        End Get
        Set(ByVal value As Integer)
            ' Applies the SelEndX ordering rule to the vertical axis, which keeps Height from
            ' going negative.
            If value < lSelStartY Then
                lSelEndY = lSelStartY
                lSelStartY = value
            Else
                lSelEndY = value
            End If
            lHeight = lSelEndY - lSelStartY
        End Set
    End Property

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Nothing is released here; the flag only records that Dispose has run.
        If Me.disposedValue = False Then

        End If
        Me.disposedValue = True

    End Sub

#Region " IDisposable Support "

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


#End Region
End Class
