' Scores a square Boolean cell grid and draws one to a bitmap on the main form. pingfen sums four
' terms: 40 per 1-0-1-1-1-0-1 strip, a spread measure over 4x4 blocks, twice the lengths of long
' same-color runs, and the dark share's distance from one half. draw2d takes its scale and caption
' position from form text boxes, paints the cells, then swaps the bitmap into the picture box.
Imports System.Math

Partial Module QRCODE
    Public Function pingfen(ByVal shuzu(,) As Boolean)
        Dim gf, b, xm, ym, idx, ks As Integer
        Dim nd As Byte
        ' Held in a Byte, so a side above 256 or an empty grid overflows this conversion.
        Dim sdz As Byte = shuzu.GetLength(0) - 1
        Dim ZB As Integer = 0
        Dim sddf As Single = 0
        Dim MD As Single
        Dim XM2(), XM1() As Integer
        Dim i, j, n
        gf = 0
        b = 0
        ReDim XM2(0 To 2 * sdz + 1)
        Dim zj, zj2, zj3, zj4, zf As Single
        Dim md2 As Integer
        Dim pd, pd2 As Boolean
        ' i stops at sdz-6 so i+6 stays inside; the first test scans down a column, the second
        ' along a row.
        For i = 0 To sdz - 6
            For j = 0 To sdz
                pd = shuzu(i, j) And Not shuzu(i + 1, j) And shuzu(i + 2, j) And shuzu(i + 3, j) And shuzu(i + 4, j) And Not shuzu(i + 5, j) And shuzu(i + 6, j)
                If pd Then
                    sddf += 40
                End If
                pd = shuzu(j, i) And Not shuzu(j, i + 1) And shuzu(j, i + 2) And shuzu(j, i + 3) And shuzu(j, i + 4) And Not shuzu(j, i + 5) And shuzu(j, i + 6)
                If pd Then
                    sddf += 40
                End If
            Next
        Next
        For i = 0 To sdz
            gf = 0 : b = 0
            For j = 0 To sdz
                ' In a single-line If both statements are conditional, so ZB ends as the total
                ' dark count.
                If shuzu(i, j) Then ZB += 1 : gf += 1
                If shuzu(j, i) Then b += 1
            Next
            XM2(i) = gf : XM2(i + sdz + 1) = b
            md2 = md2 + gf + b
        Next
        MD = md2 / (2 * sdz + 2)
        For i = 0 To 2 * sdz + 1
            zj += (XM2(i) - MD) ^ 2
        Next
        zj /= md2
        zj2 = 0 : nd = 0 : idx = 0 : zj3 = 0
        ' Count of 4x4 blocks starting at 9 in steps of 4; a 21-side grid gives sdz 20, ks 9,
        ' blocks at 9, 13 and 17, the last ending at 20.
        ks = ((sdz - 8) / 4) ^ 2
        ReDim XM1(0 To ks - 1)
        For i = 9 To sdz Step 4
            For j = 9 To sdz Step 4
                nd = 0
                For md2 = 0 To 3
                    For n = 0 To 3
                        pd = shuzu(i + md2, j + n)
                        If pd Then nd += 1
                    Next
                Next
                XM1(idx) = nd
                idx += 1
                ' Builds the mean dark count per block, between 0 and 16.
                zj2 += nd / ks
            Next
        Next
        For i = 0 To ks - 1
            zj3 += (XM1(i) - zj2) ^ 2
        Next
        ' Square root of the summed squared deviations over the mean; all-empty blocks make that
        ' mean 0.
        zj3 = zj3 ^ 0.5 / zj2
        ym = 0 : xm = 0 : zj4 = 0
        For i = 0 To sdz
            For j = 0 To sdz - 1
                ' Counters count equal neighbour pairs, so an L-cell run reaches L-1; only runs of
                ' 6 or more cells add, and 7 in a row adds 6.
                pd = shuzu(i, j) = shuzu(i, j + 1) : pd2 = shuzu(j, i) = shuzu(j + 1, i)
                If pd Then
                    ym += 1
                Else
                    If ym > 4 Then
                        zj4 = zj4 + ym
                        ym = 0
                    Else
                        ym = 0
                    End If
                End If
                If pd2 Then
                    xm += 1
                Else
                    If xm > 4 Then
                        zj4 = zj4 + xm
                        xm = 0
                    Else
                        xm = 0
                    End If
                End If
            Next
            ' The end of a row or column breaks its run too, so no run goes on into the next line.
            If ym > 4 Then zj4 = zj4 + ym
            If xm > 4 Then zj4 = zj4 + xm
            ym = 0 : xm = 0
        Next
        zf = (zj3 * sdz * 2 + zj4 * 2)
        ' Adds 10 per 5% away from half dark; 60% dark adds 20.
        sddf += Abs(ZB / shuzu.Length - 0.5) / 0.05 * 10 + zf
        Return sddf
    End Function
    Public Sub draw2d(ByVal shuzu(,) As Boolean)
        Dim i, b
        Dim size As Integer = shuzu.GetLength(0) - 1
        Dim bitmap As Bitmap
        Dim gfx As Graphics
        Dim black As New SolidBrush(Color.Black)
        Dim mFont As Font
        Dim c1, c2, v As Single
        ' Empty or non-numeric input falls back to caption x 10 and scale 2 pixels per cell.
        If (Len(Form1.TextBox3.Text) = 0 Or Not IsNumeric(Form1.TextBox3.Text)) Then
            c1 = 10
        Else
            c1 = CSng(Form1.TextBox3.Text)
        End If
        If (Len(Form1.TextBox4.Text) = 0 Or Not IsNumeric(Form1.TextBox4.Text)) Then
            c2 = 10
        Else
            c2 = CSng(Form1.TextBox4.Text)
        End If
        If (Len(Form1.TextBox6.Text) = 0 Or Not IsNumeric(Form1.TextBox6.Text)) Then
            v = 2
        Else
            v = CSng(Form1.TextBox6.Text)
        End If
        mFont = New System.Drawing.Font("arial", v * 5)
        ' 4 cells of margin left and top, caption room below; 21 cells at scale 2 give 60 by 72
        ' pixels.
        bitmap = New Bitmap(CInt(v * (size + 10)), CInt(v * (size + 16)))
        Form1.PictureBox1.Refresh()
        gfx = Graphics.FromImage(bitmap)
        gfx.FillRectangle(Brushes.White, 0, 0, v * (size + 10), v * (size + 16))

        For i = 0 To size
            For b = 0 To size
                If shuzu(i, b) Then
                    ' Second index maps to x and first to y.
                    gfx.FillRectangle(black, v * (b + 4), v * (i + 4), v, v)
                End If
            Next
        Next
        gfx.DrawString(Form1.TextBox1.Text, mFont, Brushes.Black, c1, v * (size + 8))
        gfx.Dispose() : black.Dispose() : mFont.Dispose()
        ' The old image is disposed only after the new one is assigned, so the box never holds a
        ' disposed image.
        Dim jiutu As Image = Form1.PictureBox1.Image
        Form1.PictureBox1.Image = bitmap
        If jiutu IsNot Nothing Then jiutu.Dispose()

        If bitmap.Width > Form1.PictureBox1.Width Then
            Form1.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        Else
            Form1.PictureBox1.SizeMode = PictureBoxSizeMode.Normal
        End If
        If Form1.Button5.Enabled = False Then Form1.Button5.Enabled = True
    End Sub
End Module
