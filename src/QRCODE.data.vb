' Turns a marked-up bit string into a drawn QR symbol. It picks the smallest version whose
' capacity-table entry holds the bits, strips the a/b marker runs to suit that version range, then
' terminates and pads the stream to the full data capacity. The bytes are split into blocks, each
' block goes through encode to get its check bytes, and data and check bytes are interleaved
' column by column into one bit string. That string is laid into a Boolean module grid handled by
' gs1, datain and draw2d in turn. In automatic mode Form1.ad and Form1.textstr are shared with
' auto_mod, and the routine calls itself again when the version found does not match ad.
Partial Module QRCODE


    Public Sub data(ByVal shuju As String)
        Dim layer, time, j As Byte
        Dim version, i, n, m As Object
        Dim shuzu() As Integer
        Dim miyue(,), zhengli(,) As Byte
        Dim pian As Integer
        Dim str As String
        Dim d(), k(), nn() As Byte
        Dim mz As Byte

        ' The combo box index is the error-correction level and is the first index into every
        ' per-version table below.
        Dim ec_level As Byte = Form1.ComboBox2.SelectedIndex
        ' Index 4 is automatic mode: markers are stripped according to Form1.ad before the version
        ' is known, so the version found must then be checked against ad.
        If Form1.ComboBox3.SelectedIndex = 4 Then
            Select Case Form1.ad
                Case 0
                    shuju = Replace(shuju, "a0000", "")
                    shuju = Replace(shuju, "b00000000", "")

                Case 1
                    shuju = Replace(shuju, "a00", "")
                    shuju = Replace(shuju, "b", "")

                Case 2
                    shuju = Replace(shuju, "a", "")
                    shuju = Replace(shuju, "b", "")

            End Select
            ' The first version whose byte capacity times 8 is strictly larger than the bit count
            ' wins, and j is the 1-based version, e.g. loop index 4 gives version 5. Reaching
            ' index 39 without a fit stops with a message.
            For version = 0 To 39 '确定版本号
                If (bbrl(ec_level, version) * 8 - Len(shuju)) > 0 Then
                    j = version + 1
                    Form1.Label2.Text = "Version: " & j
                    Exit For
                ElseIf version = 39 Then
                    MsgBox("数据容量超出极限！")
                    Exit Sub
                End If
            Next
            '确定编码方案
            Select Case Form1.ad
                ' ad 0 expects versions 1 to 9, ad 1 versions 10 to 26 and ad 2 versions 27 to 40.
                ' On a mismatch ad is moved and the text is re-encoded through auto_mod, and this
                ' call exits, so only the innermost call draws.
                Case 0
                    If j > 9 Then
                        Form1.ad += 1
                        data(auto_mod(Form1.textstr, Form1.ad))
                        Exit Sub
                    End If
                Case 1
                    If j < 10 Or j > 26 Then
                        Form1.ad += 1
                        data(auto_mod(Form1.textstr, Form1.ad))
                        Exit Sub
                    End If
                Case 2
                    If j < 27 Then
                        Form1.ad -= 2
                        data(auto_mod(Form1.textstr, Form1.ad))
                        Exit Sub
                    End If
            End Select

        Else
            For version = 0 To 39 '确定版本号
                If (bbrl(ec_level, version) * 8 - Len(shuju)) > 0 Then
                    j = version + 1
                    Form1.Label2.Text = "Version: " & j
                    Exit For
                ElseIf version = 39 Then
                    MsgBox("数据容量超出极限！")
                    Exit Sub
                End If
            Next
            ' Here the version is chosen with the markers still in the string, then the markers
            ' for that version range are removed.
            If j < 10 Then
                shuju = Replace(shuju, "a0000", "")
                shuju = Replace(shuju, "b00000000", "")
            ElseIf j > 9 And j < 27 Then
                shuju = Replace(shuju, "a00", "")
                shuju = Replace(shuju, "b", "")
            Else
                shuju = Replace(shuju, "a", "")
                shuju = Replace(shuju, "b", "")
            End If
        End If
        '终止码
        shuju = shuju & "0000"
        ' After the four-zero terminator the stream is zero-filled to a multiple of 8 bits.
        If Len(shuju) Mod 8 > 0 Then
            For i = 1 To 8 - (Len(shuju) Mod 8)
                shuju = shuju & "0"
            Next
        End If
        ' Assigning to an Integer rounds, e.g. capacity 16 bytes with 9 used gives (16 - 9 + 0.1)
        ' / 2 = 3.55, so 4 pad pairs, and the extra byte is cut off by the Mid below.
        pian = (bbrl(ec_level, j - 1) - Len(shuju) / 8 + 0.1) / 2
        For i = 1 To pian '补齐码
            shuju = shuju & "1110110000010001"
        Next

        shuju = Mid(shuju, 1, bbrl(ec_level, j - 1) * 8)
        ReDim shuzu(Len(shuju) / 8 - 1)
        For i = 1 To Len(shuju) Step 8   '转换到10进制
            shuzu((i - 1) / 8) = jz(Mid(shuju, i, 8), 2, 10)
        Next

        ' Rows are jcmk plus the count of one-byte-longer blocks, taken as the codewords left
        ' after jcmk blocks of mkmz divided by mkmz + 1. Columns hold the mkmz - sjmz check bytes.
        ReDim miyue(jcmk(ec_level, j - 1) + (bbzrl(j - 1) - Int(jcmk(ec_level, j - 1)) * Int(mkmz(ec_level, j - 1))) / (mkmz(ec_level, j - 1) + 1) - 1, mkmz(ec_level, j - 1) - sjmz(ec_level, j - 1) - 1)

        ' When the total codeword count equals jcmk blocks of mkmz, every block has the same size
        ' and tupian needs only mkmz columns.
        If bbzrl(j - 1) = Int(jcmk(ec_level, j - 1)) * Int(mkmz(ec_level, j - 1)) Then
            layer = jcmk(ec_level, j - 1) - 1
            time = mkmz(ec_level, j - 1) - 1
            Dim tupian(layer, time) As Byte

            ' Row i / sjmz receives sjmz consecutive data bytes, and columns from sjmz up stay
            ' zero, so d holds the block's data followed by zeros up to mkmz bytes.
            For i = 0 To shuzu.Length - 1 Step sjmz(ec_level, j - 1)
                For n = 0 To sjmz(ec_level, j - 1) - 1
                    tupian(i / sjmz(ec_level, j - 1), n) = shuzu(i + n)
                Next
            Next

            zhengli = tupian
            ReDim nn(mkmz(ec_level, j - 1) - sjmz(ec_level, j - 1) - 1)
            ReDim d(mkmz(ec_level, j - 1) - 1)

            For i = 0 To jcmk(ec_level, j - 1) - 1
                For n = 0 To d.GetLength(0) - 1
                    d(n) = tupian(i, n)
                Next
                ' The row's check bytes come from encode with jcdxs of the check-byte count and
                ' fill the same row of miyue.
                nn = encode(d, jcdxs(mkmz(ec_level, j - 1) - sjmz(ec_level, j - 1)))
                For m = 0 To nn.Length - 1
                    miyue(i, m) = nn(m)
                Next
            Next

        Else
            ' layer is the last row index over both block sizes, and tupian gets mkmz + 1 columns
            ' so the longer blocks fit.
            layer = jcmk(ec_level, j - 1) + (bbzrl(j - 1) - Int(jcmk(ec_level, j - 1)) * Int(mkmz(ec_level, j - 1))) / (mkmz(ec_level, j - 1) + 1) - 1
            time = mkmz(ec_level, j - 1)
            Dim tupian((layer), time) As Byte

            For i = 0 To Int(jcmk(ec_level, j - 1)) * Int(sjmz(ec_level, j - 1)) - 1 Step sjmz(ec_level, j - 1)
                For n = 0 To sjmz(ec_level, j - 1) - 1
                    tupian(i / sjmz(ec_level, j - 1), n) = shuzu(i + n)
                Next
            Next

            ReDim k(mkmz(ec_level, j - 1) - sjmz(ec_level, j - 1) - 1)
            For i = 0 To jcmk(ec_level, j - 1) - 1
                ReDim d(mkmz(ec_level, j - 1) - 1)
                For n = 0 To d.Length - 1
                    d(n) = tupian(i, n)
                Next
                k = encode(d, jcdxs(mkmz(ec_level, j - 1) - sjmz(ec_level, j - 1)))
                For m = 0 To k.Length - 1
                    miyue(i, m) = k(m)
                Next
                Erase d
            Next
            ' The remaining bytes form blocks of sjmz + 1 starting right after the short blocks.
            ' mz turns a start offset into a row, e.g. with jcmk 2 and sjmz 15, offsets 30 and 46
            ' land in rows 2 and 3.
            For i = Int(jcmk(ec_level, j - 1)) * Int(sjmz(ec_level, j - 1)) To shuzu.Length - 1 Step sjmz(ec_level, j - 1) + 1

                For n = 0 To sjmz(ec_level, j - 1)
                    mz = (i - Int(jcmk(ec_level, j - 1)) * Int(sjmz(ec_level, j - 1))) / (Int(sjmz(ec_level, j - 1)) + 1) + jcmk(ec_level, j - 1)
                    tupian(mz, n) = shuzu(i + n)
                Next
            Next
            ReDim nn(mkmz(ec_level, j - 1) - sjmz(ec_level, j - 1) - 1)
            For i = jcmk(ec_level, j - 1) To layer
                ' Long blocks pass mkmz + 1 entries to encode, one more than short blocks.
                ReDim d(mkmz(ec_level, j - 1))
                For n = 0 To mkmz(ec_level, j - 1)
                    d(n) = tupian(i, n)
                Next
                k = encode(d, jcdxs(mkmz(ec_level, j - 1) - sjmz(ec_level, j - 1)))
                For m = 0 To k.Length - 1
                    miyue(i, m) = k(m)
                Next
                Erase d
            Next
            zhengli = tupian
        End If
        Dim strout, strin As String
        strin = Nothing  '清空
        strout = Nothing
        '转换到2进制
        pian = zhengli.GetLength(0)
        ' In the equal-size case zhengli has exactly jcmk rows.
        If zhengli.GetLength(0) = jcmk(ec_level, j - 1) Then
            ' Data bytes are read column by column across all blocks, each written as 8 binary
            ' digits.
            For i = 0 To sjmz(ec_level, j - 1) - 1
                For n = 0 To jcmk(ec_level, j - 1) - 1
                    strin += Format(Int(jz(zhengli(n, i), 10, 2)), "00000000")
                Next
            Next
        Else
            For i = 0 To sjmz(ec_level, j - 1) - 1
                For n = 0 To layer
                    strin += Format(Int(jz(zhengli(n, i), 10, 2)), "00000000")
                Next
            Next
            ' The extra last data byte of each long block follows after the shared columns.
            For m = jcmk(ec_level, j - 1) To zhengli.GetLength(0) - 1
                strin += Format(Int(jz(zhengli(m, sjmz(ec_level, j - 1)), 10, 2)), "00000000")
            Next
        End If
        ' Check bytes are interleaved the same way, every block per column, and appended after the
        ' data bits.
        For i = 0 To miyue.GetLength(1) - 1
            For n = 0 To miyue.GetLength(0) - 1
                strout += Format(Int(jz(miyue(n, i), 10, 2)), "00000000")
            Next
        Next
        '密码数据
        str = strin + strout
        Dim luoji(,) As Boolean
        ' An upper bound of 4j + 16 gives a side of 4j + 17 modules, 21 for version 1.
        ReDim luoji(j * 4 + 16, j * 4 + 16) '添加功能码
        ' The grid is replaced by each call's return value: gs1 first, then datain with the bit
        ' string, then draw2d renders it.
        luoji = gs1(luoji)

        luoji = datain(str, luoji)

        draw2d(luoji)
    End Sub

End Module
