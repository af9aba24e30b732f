''' <summary>
''' 画像の取り込み時にフォーマット変換を呼び掛けるフォームのわけね
''' </summary>
''' <remarks></remarks>
Public Class frmConvertGraphic
#Region "サーブ関数"
    ''' <summary>
    ''' The source path is stored; no file is read until OK is pressed.
    ''' </summary>
    Public Sub New(ByVal setFile As String)
        Me.InitializeComponent()
        Me.convFileName = setFile
    End Sub
#End Region

    Private convFileName As String = ""
    Private lSaveFileName As String = ""
    ''' <summary>
    ''' 変換された画像ファイル名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SaveFileName() As String
        Get
            ' Stays empty unless Convert completed after OK.
            Return Me.lSaveFileName
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The result is set before Convert, so a failure during conversion still leaves OK
        ' recorded.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Convert()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Convert()
        Dim orgImage As Bitmap = New Bitmap(Me.convFileName)
        Dim newImage As Bitmap = Nothing
        Dim Grap As Graphics = Nothing

        Try
            ' Rounds each side up to a power of two; for example, 300 gives log2≈8.23, ceil 9, so
            ' 512, and 256 stays 256.
            Dim newSizeX As Integer = CInt(Math.Pow(2, Math.Ceiling(Math.Log(orgImage.Width, 2))))
            Dim newSizeY As Integer = CInt(Math.Pow(2, Math.Ceiling(Math.Log(orgImage.Height, 2))))
            newImage = New Bitmap(newSizeX, newSizeY)
            Grap = Graphics.FromImage(newImage)
            ' Black fill makes the padding to the right and bottom black; the original is drawn
            ' unscaled at the top-left.
            Grap.FillRectangle(Brushes.Black, 0, 0, newSizeX, newSizeY)
            Grap.DrawImage(orgImage, 0, 0, orgImage.Width, orgImage.Height)

            ' Appends to the full source name; for example, a.png becomes a.png_conv.bmp.
            Me.lSaveFileName = Me.convFileName & "_conv.bmp"
            newImage.Save(Me.lSaveFileName)
        Finally
            If Grap IsNot Nothing Then Grap.Dispose()
            If newImage IsNot Nothing Then newImage.Dispose()
            orgImage.Dispose()
        End Try
    End Sub
End Class
