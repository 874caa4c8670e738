''' <summary>
''' Reaches the program's own default instance of Form1, shown once so that its Load fills the
''' tables, and closes the message boxes the code opens so that a test can read what they said.
''' </summary>
Module Helpers
    Function Win() As Form1
        Dim f As Form1 = Global.MBarcode.My.MyProject.Forms.Form1
        If Not f.Visible Then f.Show()
        Return f
    End Function

    ''' <summary>Sets the controls as a user would, presses generate, and returns the messages shown.</summary>
    Function Generate(ByVal text As String, ByVal mode As Integer, ByVal level As Integer, Optional ByVal mask As Integer = -1) As List(Of String)
        Dim f As Form1 = Win()
        f.TextBox1.Text = text
        f.ComboBox3.SelectedIndex = mode
        f.ComboBox2.SelectedIndex = level
        f.CheckBox1.Checked = mask >= 0
        If mask >= 0 Then f.ComboBox4.SelectedIndex = mask
        f.PictureBox1.Image = Nothing
        f.Label2.Text = ""
        Return Messages(Sub() f.Button1.PerformClick())
    End Function

    Function Messages(ByVal act As Action) As List(Of String)
        Dim said As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If o IsNot Win() Then
                                       ' Mono's message box keeps its prompt in a private string field.
                                       said.Add(String.Join(" ", o.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(o))))
                                       o.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Stop()
        End Try
        Return said
    End Function

    ''' <summary>Saves the shown picture and has zbarimg, an outside QR reader, read it.</summary>
    Function Zbar() As String
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "mbarcode-test.png")
        Win().PictureBox1.Image.Save(file, Imaging.ImageFormat.Png)
        Dim p As Process = Process.Start(New ProcessStartInfo("zbarimg", "-q --raw " & file) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim said As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return said.TrimEnd(ControlChars.Lf)
    End Function
End Module
