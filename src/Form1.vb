''' <summary>
''' Connects the form's controls to the QR code encoder and reader. Encoding passes TextBox1's text
''' through the segment encoder picked in ComboBox3, where index 4 lets auto_mod split the text, and
''' hands the bits to data. The other buttons open a picture into PictureBox1, save it as PNG, turn
''' it, or read it back through jiema. All of these work on PictureBox1.Image.
''' </summary>
Public Class Form1
    ' Read and moved on by data and auto_mod in automatic mode.
    Public ad As Integer
    Public textstr As String

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        chushihua()
        ' Index 1 makes yanmo write the level bits "00".
        ComboBox2.SelectedIndex = 1
        ' Index 4 is the automatic mode.
        ComboBox3.SelectedIndex = 4
        ' This mask is used only when CheckBox1 is checked.
        ComboBox4.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Select Case ComboBox3.SelectedIndex
            Case 0 : data(szms(TextBox1.Text))
            Case 1 : data(zmsz(TextBox1.Text))
            Case 2 : data(bazj(TextBox1.Text))
            Case 3 : data(zwen(TextBox1.Text))
            Case 4
                ' With n = 0, auto_mod uses thresholds bl1 = 6, bl3 = 6, bl4 = 11 and n1 = 13.
                ad = 0
                textstr = TextBox1.Text
                Dim shuju As String = auto_mod(textstr, ad)
                ' auto_mod returns "o" for empty text, or where no rule fits the next character.
                If shuju = "o" Then
                    MsgBox("无法自动编码该文本！")
                Else
                    data(shuju)
                End If
        End Select
    End Sub

    ' Turns the picture last drawn or opened by the angle typed; a turned copy is never turned again.
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        If PictureBox1.Image Is Nothing Then Exit Sub
        If PictureBox1.Image IsNot bmp Then bmps = PictureBox1.Image
        ' The canvas side is the diagonal: 300×400 gives 500 and an offset of (100, 50), so the
        ' picture stays whole at any angle.
        bmpsize = Math.Sqrt(bmps.Width ^ 2 + bmps.Height ^ 2)
        po = New PointF((bmpsize - bmps.Width) / 2, (bmpsize - bmps.Height) / 2)
        ' Val gives 0 for text that is not a number.
        jd = Val(TextBox2.Text)
        tranmap()
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button5.Click
        Using dlg As New SaveFileDialog With {.Filter = "PNG|*.png", .DefaultExt = "png"}
            If dlg.ShowDialog() = DialogResult.OK Then baocun(dlg.FileName)
        End Using
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Using dlg As New OpenFileDialog With {.Filter = "图片|*.png;*.bmp;*.jpg;*.jpeg;*.gif|*.*|*.*"}
            If dlg.ShowDialog() = DialogResult.OK Then dakai(dlg.FileName)
        End Using
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        jiema()
    End Sub

    ''' <summary>Saves the picture shown, made or turned, as PNG.</summary>
    Public Sub baocun(ByVal lujing As String)
        PictureBox1.Image.Save(lujing, Imaging.ImageFormat.Png)
    End Sub

    ''' <summary>Shows a picture file; the turn button and the reader then use it.</summary>
    Public Sub dakai(ByVal lujing As String)
        Using tu As Image = Image.FromFile(lujing)
            ' The copy lets the Using block dispose the image read from the file, so the file does
            ' not stay locked.
            PictureBox1.Image = New Bitmap(tu)
        End Using
        PictureBox1.SizeMode = If(PictureBox1.Image.Width > PictureBox1.Width, PictureBoxSizeMode.Zoom, PictureBoxSizeMode.Normal)
    End Sub
End Class
