Public Class Form1
    ' Read and moved on by data and auto_mod in automatic mode.
    Public ad As Integer
    Public textstr As String

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        chushihua()
        ComboBox2.SelectedIndex = 1
        ComboBox3.SelectedIndex = 4
        ComboBox4.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Select Case ComboBox3.SelectedIndex
            Case 0 : data(szms(TextBox1.Text))
            Case 1 : data(zmsz(TextBox1.Text))
            Case 2 : data(bazj(TextBox1.Text))
            Case 3 : data(zwen(TextBox1.Text))
            Case 4
                ad = 0
                textstr = TextBox1.Text
                Dim shuju As String = auto_mod(textstr, ad)
                If shuju = "o" Then
                    MsgBox("无法自动编码该文本！")
                Else
                    data(shuju)
                End If
        End Select
    End Sub
End Class
