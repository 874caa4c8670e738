Public Class AutoModeTests
    ''' <summary>Runs auto_mod on its own thread so that an endless loop fails the test instead of hanging it.</summary>
    Private Function Split(ByVal text As String) As String
        Win()
        Dim result As Object = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              result = QRCODE.auto_mod(text, 0)
                                          Catch ex As Exception
                                              result = ex
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Assert.True(t.Join(10000), "auto_mod did not finish on " & text)
        Return Assert.IsType(Of String)(result)
    End Function

    <Fact>
    Sub DigitRunAfterByteStartEndsTheByteSegment()
        Assert.Equal(QRCODE.bazj("ABc") & QRCODE.szms("123456") & QRCODE.bazj("d"), Split("ABc123456d"))
        Assert.Equal(QRCODE.zwen("中") & QRCODE.bazj("Ab") & QRCODE.szms("123456") & QRCODE.bazj("c"), Split("中Ab123456c"))
        Assert.Empty(Generate("ABc123456d", 4, 1))
        Assert.Equal("ABc123456d", Zbar())
    End Sub

    <Fact>
    Sub BarIsNotAlphanumeric()
        Assert.Equal(QRCODE.zmsz("ABCDEF") & QRCODE.bazj("|GHIJ"), Split("ABCDEF|GHIJ"))
        Assert.Empty(Generate("ABCDEF|GHIJ", 4, 1))
        Assert.Equal("ABCDEF|GHIJ", Zbar())
    End Sub

    <Fact>
    Sub TextNoRuleTakesGivesMessageAndNoPicture()
        Dim said = Generate("", 4, 1)
        Assert.Single(said)
        Assert.Null(Win().PictureBox1.Image)
    End Sub
End Class
