' Splits a string into runs of digits, of characters from the set zimushuzi matches, of characters
' whose Asc code is 0 to 255, and of characters counted by hanji, then passes each run to the
' function for its mode and joins the results. auto_mod builds a segment table. It takes the first
' segment from the whole string and each later one from the remainder after the previous end,
' using the run helpers shuzi, zimushuzi, ASCMA and hanji and thresholds derived from n. Segments
' must be contiguous and cover the string, because the loop stops only when an end equals the
' length. When no rule fits, auto_mod returns "o" instead of encoded output. dddd is a separate
' regex demonstration that writes to the console.
Imports System.Text.RegularExpressions

Partial Module QRCODE
    ''' <summary>
    ''' Returns the concatenated output for shuju, or "o" for empty input or a remainder no rule
    ''' fits. Worked example with n = 0 (bl1 6, bl3 6, bl4 11): "ab#1234567xyz" starts with a
    ''' lowercase letter, so the first segment is mode 2. The seven-digit run at index 3 meets bl3
    ''' and no 11-character alphanumeric run exists, so that segment is 1..3. The remainder starts
    ''' with seven digits, at least bl3, so 4..10 is mode 0. "xyz" has no alphanumeric prefix, so
    ''' 11..13 is mode 2 and the loop stops at 13.
    ''' </summary>
    Public Function auto_mod(ByVal shuju As String, ByVal n As Byte)
        '自动分组模式
        Dim i, hangshu As Integer
        Dim bl1, bl2, bl3, bl4, n1 As Byte
        '0 捉码 1 捉数字起点 2 捉字母起点
        Dim bm(2, 0) As Integer
        Dim size As Integer = Len(shuju)

        ' The thresholds are Byte, so n must keep every result within 0 to 255; for n = 6, bl4
        ' would be -10 and could not be converted. For n = 0, 1 and 2: bl1 is 6, 7, 8; bl3 is 6,
        ' 8, 9; bl4 is 11, 15, 16; n1 is 13, 15, 17.
        bl1 = n + 6
        bl2 = 0.5 * n ^ 2 - 0.5 * n + 4
        bl3 = -0.5 * n ^ 2 + 2.5 * n + 6
        bl4 = -1.5 * n ^ 2 + 5.5 * n + 11
        n1 = n * 2 + 13 '捉数字起点

        ' Lengths of the leading runs of each kind in the whole string; the first segment is
        ' chosen from these, and the loop recomputes them for each remainder.
        Dim chj As Integer = hanji(shuju)
        Dim t_mod As Integer = shuzi(shuju, 0)
        Dim z_mod As Integer = zimushuzi(shuju, 0)
        Dim c_mod As Integer = ASCMA(shuju)

        ' A leading hanji run takes precedence and becomes a mode 3 segment covering exactly that
        ' run.
        If chj > 0 Then
            bm(0, 0) = 3
            bm(1, 0) = 1
            bm(2, 0) = chj
        ElseIf IsNumeric(Mid(shuju, 1, 1)) Then
            ' A digit run becomes its own mode 0 segment when it is at least bl1 long or is the
            ' whole string.
            If t_mod >= bl1 Or t_mod = Len(shuju) Then
                bm(0, 0) = 0 : bm(1, 0) = 1 : bm(2, 0) = t_mod
            ElseIf Asc(Mid(shuju, t_mod + 1, 1)) > 255 Or Asc(Mid(shuju, t_mod + 1, 1)) < 0 Then
                bm(0, 0) = 0 : bm(1, 0) = 1 : bm(2, 0) = t_mod
            ElseIf t_mod < bl1 And z_mod >= t_mod Then
                bm(0, 0) = 1 : bm(1, 0) = 1
                If shuzi(shuju, n1) <> -1 And shuzi(shuju, n1) < z_mod Then
                    bm(2, 0) = shuzi(shuju, n1)
                Else
                    bm(2, 0) = z_mod
                End If
            Else
                bm(0, 0) = 2 : bm(1, 0) = 1
                If shuzi(Mid(shuju, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju, 1, c_mod), bl4) <> -1 Then
                    If shuzi(Mid(shuju, 1, c_mod), bl3) > zimushuzi(Mid(shuju, 1, c_mod), bl4) + bl4 Then
                        bm(2, 0) = zimushuzi(Mid(shuju, 1, c_mod), bl4)
                    Else
                        bm(2, 0) = shuzi(Mid(shuju, 1, c_mod), bl3)
                    End If
                Else
                    If shuzi(Mid(shuju, 1, c_mod), bl3) <> -1 Then
                        bm(2, 0) = shuzi(Mid(shuju, 1, c_mod), bl4)
                    ElseIf zimushuzi(Mid(shuju, 1, c_mod), bl4) <> -1 Then
                        bm(2, 0) = zimushuzi(Mid(shuju, 1, c_mod), bl4)
                    Else
                        bm(2, 0) = c_mod
                    End If
                End If
            End If
        ElseIf z_mod > 0 Then
            ' An alphanumeric run shorter than bl1 is left inside a mode 2 segment; a longer one
            ' becomes mode 1.
            If z_mod < bl1 And c_mod >= z_mod Then
                bm(0, 0) = 2 : bm(1, 0) = 1
                ' Within the byte-range prefix, a mode 2 segment ends just before a run of at
                ' least bl3 digits or at least bl4 alphanumerics. The 0-based match index equals
                ' the count of characters kept. When both runs exist, the digit run wins unless it
                ' starts more than bl4 characters after the alphanumeric run. For example, digits
                ' at 20 and alphanumerics at 5 with bl4 11 gives 20 > 16, so the segment ends at
                ' 5. With neither run, the whole prefix is taken.
                If shuzi(Mid(shuju, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju, 1, c_mod), bl4) <> -1 Then
                    If shuzi(Mid(shuju, 1, c_mod), bl3) > zimushuzi(Mid(shuju, 1, c_mod), bl4) + bl4 Then
                        bm(2, 0) = zimushuzi(Mid(shuju, 1, c_mod), bl4)
                    Else
                        bm(2, 0) = shuzi(Mid(shuju, 1, c_mod), bl3)
                    End If
                Else
                    If shuzi(Mid(shuju, 1, c_mod), bl3) <> -1 Then
                        bm(2, 0) = shuzi(Mid(shuju, 1, c_mod), bl3)
                    ElseIf zimushuzi(Mid(shuju, 1, c_mod), bl4) <> -1 Then
                        bm(2, 0) = zimushuzi(Mid(shuju, 1, c_mod), bl4)
                    Else
                        bm(2, 0) = c_mod
                    End If
                End If
            Else
                ' A run of at least bl1 becomes mode 1, cut before the first n1-digit run if that
                ' starts earlier than the run's end.
                bm(0, 0) = 1 : bm(1, 0) = 1
                If shuzi(shuju, n1) <> -1 And shuzi(shuju, n1) < z_mod Then
                    bm(2, 0) = shuzi(shuju, n1)
                Else
                    bm(2, 0) = z_mod
                End If
            End If
        ElseIf c_mod > 0 Then
            bm(0, 0) = 2 : bm(1, 0) = 1
            If shuzi(Mid(shuju, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju, 1, c_mod), bl4) <> -1 Then
                If shuzi(Mid(shuju, 1, c_mod), bl3) > zimushuzi(Mid(shuju, 1, c_mod), bl4) + bl4 Then
                    bm(2, 0) = zimushuzi(Mid(shuju, 1, c_mod), bl4)
                Else
                    bm(2, 0) = shuzi(Mid(shuju, 1, c_mod), bl3)
                End If
            Else
                If shuzi(Mid(shuju, 1, c_mod), bl3) <> -1 Then
                    bm(2, 0) = shuzi(Mid(shuju, 1, c_mod), bl3)
                ElseIf zimushuzi(Mid(shuju, 1, c_mod), bl4) <> -1 Then
                    bm(2, 0) = zimushuzi(Mid(shuju, 1, c_mod), bl4)
                Else
                    bm(2, 0) = c_mod
                End If
            End If
        Else
            ' Reached for empty input, or when the first character falls outside every counted
            ' range.
            Return "o"
        End If

        '由第二步开始切换模式规则开始
        i = 0
        ' Each pass appends one column and picks the next segment from the remainder. Ends are
        ' absolute positions, so every length or index from the helpers is added to bm(2, i).
        Do Until bm(2, i) = size
            ReDim Preserve bm(2, i + 1)
            ' Asking for size characters is enough, because Mid returns only what remains.
            Dim shuju1 As String = Mid(shuju, bm(2, i) + 1, size)
            chj = hanji(shuju1)
            t_mod = shuzi(shuju1, 0)
            z_mod = zimushuzi(shuju1, 0)
            c_mod = ASCMA(shuju1)
            '大原则：后一面模式连续相同符号一定大于等于bl1时才切换否则不切换
            '次要原则：后一模式的开头需考虑是否有、多余的再加入前一模式

            '以前一模式是捉码开始
            Select Case bm(0, i)
                ' A mode 0 segment always spans its whole digit run, so the remainder here starts
                ' with a non-digit and only hanji, alphanumeric or byte-range segments can follow.
                Case 0
                    If chj > 0 Then
                        bm(0, i + 1) = 3 : bm(1, i + 1) = bm(2, i) + 1 : bm(2, i + 1) = bm(2, i) + chj
                    ElseIf z_mod > 0 Then
                        bm(0, i + 1) = 1 : bm(1, i + 1) = bm(2, i) + 1
                        ' The cut searches only the alphanumeric span; because that span starts
                        ' with a non-digit, a found index is above zero.
                        If shuzi(Mid(shuju1, 1, z_mod), n1) <> -1 Then
                            bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, z_mod), n1)
                        Else
                            bm(2, i + 1) = bm(2, i) + z_mod
                        End If
                    ElseIf c_mod > 0 And z_mod = 0 Then '捉码转捉字母
                        bm(0, i + 1) = 2 : bm(1, i + 1) = bm(2, i) + 1
                        If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) > zimushuzi(Mid(shuju1, 1, c_mod), bl4) + bl4 Then
                                bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                            Else
                                bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                            End If
                        Else
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 Then
                                bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                            ElseIf zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                                bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                            Else
                                bm(2, i + 1) = bm(2, i) + c_mod
                            End If
                        End If
                    Else
                        Return "o"
                    End If
                ' An alphanumeric segment ends either before the long digit run it was cut at,
                ' which gives t_mod of at least n1, or before a character outside the set, which
                ' gives z_mod of 0.
                Case 1
                    If chj > 0 Then
                        bm(0, i + 1) = 3 : bm(1, i + 1) = bm(2, i) + 1 : bm(2, i + 1) = bm(2, i) + chj
                    ElseIf t_mod >= n1 Then
                        ' The whole digit run becomes mode 0, since nothing shorter than n1 caused
                        ' the preceding cut.
                        bm(0, i + 1) = 0 : bm(1, i + 1) = bm(2, i) + 1 : bm(2, i + 1) = bm(2, i) + t_mod
                    ElseIf c_mod > 0 And z_mod = 0 Then '捉码转捉字母
                        bm(0, i + 1) = 2 : bm(1, i + 1) = bm(2, i) + 1
                        If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) > zimushuzi(Mid(shuju1, 1, c_mod), bl4) + bl4 Then
                                bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                            Else
                                bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                            End If
                        Else
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 Then
                                bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                            ElseIf zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                                bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                            Else
                                bm(2, i + 1) = bm(2, i) + c_mod
                            End If
                        End If
                    Else
                        ' Reached when the remainder starts with a character that is not hanji,
                        ' not a long digit run and not in the byte range.
                        Return "o"
                    End If
                ' A byte-range segment ended before a digit run of at least bl3, an alphanumeric
                ' run of at least bl4, or a character outside the byte range, so the same
                ' thresholds pick the next mode here.
                Case 2
                    If chj > 0 Then
                        bm(0, i + 1) = 3 : bm(1, i + 1) = bm(2, i) + 1 : bm(2, i + 1) = bm(2, i) + chj
                    ElseIf t_mod >= bl3 Then
                        bm(0, i + 1) = 0 : bm(1, i + 1) = bm(2, i) + 1 : bm(2, i + 1) = bm(2, i) + t_mod
                    ElseIf z_mod >= bl4 Then
                        bm(0, i + 1) = 1 : bm(1, i + 1) = bm(2, i) + 1
                        ' Same n1-digit cut as after a digit segment.
                        If shuzi(Mid(shuju1, 1, z_mod), n1) <> -1 Then
                            bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, z_mod), n1)
                        Else
                            bm(2, i + 1) = bm(2, i) + z_mod
                        End If
                    Else
                        Return "o"
                    End If
                Case 3
                    ' After a hanji run the first-segment rules are applied again to the
                    ' remainder, with every end offset by the previous end.
                    If IsNumeric(Mid(shuju1, 1, 1)) Then
                        If t_mod >= bl1 Or t_mod = Len(shuju1) Then
                            bm(0, i + 1) = 0 : bm(1, i + 1) = bm(2, i) + 1 : bm(2, i + 1) = bm(2, i) + t_mod
                        ElseIf Asc(Mid(shuju1, t_mod + 1, 1)) > 255 Or Asc(Mid(shuju1, t_mod + 1, 1)) < 0 Then
                            bm(0, i + 1) = 0 : bm(1, i + 1) = bm(2, i) + 1 : bm(2, i + 1) = bm(2, i) + t_mod
                        ElseIf t_mod < bl1 And z_mod >= t_mod Then
                            bm(0, i + 1) = 1 : bm(1, i + 1) = bm(2, i) + 1
                            If shuzi(shuju1, n1) <> -1 And shuzi(shuju1, n1) < z_mod Then
                                bm(2, i + 1) = bm(2, i) + shuzi(shuju1, n1)
                            Else
                                bm(2, i + 1) = bm(2, i) + z_mod
                            End If
                        Else
                            bm(0, i + 1) = 2 : bm(1, i + 1) = bm(2, i) + 1
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                                If shuzi(Mid(shuju1, 1, c_mod), bl3) > zimushuzi(Mid(shuju1, 1, c_mod), bl4) + bl4 Then
                                    bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                                Else
                                    bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), n1)
                                End If
                            Else
                                If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 Then
                                    bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl4)
                                ElseIf zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                                    bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                                Else
                                    bm(2, i + 1) = bm(2, i) + c_mod
                                End If
                            End If
                        End If
                    ElseIf z_mod > 0 Then
                        If z_mod < bl1 And c_mod >= z_mod Then
                            bm(0, i + 1) = 2 : bm(1, i + 1) = bm(2, i) + 1
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                                If shuzi(Mid(shuju1, 1, c_mod), bl3) > zimushuzi(Mid(shuju1, 1, c_mod), bl4) + bl4 Then
                                    bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                                Else
                                    bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                                End If
                            Else
                                If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 Then
                                    bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                                ElseIf zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                                    bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                                Else
                                    bm(2, i + 1) = bm(2, i) + c_mod
                                End If
                            End If
                        Else
                            bm(0, i + 1) = 1 : bm(1, i + 1) = bm(2, i) + 1
                            If shuzi(shuju1, n1) <> -1 And shuzi(shuju1, n1) < z_mod Then
                                bm(2, i + 1) = bm(2, i) + shuzi(shuju1, n1)
                            Else
                                bm(2, i + 1) = bm(2, i) + z_mod
                            End If
                        End If
                    ElseIf c_mod > 0 Then
                        bm(0, i + 1) = 2 : bm(1, i + 1) = bm(2, i) + 1
                        If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 And zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) > zimushuzi(Mid(shuju1, 1, c_mod), bl4) + bl4 Then
                                bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                            Else
                                bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                            End If
                        Else
                            If shuzi(Mid(shuju1, 1, c_mod), bl3) <> -1 Then
                                bm(2, i + 1) = bm(2, i) + shuzi(Mid(shuju1, 1, c_mod), bl3)
                            ElseIf zimushuzi(Mid(shuju1, 1, c_mod), bl4) <> -1 Then
                                bm(2, i + 1) = bm(2, i) + zimushuzi(Mid(shuju1, 1, c_mod), bl4)
                            Else
                                bm(2, i + 1) = bm(2, i) + c_mod
                            End If
                        End If
                    Else
                        Return "o"
                    End If
            End Select


            i += 1
        Loop

        ' One column per segment, so this is the segment count.
        hangshu = bm.GetLength(1) '行

        Dim szi As String = ""

        ' Each segment is cut from the original string by its start and inclusive end and passed
        ' to the function for its mode. For example, start 4 and end 10 gives Mid(shuju, 4, 7).
        ' Outputs are joined in segment order.
        For i = 0 To hangshu - 1
            ''捉码类型0，数字类型1,捉字类型2，中文类型3
            Select Case bm(0, i)
                Case 0
                    szi = szi & szms(Mid(shuju, bm(1, i), bm(2, i) - bm(1, i) + 1))
                Case 1
                    szi = szi & zmsz(Mid(shuju, bm(1, i), bm(2, i) - bm(1, i) + 1))
                Case 2
                    szi = szi & bazj(Mid(shuju, bm(1, i), bm(2, i) - bm(1, i) + 1))
                Case 3
                    szi = szi & zwen(Mid(shuju, bm(1, i), bm(2, i) - bm(1, i) + 1))
            End Select
        Next

        Return szi
    End Function

    ''' <summary>
    ''' Counts leading characters whose Asc code plus &amp;H10000 lies strictly between 41376 and
    ''' 64255 and is not within 43775 to 45216, and stops at the first that fails. Any code from 0
    ''' to 255 shifts above 64255, so only negative codes can count. For example, -20000 gives 45536
    ''' and counts, while "A" gives 65601 and stops the count.
    ''' </summary>
    Public Function hanji(ByVal shuju As String)
        Dim bl As Integer = 0
        For i = 1 To Len(shuju)
            If 41376 < &H10000 + Asc(Mid$(shuju, i, 1)) And &H10000 + Asc(Mid$(shuju, i, 1)) < 64255 Then
                If 45216 < &H10000 + Asc(Mid$(shuju, i, 1)) Or &H10000 + Asc(Mid$(shuju, i, 1)) < 43775 Then
                    bl = bl + 1
                Else
                    Exit For
                End If
            Else
                Exit For
            End If
        Next
        Return bl
    End Function

    ''' <summary>
    ''' With n = 0, returns the length of the leading digit run, or 0 if there is none. Otherwise
    ''' returns the 0-based index of the first run of at least n digits anywhere in shuju, or -1.
    ''' The index equals the number of characters before the run, and 0 is a valid match; n = 13
    ''' builds the pattern [0-9]{13,}.
    ''' </summary>
    Public Function shuzi(ByVal shuju As String, ByVal n As Byte) As Integer
        If n = 0 Then
            Dim key1 As String = "^[0-9]{1,}"
            Dim re1 As New Regex(key1)
            If re1.IsMatch(shuju) Then
                Return Len(re1.Match(shuju).ToString())
            Else
                Return 0
            End If
        Else
            Dim key1 As String = "[0-9]{" & n & ",}"
            Dim re1 As New Regex(key1)
            If re1.IsMatch(shuju) Then
                Return re1.Match(shuju).Index
            Else
                Return -1
            End If
        End If

    End Function

    ''' <summary>
    ''' Same two modes as shuzi over digits, uppercase A to Z, space and $%*+-./: (the escaped
    ''' hyphen is literal). Lowercase letters are outside this set.
    ''' </summary>
    Public Function zimushuzi(ByVal shuju As String, ByVal n As Byte) As Integer
        If n = 0 Then
            Dim key1 As String = "^[0-9A-Z $%*+\-./:]{1,}"
            Dim re1 As New Regex(key1)
            If re1.IsMatch(shuju) Then
                Return Len(re1.Match(shuju).ToString())
            Else
                Return 0
            End If
        Else
            Dim key1 As String = "[0-9A-Z $%*+\-./:]{" & n & ",}"
            Dim re1 As New Regex(key1)
            If re1.IsMatch(shuju) Then
                Return re1.Match(shuju).Index
            Else
                Return -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Length of the leading run whose Asc codes are 0 to 255, stopping at the first character
    ''' outside; an empty string gives 0.
    ''' </summary>
    Public Function ASCMA(ByVal shuju As String)
        Dim bl As Integer = 0
        For i = 1 To Len(shuju)
            If 0 <= Asc(Mid(shuju, i, 1)) And Asc(Mid(shuju, i, 1)) < 256 Then
                bl = bl + 1
            Else
                Exit For
            End If
        Next
        Return bl
    End Function

    ''' <summary>
    ''' Ignores fff and scans fixed text with a fixed case-insensitive pattern, writing each match's
    ''' first two groups and their captures to the console; it returns 0.
    ''' </summary>
    Public Function dddd(ByVal fff As String)

        Dim input As String = "One car red car blue car"
        Dim pattern As String = "(\w+)\s+(car)"
        ' Instantiate the regular expression object.
        Dim r As New System.Text.RegularExpressions.Regex(pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' Match the regular expression pattern against a text string.
        Dim m As System.Text.RegularExpressions.Match = r.Match(input)
        Dim matchCount As Integer = 0
        ' The text yields three matches, whose group 1 is "One", "red" and "blue" at positions 0,
        ' 8 and 16, with group 2 "car" at 4, 12 and 21.
        While m.Success
            matchCount = matchCount + 1
            Console.WriteLine("Match" + matchCount.ToString())
            Dim groupCount As Integer = 1
            While groupCount < 3
                Dim g As System.Text.RegularExpressions.Group = m.Groups(groupCount)
                Console.WriteLine("Group" + groupCount.ToString() + "='" + g.ToString() + "'")
                ' Neither group repeats within the pattern, so each has one capture per match.
                Dim captureCount As Integer = g.Captures.Count
                Dim captureCounter As Integer = 0
                While captureCounter < captureCount
                    Dim c As System.Text.RegularExpressions.Capture = g.Captures(captureCounter)
                    Console.WriteLine("Capture" + captureCounter.ToString() + "='" + c.ToString() + "', Position=" + c.Index.ToString())
                    captureCounter = captureCounter + 1
                End While
                groupCount = groupCount + 1
            End While
            ' NextMatch resumes after the current match, and Success turns false after the third.
            m = m.NextMatch()
        End While
        Return 0
    End Function
End Module
