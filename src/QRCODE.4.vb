Imports MBarcode.classvar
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
        Dim lenth As Byte = shuju.GetLength(0) - 1
        Dim zhs(lenth, lenth) As Boolean
        For z = 0 To lenth
            For z1 = 0 To lenth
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
        Dim p As String = "0"  '第17位  前5位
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
        For w = lenth - 7 To lenth   '最后 7 位置操作'2013.04.19 添加
            '倒数第底部一行  倒数第根列操作
            shuju(w, 8) = CBool(Mid(gg, 9 - j, 1))
            shuju(8, w) = CBool(Mid(gg, j + 7, 1))
            j = j + 1
        Next
        ' Cell (lenth-7, 8) is the fixed dark module. It must be set after the loop, because the
        ' loop first writes a format bit there.
        shuju(lenth - 7, 8) = True

        c = Nothing
        st = Nothing
        x = Nothing
        g = Nothing
        gy = Nothing
        id = Nothing
        gg = Nothing
        p = Nothing
        i2 = Nothing
        j = Nothing
        zhs = gs2(shuju)
        Return (zhs)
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
                For zzzzzzz = j To j - 1 Step -1  '2到1步进-1
                    If shuzu(z, zzzzzzz) = False Then
                        ' Free cells past the end of the string stay False, and k still counts
                        ' them.
                        If k < Len(shuju) + 1 Then
                            readshuju(z, zzzzzzz) = Mid(shuju, k, 1)
                        Else
                            readshuju(z, zzzzzzz) = False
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

#End Region
End Module
