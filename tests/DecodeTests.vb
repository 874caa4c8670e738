Public Class DecodeTests
    Private Shared Function ReadBack() As String
        Assert.Empty(Messages(Sub() Win().Button4.PerformClick()))
        Return Win().TextBox5.Text
    End Function

    <Fact>
    Sub SavedSymbolOpensAndReadsBack()
        Generate("Hello, world!", 2, 0)
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "mbarcode-read.png")
        Win().baocun(file)
        Win().PictureBox1.Image = Nothing
        Win().dakai(file)
        Win().TextBox5.Text = ""
        Assert.Equal("Hello, world!", ReadBack())
    End Sub

    <Fact>
    Sub SymbolHoldsKnownCodewords()
        Generate("01234567", 0, 1, 0)
        Dim ec, ban As Integer
        Dim wei As String = QRCODE.duqu(Win().PictureBox1.Image, ec, ban)
        Assert.Equal(1, ec)
        Assert.Equal(1, ban)
        Dim expected() As Integer = {16, 32, 12, 86, 97, 128, 236, 17, 236, 17, 236, 17, 236, 17, 236, 17, 165, 36, 212, 193, 237, 54, 199, 135, 44, 85}
        Assert.Equal(String.Concat(expected.Select(Function(b) Convert.ToString(b, 2).PadLeft(8, "0"c))), wei.Substring(0, 208))
    End Sub

    <Theory>
    <InlineData("01234567890123456789", 0, 3)>
    <InlineData("HELLO WORLD", 1, 2)>
    <InlineData("Hello, world!", 2, 0)>
    <InlineData("中文编码", 3, 1)>
    <InlineData("中Ab123456c", 4, 1)>
    Sub EachModeReadsBack(ByVal text As String, ByVal mode As Integer, ByVal level As Integer)
        Generate(text, mode, level)
        Assert.Equal(text, ReadBack())
    End Sub

    <Fact>
    Sub LongSymbolsWithVersionInformationAndUnequalBlocksReadBack()
        Dim cases = {({New String("5"c, 300), 0, 1, "Version: 8"}),
                     ({String.Concat(Enumerable.Repeat("Lorem ipsum dolor sit amet ", 38)).Substring(0, 1000), 2, 0, "Version: 22"}),
                     ({String.Concat(Enumerable.Repeat("abcdefghij", 87)).Substring(0, 868), 2, 2, "Version: 28"})}
        For Each c In cases
            Generate(c(0), c(1), c(2))
            Assert.Equal(c(3), Win().Label2.Text)
            Assert.Equal(c(0), ReadBack())
        Next
    End Sub

    <Fact>
    Sub NoPictureOrNoSymbolGivesMessage()
        Win().PictureBox1.Image = Nothing
        Assert.Contains("没有图片！", Assert.Single(Messages(Sub() Win().Button4.PerformClick())))
        Dim blank As New Bitmap(100, 100)
        Graphics.FromImage(blank).Clear(Color.White)
        Win().PictureBox1.Image = blank
        Assert.Contains("未找到二维码！", Assert.Single(Messages(Sub() Win().Button4.PerformClick())))
    End Sub
End Class
