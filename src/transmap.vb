''' <summary>
''' Draws bmps onto a fresh white square canvas of side bmpsize, rotated jd degrees about the canvas
''' centre and offset by po. It shows the result in Form1.PictureBox1, frees the previous canvas,
''' and uses Zoom when the canvas is wider than the box.
''' </summary>
Module transmap
    Public bmp As Bitmap
    Dim gr As Graphics
    Public jd As Integer = 0
    Public po As PointF
    Public bmpsize As Single
    Public bmps As Bitmap
    Sub tranmap()
        Dim jiutu As Bitmap = bmp
        bmp = New Bitmap(CInt(bmpsize), CInt(bmpsize))
        gr = Graphics.FromImage(bmp)
        gr.FillRectangle(Brushes.White, 0, 0, CInt(bmpsize), CInt(bmpsize))
        ' Translating, rotating and translating back makes the turn pivot on the canvas centre
        ' instead of its top-left corner.
        gr.TranslateTransform(bmpsize / 2, bmpsize / 2)
        gr.RotateTransform(jd)
        gr.TranslateTransform(-bmpsize / 2, -bmpsize / 2)
        gr.DrawImage(bmps, po.X, po.Y)
        gr.Dispose()
        Form1.PictureBox1.Image = bmp
        ' The turned copy made last time is no longer shown; bmps, the source, is kept.
        If jiutu IsNot Nothing Then jiutu.Dispose()
        If bmp.Width > Form1.PictureBox1.Width Then
            Form1.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        Else
            Form1.PictureBox1.SizeMode = PictureBoxSizeMode.Normal
        End If
    End Sub
End Module
