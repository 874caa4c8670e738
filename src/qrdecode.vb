' Turns a string of '0' and '1' characters into text, with one function per packing scheme. Each
' function cuts fixed-width groups of 10, 11, 8 or 13 characters in order, passes each group
' through jz(...,2,10), and maps the result to digits, bmb entries, Chr codes or two-byte
' character codes. All four functions share the module-level counter i, so their calls must not
' interleave. Any failure returns Nothing rather than partial text.
Option Explicit On

Imports System.Math

Module qrdecode
    Dim i As Integer
    Function fshuzi(ByVal shuju As String)
        Dim ln As Integer = Len(shuju)
        Dim wm As String = ""
        Try
            For i = 1 To ln
                ' At the tail, 7 remaining characters give two zero-padded digits and 4 give one
                ' digit; a length of 17 reads 10 then 7 characters, giving five digits.
                If (ln - i) = 6 Then
                    wm = wm & Format(Int(jz(Mid(shuju, i, 7), 2, 10)), "00")
                ElseIf (ln - i) = 3 Then
                    wm = wm & jz(Mid(shuju, i, 4), 2, 10)
                Else
                    wm = wm & Format(Int(jz(Mid(shuju, i, 10), 2, 10)), "000")
                End If
                i = i + 9
            Next
            Return wm
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Function fzmms(ByVal shuju As String)
        Dim ln As Integer = Len(shuju)
        Dim fwmb As Byte
        Dim wm As String = ""
        Try
            For i = 1 To ln
                If (ln - i) = 5 Then
                    wm = wm & bmb(CInt(Int(jz(Mid(shuju, i, 6), 2, 10))))
                Else
                    ' An 11-character group holds two indexes: a value of 1000 gives 1000\45 = 22
                    ' and then 1000 mod 45 = 10.
                    fwmb = CByte(Int(jz(Mid(shuju, i, 11), 2, 10)) Mod 45)
                    wm = wm & bmb(CInt(Int(jz(Mid(shuju, i, 11), 2, 10) / 45))) & bmb(fwmb)
                End If
                i = i + 10
            Next
            Return wm
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Function fbazj(ByVal shuju As String)
        Dim ln As Integer = Len(shuju)
        Dim wm As String = ""
        Try
            For i = 1 To ln
                wm = wm & Chr(CInt(Int(jz(Mid(shuju, i, 8), 2, 10))))
                i = i + 7
            Next
            Return wm
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Function fzwen(ByVal shuju As String)
        Dim ln As Integer = Len(shuju)
        Dim txma As Integer
        Dim wema As Integer
        Dim wemb As Integer
        Dim fwzf As Integer
        Dim wm As String = ""
        Try
            For i = 1 To ln
                txma = CInt(Int(jz(Mid(shuju, i, 13), 2, 10)))
                wema = CInt(Int(txma / 96))
                wemb = txma Mod 96
                wemb = wemb + 161
                ' A value of 0 gives 161*256+161 = 41377, which is kept. A high part of 10 gives
                ' 43937, which is above the limit, so 166 replaces 161 in the high byte.
                If ((wema + 161) * 256 + wemb) <= 43774 Then
                    fwzf = (wema + 161) * 256 + wemb
                Else
                    fwzf = (wema + 166) * 256 + wemb
                End If
                wm = wm & Chr(fwzf)
                i = i + 12
            Next
            Return wm
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Module
