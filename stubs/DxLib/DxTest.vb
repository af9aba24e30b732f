' Stand-in for DxLib.DxTest of DxLibPackTest.dll, the author's Direct3D 9 sprite renderer, which
' can't be had here. It draws the same chips in software with System.Drawing onto a back buffer
' and shows the buffer on the window whose handle it was made with.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports DxLib.DxVector
Imports DxLib.DxTexture

Public Class DxTest
    Implements IDisposable

    Private ReadOnly lhWnd As IntPtr
    Private lTarget As Control
    Private lBack As Bitmap
    Private lGraph As Graphics
    Private lFront As Bitmap              ' the frame last shown (window's thread only)
    Private flgPresentPending As Integer
    Private ReadOnly lLock As New Object
    Private lBackColor As Color = Color.Black
    Private lZoom As Single = 1.0F
    Private lCameraX As Single
    Private lCameraY As Single
    Private ReadOnly lTextures As New List(Of TEXTURE)

    Public Sub New(ByVal hWnd As IntPtr)
        lhWnd = hWnd
    End Sub

    ''' <summary>
    ''' Finds the window. 0 = ready.
    ''' </summary>
    Public Function InitDevice() As Integer
        lTarget = Control.FromHandle(lhWnd)
        If lTarget IsNot Nothing Then AddHandler lTarget.Paint, AddressOf Target_Paint
        Return If(lTarget Is Nothing AndAlso lhWnd = IntPtr.Zero, 1, 0)
    End Function

    Public Sub ChangeBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        lBackColor = Color.FromArgb(255, r And 255, g And 255, b And 255)
    End Sub

    Public Sub SetZoom(ByVal z As Single)
        lZoom = z
    End Sub

    Public Sub SetCameraPosition(ByVal x As Single, ByVal y As Single)
        lCameraX = x
        lCameraY = y
    End Sub

    ''' <summary>
    ''' Chips are drawn in call order (painter's order), so there is no depth counter to reset.
    ''' </summary>
    Public Sub initZVal()
    End Sub

#Region "Chips"
    ''' <summary>
    ''' Builds a quad at (x, y) of size w x h; source rect in texture pixels; no texture = plain.
    ''' </summary>
    Public Sub AddVertex(ByRef chip As CHIP, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single,
                         Optional ByVal tex As TEXTURE = Nothing,
                         Optional ByVal srcX1 As Single = 0, Optional ByVal srcX2 As Single = 0,
                         Optional ByVal srcY1 As Single = 0, Optional ByVal srcY2 As Single = 0,
                         Optional ByVal alpha As Integer = 255)
        chip.IsLine = False
        chip.Texture = tex
        chip.width = w
        chip.height = h
        chip.SrcX1 = srcX1 : chip.SrcX2 = srcX2 : chip.SrcY1 = srcY1 : chip.SrcY2 = srcY2
        chip.ColorA = alpha : chip.ColorR = 255 : chip.ColorG = 255 : chip.ColorB = 255
        ReDim chip.vertex(3)
        SetPosition(chip, x, y)
    End Sub

    ''' <summary>
    ''' Builds a line chip; argb is the colour as Color.ToArgb gives it.
    ''' </summary>
    Public Sub AddLine(ByRef chip As CHIP, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single,
                       ByVal width As Integer, ByVal argb As Integer)
        Dim c As Color = Color.FromArgb(argb)
        chip.IsLine = True
        chip.Texture = Nothing
        chip.LineWidth = width
        chip.ColorA = c.A : chip.ColorR = c.R : chip.ColorG = c.G : chip.ColorB = c.B
        chip.vertex = New VERTEX() {New VERTEX With {.X = x1, .Y = y1}, New VERTEX With {.X = x2, .Y = y2}}
        chip.width = x2 - x1
        chip.height = y2 - y1
    End Sub

    Public Sub SetColor(ByVal a As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByRef chip As CHIP)
        chip.ColorA = a : chip.ColorR = r : chip.ColorG = g : chip.ColorB = b
    End Sub

    ''' <summary>
    ''' Moves the chip's top-left to (x, y), unrotated.
    ''' </summary>
    Public Sub SetPosition(ByRef chip As CHIP, ByVal x As Single, ByVal y As Single)
        If chip.vertex Is Nothing Then Exit Sub
        If chip.IsLine Then
            Dim dx As Single = x - chip.vertex(0).X, dy As Single = y - chip.vertex(0).Y
            For i = 0 To chip.vertex.Length - 1
                chip.vertex(i).X += dx : chip.vertex(i).Y += dy
            Next
            Exit Sub
        End If
        If chip.vertex.Length <> 4 Then ReDim chip.vertex(3)
        chip.vertex(0) = New VERTEX With {.X = x, .Y = y}
        chip.vertex(1) = New VERTEX With {.X = x + chip.width, .Y = y}
        chip.vertex(2) = New VERTEX With {.X = x + chip.width, .Y = y + chip.height}
        chip.vertex(3) = New VERTEX With {.X = x, .Y = y + chip.height}
    End Sub

    ''' <summary>
    ''' Turns the placed chip by radian about (cx, cy), taken from its top-left corner.
    ''' </summary>
    Public Sub RotateChip(ByRef chip As CHIP, ByVal radian As Double, ByVal cx As Double, ByVal cy As Double)
        If chip.vertex Is Nothing OrElse chip.IsLine Then Exit Sub
        SetPosition(chip, chip.vertex(0).X, chip.vertex(0).Y)
        Dim ox As Double = chip.vertex(0).X + cx, oy As Double = chip.vertex(0).Y + cy
        Dim c As Double = Math.Cos(radian), s As Double = Math.Sin(radian)
        For i = 0 To 3
            Dim dx As Double = chip.vertex(i).X - ox, dy As Double = chip.vertex(i).Y - oy
            chip.vertex(i).X = CSng(ox + dx * c - dy * s)
            chip.vertex(i).Y = CSng(oy + dx * s + dy * c)
        Next
    End Sub

    ''' <summary>
    ''' Changes the source rectangle (texture pixels) of a built chip.
    ''' </summary>
    Public Sub SetChip(ByRef chip As CHIP, ByVal x1 As Single, ByVal x2 As Single, ByVal y1 As Single, ByVal y2 As Single)
        chip.SrcX1 = x1 : chip.SrcX2 = x2 : chip.SrcY1 = y1 : chip.SrcY2 = y2
    End Sub

    ''' <summary>
    ''' Renders text into a new texture and builds a white quad of its size at (x, y).
    ''' depth 0 draws without anti-aliasing.
    ''' </summary>
    Public Sub MakeFont(ByRef chip As CHIP, ByVal x As Integer, ByVal y As Integer, ByVal size As Integer,
                        ByVal text As String, ByVal depth As Integer)
        If size <= 0 Then size = 12
        Dim tex As New TEXTURE
        Using f As New Font(FontFamily.GenericSansSerif, size, GraphicsUnit.Pixel)
            Dim sz As SizeF
            Using mg As Graphics = Graphics.FromImage(New Bitmap(1, 1))
                sz = mg.MeasureString(If(text, ""), f, PointF.Empty, StringFormat.GenericTypographic)
            End Using
            Dim w As Integer = Math.Max(1, CInt(Math.Ceiling(sz.Width)))
            Dim h As Integer = Math.Max(1, CInt(Math.Ceiling(Math.Max(sz.Height, size))))
            tex.Image = New Bitmap(w, h, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(tex.Image)
                g.TextRenderingHint = If(depth = 0, Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit, Drawing.Text.TextRenderingHint.AntiAliasGridFit)
                g.DrawString(If(text, ""), f, Brushes.White, 0, 0, StringFormat.GenericTypographic)
            End Using
            tex.Width = w : tex.Height = h
        End Using
        SyncLock lTextures
            lTextures.Add(tex)
        End SyncLock
        AddVertex(chip, x, y, tex.Width, tex.Height, tex, 0, tex.Width, 0, tex.Height, 255)
    End Sub
#End Region

#Region "Textures"
    ''' <summary>
    ''' Loads an image file into tex. 0 = OK.
    ''' </summary>
    Public Function CreateTexture(ByRef tex As TEXTURE, ByVal file As String, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Integer
        Try
            If tex Is Nothing Then tex = New TEXTURE
            Using src As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                tex.Image = New Bitmap(src)
            End Using
            tex.Width = tex.Image.Width : tex.Height = tex.Image.Height
            SyncLock lTextures
                lTextures.Add(tex)
            End SyncLock
            Return 0
        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Makes tex from 32-bit pixels (4 bytes each, rows of width pixels). width/height in a and b;
    ''' 0 takes them from tex. 0 = OK.
    ''' </summary>
    Public Function CreateTextureFromImg(ByRef tex As TEXTURE, ByVal pixels As Byte(), ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Integer
        If tex Is Nothing Then tex = New TEXTURE
        Dim w As Integer = If(a > 0, a, tex.Width), h As Integer = If(b > 0, b, tex.Height)
        If pixels Is Nothing OrElse w <= 0 OrElse h <= 0 OrElse pixels.Length < w * h * 4 Then Return 1
        Dim bmp As New Bitmap(w, h, PixelFormat.Format32bppArgb)
        Dim data As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
        Dim px(w * h * 4 - 1) As Byte
        Array.Copy(pixels, px, px.Length)
        ' Rgb32 pixels carry no alpha: they are opaque.
        For i = 3 To px.Length - 1 Step 4
            px(i) = 255
        Next
        For row = 0 To h - 1
            Runtime.InteropServices.Marshal.Copy(px, row * w * 4, data.Scan0 + row * data.Stride, w * 4)
        Next
        bmp.UnlockBits(data)
        tex.Image = bmp : tex.Width = w : tex.Height = h
        SyncLock lTextures
            lTextures.Add(tex)
        End SyncLock
        Return 0
    End Function

    ''' <summary>
    ''' Frees a texture. 0 = freed, 1 = not one of this device's.
    ''' </summary>
    Public Function CleanupTexture(ByVal tex As TEXTURE) As Integer
        If tex Is Nothing Then Return 1
        SyncLock lTextures
            If Not lTextures.Remove(tex) Then Return 1
        End SyncLock
        If tex.Image IsNot Nothing Then tex.Image.Dispose()
        tex.Image = Nothing
        Return 0
    End Function

    ''' <summary>
    ''' Frees the buffers (and, when flag is set, the textures still held). Returns how many textures
    ''' were still held.
    ''' </summary>
    Public Function Cleanup(ByVal flag As Boolean) As Integer
        Dim left As Integer
        SyncLock lTextures
            left = lTextures.Count
            If flag Then
                For Each t In lTextures
                    If t.Image IsNot Nothing Then t.Image.Dispose()
                    t.Image = Nothing
                Next
                lTextures.Clear()
            End If
        End SyncLock
        SyncLock lLock
            If lGraph IsNot Nothing Then lGraph.Dispose()
            If lBack IsNot Nothing Then lBack.Dispose()
            lGraph = Nothing : lBack = Nothing
        End SyncLock
        Return left
    End Function
#End Region

#Region "Render"
    ''' <summary>
    ''' Starts a frame: the back buffer, sized to the window, is cleared to the back colour.
    ''' </summary>
    Public Sub RenderStart()
        SyncLock lLock
            Dim sz As Size = TargetSize()
            If lBack Is Nothing OrElse lBack.Width <> sz.Width OrElse lBack.Height <> sz.Height Then
                If lGraph IsNot Nothing Then lGraph.Dispose()
                If lBack IsNot Nothing Then lBack.Dispose()
                lBack = New Bitmap(Math.Max(1, sz.Width), Math.Max(1, sz.Height), PixelFormat.Format32bppPArgb)
                lGraph = Graphics.FromImage(lBack)
                lGraph.InterpolationMode = InterpolationMode.NearestNeighbor
                lGraph.PixelOffsetMode = PixelOffsetMode.Half
            End If
            lGraph.Clear(lBackColor)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Draws one chip into the back buffer, through the camera and zoom unless locked to the screen.
    ''' </summary>
    Public Sub RenderPolygone(ByRef chip As CHIP)
        If chip.vertex Is Nothing Then Exit Sub
        SyncLock lLock
            If lGraph Is Nothing Then Exit Sub
            Dim pts(chip.vertex.Length - 1) As PointF
            For i = 0 To pts.Length - 1
                If chip.lockshowpos Then
                    pts(i) = New PointF(chip.vertex(i).X, chip.vertex(i).Y)
                Else
                    pts(i) = New PointF((chip.vertex(i).X - lCameraX) * lZoom, (chip.vertex(i).Y - lCameraY) * lZoom)
                End If
            Next
            Dim a As Integer = Math.Max(0, Math.Min(255, chip.ColorA))
            If a = 0 Then Exit Sub
            If chip.IsLine Then
                Dim lw As Single = Math.Max(1, chip.LineWidth)
                Using p As New Pen(Color.FromArgb(a, chip.ColorR And 255, chip.ColorG And 255, chip.ColorB And 255), lw)
                    lGraph.DrawLine(p, pts(0), pts(1))
                End Using
            ElseIf chip.Texture Is Nothing OrElse chip.Texture.Image Is Nothing Then
                Using br As New SolidBrush(Color.FromArgb(a, chip.ColorR And 255, chip.ColorG And 255, chip.ColorB And 255))
                    lGraph.FillPolygon(br, pts)
                End Using
            Else
                Dim src As New RectangleF(Math.Min(chip.SrcX1, chip.SrcX2), Math.Min(chip.SrcY1, chip.SrcY2),
                                          Math.Abs(chip.SrcX2 - chip.SrcX1), Math.Abs(chip.SrcY2 - chip.SrcY1))
                If src.Width <= 0 OrElse src.Height <= 0 Then Exit Sub
                ' A quad of no area (zero width or height) shows nothing.
                If Math.Abs((pts(1).X - pts(0).X) * (pts(3).Y - pts(0).Y) - (pts(1).Y - pts(0).Y) * (pts(3).X - pts(0).X)) < 0.0001F Then Exit Sub
                Dim cm As New ColorMatrix()
                cm.Matrix00 = chip.ColorR / 255.0F
                cm.Matrix11 = chip.ColorG / 255.0F
                cm.Matrix22 = chip.ColorB / 255.0F
                cm.Matrix33 = a / 255.0F
                ' The source rect is drawn into a w x h rect that a matrix maps onto the quad's corners.
                Dim w As Integer = CInt(Math.Ceiling(src.Width)), h As Integer = CInt(Math.Ceiling(src.Height))
                Dim saved As Matrix = lGraph.Transform
                Using ia As New ImageAttributes(), m As New Matrix(New RectangleF(0, 0, w, h), New PointF() {pts(0), pts(1), pts(3)})
                    ia.SetColorMatrix(cm)
                    ia.SetWrapMode(WrapMode.TileFlipXY)
                    lGraph.Transform = m
                    lGraph.SetClip(New Rectangle(0, 0, w, h))   ' libgdiplus draws past the source rect otherwise
                    lGraph.DrawImage(chip.Texture.Image, New Rectangle(0, 0, w, h), src.X, src.Y, src.Width, src.Height, GraphicsUnit.Pixel, ia)
                    lGraph.ResetClip()
                    lGraph.Transform = saved
                End Using
                saved.Dispose()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Ends the frame and shows the back buffer on the window, on the window's own thread. The
    ''' frame stays shown: the window's Paint draws it again.
    ''' </summary>
    Public Sub RenderEnd()
        Dim ctl As Control = lTarget
        If ctl Is Nothing Then ctl = Control.FromHandle(lhWnd)
        If ctl IsNot Nothing AndAlso (ctl.IsDisposed OrElse Not ctl.IsHandleCreated) Then Exit Sub
        ' A frame still waiting for the window's thread is not queued behind again.
        If ctl IsNot Nothing AndAlso ctl.InvokeRequired AndAlso Threading.Interlocked.Exchange(flgPresentPending, 1) = 1 Then Exit Sub
        Dim front As Bitmap
        SyncLock lLock
            If lBack Is Nothing Then flgPresentPending = 0 : Exit Sub
            front = CType(lBack.Clone(), Bitmap)
        End SyncLock
        If ctl Is Nothing Then
            Try
                Using g As Graphics = Graphics.FromHwnd(lhWnd)
                    g.DrawImageUnscaled(front, 0, 0)
                End Using
            Catch ex As Exception
            End Try
            front.Dispose()
        ElseIf ctl.InvokeRequired Then
            Try
                ctl.BeginInvoke(New Action(Of Control, Bitmap)(AddressOf Present), ctl, front)
            Catch ex As Exception
                flgPresentPending = 0
                front.Dispose()
            End Try
        Else
            Present(ctl, front)
        End If
    End Sub

    Private Sub Present(ByVal ctl As Control, ByVal front As Bitmap)
        flgPresentPending = 0
        If lFront IsNot Nothing Then lFront.Dispose()
        lFront = front
        Try
            If Not ctl.IsDisposed Then
                Using g As Graphics = ctl.CreateGraphics()
                    g.DrawImageUnscaled(front, 0, 0)
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Target_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        If lFront IsNot Nothing Then e.Graphics.DrawImageUnscaled(lFront, 0, 0)
    End Sub

    Private Function TargetSize() As Size
        If lTarget Is Nothing Then lTarget = Control.FromHandle(lhWnd)
        If lTarget IsNot Nothing AndAlso Not lTarget.IsDisposed Then Return lTarget.ClientSize
        If lBack IsNot Nothing Then Return lBack.Size
        Return New Size(640, 480)
    End Function
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        If lTarget IsNot Nothing Then RemoveHandler lTarget.Paint, AddressOf Target_Paint
        Cleanup(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
