' Builds the fixed QR function patterns on a square Boolean matrix, taking the version as (side −
' 17) / 4. gs1 sets every reserved cell True, which gives a mask of the finder, separator and
' format corners, the alignment patterns, the row-6 timing cells and, from version 7 on, the two
' version-information blocks. gs2 writes the actual dark and light values into those same places.
' Both use the same alignment-spacing formula and the same alignment walk. Both change and return
' the caller's own array, because an array passed ByVal still refers to the same cells.
Partial Module QRCODE

    Function gs1(ByVal shuzu(,) As Boolean)
        Dim edzedz, banma As Byte
        Dim bmchicun As Byte = shuzu.GetLength(0)
        banma = (bmchicun - 17) / 4
        If banma = 1 Then
            edzedz = 0
        Else
            ' The spacing between alignment centres comes from the jzmk entry for this version and
            ' the span from index 6 to side − 7.
            edzedz = (bmchicun - 13) / (((jzmk(banma - 1) + 3) ^ 0.5) - 1)
            ' This rounds an odd spacing up to even, so 23 becomes 24, while 24 stays 24.
            edzedz = edzedz + (edzedz Mod 2)
        End If
        '定位符
        For x = 0 To 8
            For y = 0 To 8
                '放置分隔符
                shuzu(x, y) = True
            Next
        Next
        For x = 0 To 8
            For y = bmchicun - 1 To bmchicun - 8 Step -1
                '放置分隔符
                shuzu(x, y) = True
            Next
        Next
        For x = bmchicun - 8 To bmchicun - 1
            For y = 0 To 8
                '放置分隔符
                shuzu(x, y) = True
            Next
        Next
        '定位图像对齐符
        For zx = bmchicun - 10 To -6 Step -edzedz
            If zx < 8 Then zx = 3
            For zy = bmchicun - 10 To -6 Step -edzedz
                If zy < 8 Then zy = 3
                If zx = 3 And zy = 3 Then Continue For
                If zx = 3 And zy = bmchicun - 10 Then Continue For
                If zx = bmchicun - 10 And zy = 3 Then Continue For
                ' Ring x covers offsets x to 6 − x on all four sides of the 7-cell box, so x = 1
                ' to 3 fills the 5x5 pattern centred at offset 3.
                For x = 1 To 3
                    For y = x To 6 - x
                        '放置定位图像对齐符
                        shuzu(x + zx, y + zy) = True
                        shuzu(y + zy, x + zx) = True
                        shuzu(6 - x + zx, y + zy) = True
                        shuzu(y + zy, 6 + zx - x) = True
                    Next
                Next
            Next
        Next
        '定位符
        For x = 9 To bmchicun - 1
            '放置定位符
            shuzu(6, x) = True
        Next
        ' From version 7 on, two 3x6 blocks starting at side − 11 are reserved, one bottom-left
        ' and its transpose top-right.
        If banma > 6 Then
            For x = bmchicun - 11 To bmchicun - 11 + 2
                For y = 0 To 5
                    '放置版本信息
                    shuzu(x, y) = True
                    shuzu(y, x) = True
                Next
            Next
        End If
        Return shuzu
    End Function

    Function gs2(ByVal shuzu(,) As Boolean)
        Dim edzedz, banma As Byte
        Dim bmchicun As Byte = shuzu.GetLength(0)
        banma = (bmchicun - 17) / 4
        If banma = 1 Then
            edzedz = 0
        Else
            edzedz = (bmchicun - 13) / (((jzmk(banma - 1) + 3) ^ 0.5) - 1)
            edzedz = edzedz + (edzedz Mod 2)
        End If
        ' The step spans the whole distance, so zx and zy take only side − 7 and 0. Skipping the
        ' bottom-right pair leaves three finder corners.
        For zx = bmchicun - 7 To 0 Step 7 - bmchicun
            For zy = bmchicun - 7 To 0 Step 7 - bmchicun
                If zx = bmchicun - 7 And zy = bmchicun - 7 Then Continue For
                ' Even rings are dark and odd rings light: x = 0 is the 7x7 edge and x = 2 the 3x3
                ' edge. At x = 3 the range is just the centre cell, written light here and set
                ' dark again just below. At x = 4 the range is empty.
                For x = 0 To 4
                    For y = x To 6 - x
                        '放置校验位
                        If (x Mod 2) = 0 Then
                            shuzu(x + zx, y + zy) = True
                            shuzu(y + zy, x + zx) = True
                            shuzu(6 - x + zx, y + zy) = True
                            shuzu(y + zy, 6 - x + zx) = True
                        Else
                            shuzu(x + zx, y + zy) = False
                            shuzu(y + zy, x + zx) = False
                            shuzu(6 - x + zx, y + zy) = False
                            shuzu(y + zy, 6 - x + zx) = False
                        End If
                    Next
                Next
            Next
        Next
        '放置自由位
        shuzu(3, 3) = True
        shuzu(bmchicun - 4, 3) = True
        shuzu(3, bmchicun - 4) = True
        '放置定位图像对齐符
        For zx = bmchicun - 10 To -6 Step -edzedz
            If zx < 8 Then zx = 3
            For zy = bmchicun - 10 To -6 Step -edzedz
                If zy < 8 Then zy = 3
                If zx = 3 And zy = 3 Then Continue For
                If zx = 3 And zy = bmchicun - 10 Then Continue For
                If zx = bmchicun - 10 And zy = 3 Then Continue For
                For x = 1 To 3
                    For y = x To 6 - x
                        '放置定位图像对齐符
                        If (x Mod 2) = 1 Then
                            shuzu(x + zx, y + zy) = True
                            shuzu(y + zy, x + zx) = True
                            shuzu(6 - x + zx, y + zy) = True
                            shuzu(y + zy, 6 + zx - x) = True
                        Else
                            shuzu(x + zx, y + zy) = False
                            shuzu(y + zy, x + zx) = False
                            shuzu(6 - x + zx, y + zy) = False
                            shuzu(y + zy, 6 + zx - x) = False
                        End If
                    Next
                Next
            Next
        Next
        '定位符
        For x = 8 To bmchicun - 9
            If ((x) Mod 2) = 0 Then
                '放置定位符
                shuzu(6, x) = True
                shuzu(x, 6) = True
            Else
                '放置定位符
                shuzu(6, x) = False
                shuzu(x, 6) = False
            End If

        Next
        ' This clears the one-cell separator line beside each finder: index 7 for the top-left
        ' finder and side − 8 for the other two.
        For x = 0 To 7
            shuzu(7, x) = False
            shuzu(x, 7) = False
            shuzu(bmchicun - 8, x) = False
            shuzu(x, bmchicun - 8) = False
            shuzu(x + bmchicun - 8, 7) = False
            shuzu(7, x + bmchicun - 8) = False
        Next
        If banma > 6 Then
            Dim zwc As String = bbxx(banma - 7)
            ' The 18 characters are read from the last back to the first. Each one is converted to
            ' Boolean and stored in both the block and its transpose, with x varying fastest.
            Dim zwcz As Integer = 18
            For y = 0 To 5
                For x = bmchicun - 11 To bmchicun - 11 + 2
                    shuzu(x, y) = Mid(zwc, zwcz, 1)
                    shuzu(y, x) = Mid(zwc, zwcz, 1)
                    zwcz = zwcz - 1
                Next
            Next
        End If
        Return shuzu
    End Function

End Module
