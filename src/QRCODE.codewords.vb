Partial Module QRCODE

    Public Function encode_rs(ByVal data() As Integer, ByVal g() As Integer)
        Dim z As Integer 'd0,日中间值
        Dim Result(g.Length - 1) As Integer '生成多项式g(x) 初值为0
        Dim Len_data As Integer = data.Length '数据区长度
        Dim first As Integer '第一变量
        Dim Len_g As Integer = g.Length '生成多项式项数
        For q1 = 0 To Len_g - 2 '数据初始化
            Result(q1) = 0
        Next

        For i = Len_data - Len_g - 1 To 0 Step -1
            first = alpha(data(i) Xor Result(Len_g - 2), 1) '运算定律方法重要

            ' -1 stands for the log of zero.
            If first <> -1 Then '第一个不是0,第一个不是0肯定乘以0
                For j = Len_g - 2 To 1 Step -1
                    If g(j) <> -1 Then
                        z = (g(j) + first) Mod 255
                        Result(j) = Result(j - 1) Xor alpha(z, 0)
                    Else
                        Result(j) = Result(j - 1)
                    End If
                    z = (g(0) + first) Mod 255
                    Result(0) = alpha(z, 0)
                Next
            Else '第一值为零单独处理
                For j = Len_g - 2 To 1 Step -1
                    Result(j) = Result(j - 1)
                Next
                Result(0) = 0
            End If

        Next
        MsgBox("ok")
        Return Result
    End Function


    ''' <summary>
    ''' Divides shuju by g in GF(256) and returns the remainder. g holds exponents, and shuju is
    ''' changed in place.
    ''' </summary>
    Public Function encode(ByVal shuju() As Byte, ByVal g() As Byte)       ''shuju是数据区 g是生成多项式
        Dim c, z As Integer
        Dim result(g.Length - 2) As Byte
        ' shuju must end with g.Length-1 zero bytes. With 16 data bytes and an 11-term g, shuju
        ' has 26 entries, i runs 0 to 15, and the remainder is entries 16 to 25.
        For i = 0 To shuju.Length - g.Length
            c = shuju(i)
            ' A zero coefficient has no logarithm, and subtracting zero changes nothing.
            If c = 0 Then Continue For
            For v = 0 To g.Length - 1
                ' Column 1 of alpha is read as the log and column 0 as its inverse.
                z = Int(alpha(c, 1)) + Int(g(v))
                If z <> 255 Then
                    z = z Mod 255
                End If
                shuju(i + v) = shuju(i + v) Xor alpha(z, 0)
            Next
        Next
        For i = shuju.Length - g.Length + 1 To shuju.Length - 1
            result(i - shuju.Length + g.Length - 1) = shuju(i)
        Next
        Return result
    End Function


    ''' <summary>
    ''' Flips every cell where mask n's condition holds, with z as the row and z1 as the column. The
    ''' passed array itself is changed.
    ''' </summary>
    Public Function yanmo(ByVal shuju(,) As Boolean, ByVal n As Byte)
        Dim len1 As Byte = shuju.GetLength(0) - 1
        For z = 0 To len1
            For z1 = 0 To len1
                Select Case n
                    Case 0 'A *依据(*表示二进制乘方)：(i+j)%2=0 （j是当前行，i当前列）
                        If ((z + z1) Mod 2 = 0) Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                    Case 1 'B 依据:	j%2=0 （j是当前行，i当前列）
                        If z Mod 2 = 0 Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                    Case 2 ' C 依据：i%3=0 （j是当前行，i当前列）
                        If z1 Mod 3 = 0 Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                    Case 3 'D 依据：(i+j)%3=0 （j是当前行，i当前列）
                        If (z + z1) Mod 3 = 0 Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                    Case 4 'E 依据：(j/2 +i/3)%2=0 （j是当前行，i当前列） /是整除
                        If (z \ 2 + z1 \ 3) Mod 2 = 0 Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                    Case 5 'F 依据：j*i%2+j*i%3=0 （j是当前行，i当前列）
                        If ((z * z1) Mod 2 + (z * z1) Mod 3) = 0 Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                    Case 6 'G 依据：j*i%2+j*i%3%2=0 （j是当前行，i当前列）
                        If ((z * z1) Mod 2 + (z * z1) Mod 3) Mod 2 = 0 Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                    Case 7 'H 依据：j*i%3+(i+j)%2%2=0 （j是当前行，i当前列）
                        If ((z * z1) Mod 3 + (z + z1) Mod 2) Mod 2 = 0 Then
                            If shuju(z, z1) = True Then
                                shuju(z, z1) = False
                            Else
                                shuju(z, z1) = True
                            End If
                        End If
                End Select
            Next
        Next

        '###################################################################################################简单写法
        Dim x As String
        Dim c As String
        Dim st As String = ""
        Dim id As String = ""
        Dim gg As String = ""
        Dim i2 As Integer = 1
        Dim j As Integer = 1
        Select Case Form1.ComboBox2.SelectedIndex
            Case 0
                st = "01"
            Case 1
                st = "00"
            Case 2
                st = "11"
            Case 3
                st = "10"
        End Select
        st = st & Format(Int(jz(n, 10, 2)), "000") '后3位
        ' Ten zeros are appended so the mod-2 division by g leaves a 10-bit remainder. Leading
        ' zeros are dropped one at a time, so x always ends exactly 10 characters long, even when
        ' st is all zeros.
        x = st & "0000000000"  '和自动导入我做的那个提取算法是一致的
        Dim g As String = "10100110111"
        Dim gy As String = "101010000010010"
        While Len(x) >= 11
            If Mid(x, 1, 1) = 0 Then
                x = Mid(x, 2, Len(x))
            Else
                For cc = 1 To 11
                    If Mid(x, cc, 1) = Mid(g, cc, 1) Then
                        id = id & 0
                    Else
                        id = id & 1
                    End If
                Next
                ' Everything past the first 11 characters is still the appended zeros, so
                ' rebuilding the tail from zeros loses nothing.
                x = id & Left("00000", Len(x) - 11)
                id = ""
            End If
        End While
        ' 5 data bits plus 10 remainder bits make the 15-bit format word.
        c = st & x

        '反转后加减 g 
        For i3 = 1 To 15
            If Mid(c, i3, 1) = Mid(gy, i3, 1) Then
                gg = gg & 0
            Else
                gg = gg & 1
            End If
        Next

        ' Bits 1 to 8 go along row 8 and bits 15 down to 8 go up column 8, skipping index 6. At w
        ' = 8 both writes land on cell (8,8) with the same bit 8.
        For w = 0 To 8
            If w <> 6 Then '第7列空出
                '左右第一列操作
                shuju(8, w) = CBool(Mid(gg, i2, 1))
                shuju(w, 8) = CBool(Mid(gg, 16 - i2, 1))
                i2 = i2 + 1
            End If
        Next

        ' In these eight cells, column 8 takes bits 8 down to 1 and row 8 takes bits 8 to 15.
        For w = len1 - 7 To len1   '最后 7 位置操作'2013.04.19 添加
            '倒数第底部一行  倒数第根列操作
            shuju(w, 8) = CBool(Mid(gg, 9 - j, 1))
            shuju(8, w) = CBool(Mid(gg, j + 7, 1))
            j = j + 1
        Next
        ' Cell (len1-7, 8) is the fixed dark module. It must be set after the loop, because the
        ' loop first writes a format bit there.
        shuju(len1 - 7, 8) = True

        Return gs2(shuju)
    End Function
    ''' <summary>
    ''' Writes the '0'/'1' characters of shuju into the cells where shuzu is False, in two-column
    ''' strips from the right edge.
    ''' </summary>
    Public Function datain(ByVal shuju As String, ByVal shuzu As Boolean(,))
        Dim k As Integer
        Dim lenup, lendown, zp As Integer
        Dim max, dyi, pd As Integer
        Dim q1 As Byte
        Dim zxy(,) As Boolean
        Dim readshuju(,) As Boolean
        Dim len1 As Integer = shuzu.GetLength(0) - 1
        k = 1
        q1 = 2
        ReDim readshuju(len1, len1)  '是一个正方形阵列
        For j = len1 To 1 Step -2 '从最下面一行从右向左移动   从16  0步进-2
            ' With len1 = 20, strip j = 20 runs upward, 18 downward, and so on.
            If ((j + 2) Mod 4) = q1 Then ' q1=2  =2对 j=14 把14赋给现在的行Len(shuzu(0)) - 1
                lendown = len1
                lenup = 0
                zp = -1
            Else
                lendown = 0
                lenup = len1
                zp = 1
            End If '前4步
            ' Column 6 is skipped by moving to 5, which makes the later strips (3,2) and (1,0). q1
            ' becomes 1 so that (j+2) Mod 4 keeps the direction alternating.
            If j = 6 Then     '到第7列不填充
                j = j - 1
                q1 = 1
            End If
            For z = lendown To lenup Step zp '16到0步进1
                For z1 = j To j - 1 Step -1  '2到1步进-1
                    If shuzu(z, z1) = False Then
                        ' Free cells past the end of the string stay False, and k still counts
                        ' them.
                        If k < Len(shuju) + 1 Then
                            readshuju(z, z1) = Mid(shuju, k, 1)
                        Else
                            readshuju(z, z1) = False
                        End If
                        k = k + 1
                    End If
                Next
            Next
        Next

        '对数据进行掩模
        ReDim zxy(len1, len1)
        ' yanmo changes the array it is given, so each mask is applied to a fresh copy of
        ' readshuju.
        For i = 0 To len1 '16
            For j = 0 To len1
                zxy(i, j) = readshuju(i, j)
            Next
        Next
        zxy = yanmo(zxy, 0)
        pd = pingfen(zxy)
        dyi = 0
        For xing = 1 To 7 '掩模循环操作
            For i = 0 To len1
                For j = 0 To len1
                    zxy(i, j) = readshuju(i, j)
                Next
            Next
            max = pingfen(yanmo(zxy, xing))
            ' The comparison is strict, so on equal scores the lower mask number is kept.
            If pd > max Then '寻找最小
                pd = max
                dyi = xing
            End If
        Next
        ' A mask picked by the user replaces the scored choice.
        If Form1.CheckBox1.Checked = True Then
            dyi = Form1.ComboBox4.SelectedIndex
        End If
        Return yanmo(readshuju, dyi)   '计算完
    End Function
 


#Region "解码部分"   
    ''' <summary>
    ''' Samples a symbol drawn as draw2d draws it (dark modules on white, upright, any module size)
    ''' and returns its codeword bits in the order datain writes them, with the mask undone; ec and
    ''' ban get its EC level and version. Nothing when no symbol is found.
    ''' </summary>
    Public Function duqu(ByVal tu As Bitmap, ByRef ec As Integer, ByRef ban As Integer) As String
        Dim hei = Function(x As Integer, y As Integer) tu.GetPixel(x, y).GetBrightness() < 0.5
        Dim x0 As Integer = -1
        Dim y0, x1 As Integer
        ' The first dark pixel, row by row, is the top-left corner of the top-left finder.
        For y0 = 0 To tu.Height - 1
            For x = 0 To tu.Width - 1
                If hei(x, y0) Then x0 = x : Exit For
            Next
            If x0 >= 0 Then Exit For
        Next
        If x0 < 0 Then Return Nothing
        x1 = x0
        Do While x1 + 1 < tu.Width AndAlso hei(x1 + 1, y0)
            x1 += 1
        Loop
        ' The finder is 7 modules wide; the last dark pixel of its top row ends the symbol.
        Dim v As Single = (x1 - x0 + 1) / 7
        For x = tu.Width - 1 To x1 Step -1
            If hei(x, y0) Then x1 = x : Exit For
        Next
        Dim side As Integer = CInt((x1 - x0 + 1) / v)
        If side < 21 Or side > 177 Or (side - 17) Mod 4 <> 0 Or y0 + x1 - x0 >= tu.Height Then Return Nothing
        v = (x1 - x0 + 1) / side
        Dim shuzu(side - 1, side - 1) As Boolean
        For z = 0 To side - 1
            For z1 = 0 To side - 1
                shuzu(z, z1) = hei(CInt(Int(x0 + (z1 + 0.5) * v)), CInt(Int(y0 + (z + 0.5) * v)))
            Next
        Next
        ' The three finders with their separators must be as gs2 draws them.
        Dim biao(,) As Boolean = gs2(New Boolean(side - 1, side - 1) {})
        For z = 0 To 7
            For z1 = 0 To 7
                If shuzu(z, z1) <> biao(z, z1) Or shuzu(z, side - 1 - z1) <> biao(z, side - 1 - z1) Or shuzu(side - 1 - z, z1) <> biao(side - 1 - z, z1) Then Return Nothing
            Next
        Next
        ' Row 8 holds all 15 format bits: 1-8 in columns 0-8 but 6, 9-15 in the last seven columns.
        Dim gg As String = ""
        For w = 0 To side - 1
            If (w < 9 And w <> 6) Or w > side - 8 Then gg &= If(shuzu(8, w) Xor Mid("101010000010010", Len(gg) + 1, 1) = "1", "1", "0")
        Next
        ec = Array.IndexOf(New String() {"01", "00", "11", "10"}, Left(gg, 2))
        ban = (side - 17) \ 4
        shuzu = yanmo(shuzu, Convert.ToByte(Mid(gg, 3, 3), 2))
        Dim baoliu(side - 1, side - 1) As Boolean
        baoliu = gs1(baoliu)
        ' The strips of datain: two columns from the right edge, up and down in turn, column 6 skipped.
        Dim wei As New System.Text.StringBuilder
        Dim q1 As Integer = 2
        For j = side - 1 To 1 Step -2
            Dim shang As Boolean = ((j + 2) Mod 4) = q1
            If j = 6 Then
                j = 5
                q1 = 1
            End If
            For zz = 0 To side - 1
                Dim z As Integer = If(shang, side - 1 - zz, zz)
                For z1 = j To j - 1 Step -1
                    If Not baoliu(z, z1) Then wei.Append(If(shuzu(z, z1), "1", "0"))
                Next
            Next
        Next
        Return wei.ToString()
    End Function

    ''' <summary>
    ''' Reads the symbol in Form1.PictureBox1 back to text in Form1.TextBox5: undoes data's block
    ''' interleaving and hands each segment's data bits to qrdecode. No error correction.
    ''' </summary>
    Public Sub jiema()
        Dim ec, ban As Integer
        If Form1.PictureBox1.Image Is Nothing Then
            MsgBox("没有图片！")
            Exit Sub
        End If
        Dim wei As String = duqu(Form1.PictureBox1.Image, ec, ban)
        If wei Is Nothing Then
            MsgBox("未找到二维码！")
            Exit Sub
        End If
        ' Codeword i of every block comes before codeword i+1; only the longer blocks, after the
        ' first jcmk, have codeword sjmz.
        Dim kuai As Integer = jcmk(ec, ban - 1) + (bbzrl(ban - 1) - CInt(jcmk(ec, ban - 1)) * mkmz(ec, ban - 1)) \ (mkmz(ec, ban - 1) + 1)
        Dim kuaiwei(kuai - 1) As String
        Dim p As Integer = 1
        For i = 0 To sjmz(ec, ban - 1)
            For n = 0 To kuai - 1
                If i < sjmz(ec, ban - 1) Or n >= jcmk(ec, ban - 1) Then
                    kuaiwei(n) &= Mid(wei, p, 8)
                    p += 8
                End If
            Next
        Next
        Dim shuju As String = String.Join("", kuaiwei)
        ' Character count widths of szms, zmsz, bazj and zwen for versions 1-9, 10-26 and 27-40.
        Dim kuan(,) As Integer = {{10, 12, 14}, {9, 11, 13}, {8, 16, 16}, {8, 10, 12}}
        Dim zu As Integer = If(ban < 10, 0, If(ban < 27, 1, 2))
        Dim wenben As String = ""
        p = 1
        Do While p + 3 <= Len(shuju)
            Dim moshi As Integer = Array.IndexOf(New String() {"0001", "0010", "0100", "1101"}, Mid(shuju, p, 4))
            If moshi < 0 Then Exit Do
            ' Hanzi mode carries a 4-bit subset after its indicator.
            p += If(moshi = 3, 8, 4)
            Dim geshu As Integer = Convert.ToInt32(Mid(shuju, p, kuan(moshi, zu)), 2)
            p += kuan(moshi, zu)
            Dim changdu As Integer = New Integer() {(geshu \ 3) * 10 + New Integer() {0, 4, 7}(geshu Mod 3), (geshu \ 2) * 11 + (geshu Mod 2) * 6, geshu * 8, geshu * 13}(moshi)
            Dim duan As String = Mid(shuju, p, changdu)
            p += changdu
            Select Case moshi
                Case 0 : wenben &= fshuzi(duan)
                Case 1 : wenben &= fzmms(duan)
                Case 2 : wenben &= fbazj(duan)
                Case 3 : wenben &= fzwen(duan)
            End Select
        Loop
        Form1.TextBox5.Text = wenben
    End Sub
#End Region
End Module
