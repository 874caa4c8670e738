Public Class PictureTests
    Friend Shared Function Dark(ByVal b As Bitmap, ByVal x As Double, ByVal y As Double) As Boolean
        Return b.GetPixel(CInt(Math.Floor(x)), CInt(Math.Floor(y))).GetBrightness() < 0.5
    End Function

    <Fact>
    Sub TurnMovesModulesAroundTheCentreOfTheDiagonalSquare()
        Win().TextBox6.Text = "4"
        Try
            Generate("HELLO WORLD", 1, 2)
        Finally
            Win().TextBox6.Text = ""
        End Try
        Dim source As New Bitmap(Win().PictureBox1.Image)
        Dim side As Double = Math.Sqrt(source.Width ^ 2 + source.Height ^ 2)
        Win().TextBox2.Text = "90"
        Win().Button2.PerformClick()
        Dim turned As New Bitmap(Win().PictureBox1.Image)
        Assert.Equal(CInt(side), turned.Width)
        ' Clockwise by 90 degrees: (dx, dy) from the centre goes to (-dy, dx).
        Dim c As Double = side / 2, px As Double = (side - source.Width) / 2, py As Double = (side - source.Height) / 2
        Dim darkSeen As Integer = 0
        For i = 0 To 20
            For j = 0 To 20
                Dim sx As Double = 4 * (j + 4) + 2, sy As Double = 4 * (i + 4) + 2
                Dim dx As Double = px + sx - c, dy As Double = py + sy - c
                Assert.Equal(Dark(source, sx, sy), Dark(turned, c - dy, c + dx))
                If Dark(source, sx, sy) Then darkSeen += 1
            Next
        Next
        Assert.InRange(darkSeen, 100, 341)
        ' Turning again turns the same source, not the turned copy.
        Win().TextBox2.Text = "0"
        Win().Button2.PerformClick()
        Assert.Equal(CInt(side), Win().PictureBox1.Image.Width)
        Assert.True(Dark(Win().PictureBox1.Image, px + 4 * 4 + 2, py + 4 * 4 + 2))
    End Sub

    <Fact>
    Sub SaveWritesPngThatOpensAndTurns()
        Generate("Hello, world!", 2, 0)
        Dim shown As Image = Win().PictureBox1.Image
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "mbarcode-save.png")
        Win().baocun(file)
        Using saved As Image = Image.FromFile(file)
            Assert.Equal(Imaging.ImageFormat.Png.Guid, saved.RawFormat.Guid)
            Assert.Equal(shown.Size, saved.Size)
        End Using
        Win().PictureBox1.Image = Nothing
        Win().dakai(file)
        Assert.Equal(shown.Size, Win().PictureBox1.Image.Size)
        Win().Button2.PerformClick()
        Assert.Equal(CInt(Math.Sqrt(shown.Width ^ 2 + shown.Height ^ 2)), Win().PictureBox1.Image.Width)
    End Sub
End Class
