' Turns input text into QR-style bit strings, with one encoder per mode: digits, alphanumeric
' table characters, single bytes and double-byte characters. Each encoder slices the text,
' converts each piece to binary through jz and pads it to a fixed width. It then prefixes a mode
' indicator, a literal marker letter and the zero-padded length. jcdxs separately returns a byte
' array chosen by its argument from the jiucuo tables.
Partial Module QRCODE


    ''' <summary>
    ''' Returns the table whose suffix equals n. For any other n it returns the zeroed array of n+1
    ''' bytes declared below.
    ''' </summary>
    Function jcdxs(ByVal n As Byte)
        Dim jc(n) As Byte
        Select Case n
            Case 7 : jc = jiucuo7
            Case 10 : jc = jiucuo10
            Case 13 : jc = jiucuo13
            Case 15 : jc = jiucuo15
            Case 16 : jc = jiucuo16
            Case 17 : jc = jiucuo17
            Case 18 : jc = jiucuo18
            Case 20 : jc = jiucuo20
            Case 22 : jc = jiucuo22
            Case 24 : jc = jiucuo24
            Case 26 : jc = jiucuo26
            Case 28 : jc = jiucuo28
            Case 30 : jc = jiucuo30
            Case 32 : jc = jiucuo32
            Case 34 : jc = jiucuo34
            Case 36 : jc = jiucuo36
            Case 40 : jc = jiucuo40
            Case 42 : jc = jiucuo42
            Case 44 : jc = jiucuo44
            Case 46 : jc = jiucuo46
            Case 48 : jc = jiucuo48
            Case 50 : jc = jiucuo50
            Case 52 : jc = jiucuo52
            Case 54 : jc = jiucuo54
            Case 56 : jc = jiucuo56
            Case 58 : jc = jiucuo58
            Case 60 : jc = jiucuo60
            Case 62 : jc = jiucuo62
            Case 64 : jc = jiucuo64
            Case 66 : jc = jiucuo66
            Case 68 : jc = jiucuo68
        End Select
        Return jc
    End Function

    ''' <summary>
    ''' Converts through a 32-bit integer, so value must parse in fromBase and fit Int32. The result
    ''' has no padding.
    ''' </summary>
    Function jz(ByVal value As String, ByVal fromBase As Integer, ByVal toBase As Integer) As Object
        Dim r As Integer = Convert.ToInt32(value, fromBase)
        Return Convert.ToString(r, toBase)
    End Function

    ' 数字模式
    Function szms(ByVal shuju As String)
        Dim b As Object
        Dim m As Integer
        m = Len(shuju)
        Dim szm As String = ""
        Dim w As String = ""
        ' Groups of three digits give 10 bits. A leftover one or two digits give 4 or 7 bits, held
        ' in w so they land after the full groups. For "12345", "123" gives 0001111011, then "45"
        ' gives 0101101.
        For b = 1 To m Step 3
            If m - b = 0 Then
                w = Format(Int(jz(Right(shuju, 1), 10, 2)), "0000")
            ElseIf m - b = 1 Then
                w = Format(Int(jz(Right(shuju, 2), 10, 2)), "0000000")
            Else
                szm = szm & Format(Int(jz(Mid(shuju, b, 3), 10, 2)), "0000000000")
            End If
        Next
        szm = szm & w
        ' 模式指示符
        szm = "0001" & "a" & Format(Int(jz(m, 10, 2)), "00000000000000") & szm
        szms = szm
    End Function

    ' 字母数字模式
    Function zmsz(ByVal shuju As String)
        Dim b As Object
        Dim m As Integer
        m = Len(shuju)
        Dim szm As String = ""
        Dim w As String = ""
        For b = 1 To m Step 2
            If m - b = 0 Then
                w = Format(Int(jz(CStr(Array.IndexOf(bmb, Right(shuju, 1))), 10, 2)), "000000")
            Else
                ' A pair with table indices i and j becomes i*45+j in 11 bits. An odd final
                ' character takes 6 bits.
                szm = szm & Format(Int(jz(CStr(Array.IndexOf(bmb, Mid(shuju, b, 1)) * 45 + Array.IndexOf(bmb, Mid(shuju, b + 1, 1))), 10, 2)), "00000000000")
            End If
        Next
        szm = szm & w
        ' 模式指示符
        szm = "0010" & "a" & Format(Int(jz(m, 10, 2)), "0000000000000") & szm
        zmsz = szm
    End Function

    ' 字节模式
    Function bazj(ByVal shuju As String)
        Dim b As Object
        Dim m As Integer
        m = Len(shuju)
        Dim szm As String = ""
        For b = 1 To m
            ' Each character's Asc code becomes 8 bits, and the length field is 16 bits.
            szm = szm & Format(Int(jz(CStr(Asc(Mid(shuju, b, 1))), 10, 2)), "00000000")
        Next
        ' 模式指示符
        szm = "0100" & "b" & Format(Int(jz(m, 10, 2)), "0000000000000000") & szm
        bazj = szm
    End Function

    ' 汉字模式
    Function zwen(ByVal shuju As String)
        Dim b As Object
        Dim m As Integer
        m = Len(shuju)
        Dim szm As String = ""
        Dim w As String
        For b = 1 To m
            ' A double-byte character has a negative Asc, so adding 65536 gives its two bytes as
            ' four hex digits, with the lead byte on the left.
            w = jz(CStr(65536 + Asc(Mid(shuju, b, 1))), 10, 16)
            ' Lead bytes 161–170 are offset by 161 and lead bytes 176–250 by 166, with 96 codes
            ' per row. For example, lead 176 and trail 161 give (176-166)*96+0 = 960, written as
            ' 13 bits. Characters outside both ranges add no bits but still count in m.
            If Int(jz(Left(w, 2), 16, 10)) > 160 And Int(jz(Left(w, 2), 16, 10)) < 171 Then
                szm = szm & Format(Int(jz(CStr((Int(jz(Left(w, 2), 16, 10)) - 161) * 96 + (Int(jz(Right(w, 2), 16, 10)) - 161)), 10, 2)), "0000000000000")
            ElseIf Int(jz(Left(w, 2), 16, 10)) > 175 And Int(jz(Left(w, 2), 16, 10)) < 251 Then
                szm = szm & Format(Int(jz(CStr((Int(jz(Left(w, 2), 16, 10)) - 166) * 96 + (Int(jz(Right(w, 2), 16, 10)) - 161)), 10, 2)), "0000000000000")
            End If
        Next
        ' 模式指示符
        szm = "11010001" & "a" & Format(Int(jz(m, 10, 2)), "000000000000") & szm
        zwen = szm
    End Function

End Module
