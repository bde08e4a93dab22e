' Spells a whole number of up to twelve digits as Arabic words. It splits the digits into
' three-digit groups and words each group with the same ladder of value ranges. The function reads
' the module-level word tables aWords1 through aWords7 and LOthers1, indexing them by digit
' values, and never writes to them. Groups are handled from the highest to the lowest. Each
' nonzero group either starts the result or is appended after a separator, so zero groups leave no
' text. The Ok flag decides whether a LOthers1 scale entry follows a higher group whose last two
' digits are not between 1 and 10.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Media
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Module Module01

#Region "تحويل الرقم الى كلمات"

    '-------------- To convert number to arabic word --------------------
    Public Function NumberToArWord(ByVal TNumber As String, ByVal Ok As Boolean) As String
        ' H is the digit count of the absolute value, and the Select Case below uses it to choose
        ' how many groups exist.
        Dim TempNum As Long, StrTemp As String, H As Byte
        ' word is reused by every group block. Each block's ladder covers every value from 1 to
        ' 999, and each If Ok / If Not Ok pair always assigns, so text from an earlier group never
        ' carries into a later one.
        Dim word As String = ""
        Dim HundredVal As String = ""
        Dim ThousandVal As String = ""
        Dim TenThousandVal As String = ""
        Dim HundredThousandVal As String = ""
        Dim FinalResult As String = ""
        ' Setting the return value to "" first means an empty TNumber, or a number with no nonzero
        ' group such as "0", returns an empty string.
        NumberToArWord = ""
        If TNumber = "" Then Exit Function
        ' Val reads the leading numeric part of the text and Abs drops any sign. The resulting
        ' Double is rounded to a whole number when it is stored in the Long.
        TempNum = Math.Abs(Val(TNumber))
        ' Str puts a leading space before a positive number, and Trim removes it so Len counts
        ' digits only.
        StrTemp = Trim(Str(TempNum))
        H = Len(StrTemp)
        ' Groups are cut from the right. For "12045", H is 5, HundredVal is "045" and ThousandVal
        ' is "12". A length above 12 matches no case, so every group stays empty and the result is
        ' "".
        Select Case H ' Seperate the units
            Case 1, 2, 3
                HundredVal = Mid(StrTemp, 1, H)
            Case 4, 5, 6
                HundredVal = Mid(StrTemp, H - 2, 3)
                ThousandVal = Mid(StrTemp, 1, H - 3)
            Case 7, 8, 9
                HundredVal = Mid(StrTemp, H - 2, 3)
                ThousandVal = Mid(StrTemp, H - 5, 3)
                TenThousandVal = Mid(StrTemp, 1, H - 6)
            Case 10, 11, 12
                HundredVal = Mid(StrTemp, H - 2, 3)
                ThousandVal = Mid(StrTemp, H - 5, 3)
                TenThousandVal = Mid(StrTemp, H - 8, 3)
                HundredThousandVal = Mid(StrTemp, 1, H - 9)
        End Select
        ' Val of an empty or all-zero group is 0, which converts to False, so that group is
        ' skipped entirely.
        If Val(HundredThousandVal) Then                                                                   ' Do the Hundred Thousands
            TempNum = Val(HundredThousandVal)
            ' Rebuilding the string drops leading zeros, so "045" becomes "45" and the Mid
            ' positions used below point at the right tens and units digits.
            HundredThousandVal = Trim(Str(TempNum))
            ' Values 1 to 10 take their whole wording from this group's own table, and no LOthers1
            ' scale entry is appended here.
            If TempNum > 0 And TempNum <= 10 Then
                word = aWords7(TempNum - 1)
            ElseIf TempNum > 10 And TempNum < 20 Then
                ' Values 11 to 19 are indexed from 11, so 15 reads aWords2(4).
                If Ok Then word = aWords2(TempNum - 11) & " " & LOthers1(76)
                If Not Ok Then word = aWords2(TempNum - 11) & " "
            ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                If Ok Then word = aWords3(TempNum \ 10 - 1) & " " & LOthers1(76)
                If Not Ok Then word = aWords3(TempNum \ 10 - 1) & " "

            ElseIf TempNum >= 100 And TempNum < 1000 And TempNum Mod 100 = 0 Then
                If Ok Then word = aWords4(TempNum \ 100 - 1) & " " & LOthers1(76)
                If Not Ok Then word = aWords4(TempNum \ 100 - 1) & " "
            ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                word = aWords1(Val(Mid(HundredThousandVal, 2, 1)) - 1)
                If Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(HundredThousandVal, 1, 1)) - 1) & " " & LOthers1(76)
                If Not Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(HundredThousandVal, 1, 1)) - 1) & " "
            ElseIf TempNum > 100 And TempNum < 1000 And TempNum Mod 100 <> 0 Then
                word = aWords4(Val(Mid(HundredThousandVal, 1, 1)) - 1)
                ' The two trailing digits are read as a number, so "05" in 105 becomes 5 and takes
                ' the 1-to-10 branch.
                TempNum = Val(Mid(HundredThousandVal, 2, 2))
                If TempNum > 0 And TempNum <= 10 Then
                    word = word & " " & LOthers1(58) & aWords7(TempNum - 1)
                ElseIf TempNum > 10 And TempNum < 20 Then
                    If Ok Then word = word & " " & LOthers1(58) & aWords2(TempNum - 11) & " " & LOthers1(76)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords2(TempNum - 11) & " "
                ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                    If Ok Then word = word & " " & LOthers1(58) & aWords3(TempNum \ 10 - 1) & " " & LOthers1(76)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords3(TempNum \ 10 - 1) & " "
                ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                    ' In a three-digit group the units digit is at position 3 and the tens digit
                    ' at position 2, which reverses their order from the two-digit case above.
                    word = word & " " & LOthers1(58) & aWords1(Val(Mid(HundredThousandVal, 3, 1)) - 1)
                    If Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(HundredThousandVal, 2, 1)) - 1) & " " & LOthers1(76)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(HundredThousandVal, 2, 1)) - 1) & " "
                End If
            End If
            ' The highest group, when present, always starts the result.
            FinalResult = word
        End If
        ' This block follows the same ladder as the top group, but uses aWords6 for 1 to 10 and
        ' LOthers1(61) as the scale entry.
        If Val(TenThousandVal) Then                                                     ' Do the Ten Thousands
            TempNum = Val(TenThousandVal)
            TenThousandVal = Trim(Str(TempNum))
            If TempNum > 0 And TempNum <= 10 Then
                word = aWords6(TempNum - 1)
            ElseIf TempNum > 10 And TempNum < 20 Then
                If Ok Then word = aWords2(TempNum - 11) & " " & LOthers1(61)
                If Not Ok Then word = aWords2(TempNum - 11) & " "
            ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                If Ok Then word = aWords3(TempNum \ 10 - 1) & " " & LOthers1(61)
                If Not Ok Then word = aWords3(TempNum \ 10 - 1) & " "
            ElseIf TempNum >= 100 And TempNum < 1000 And TempNum Mod 100 = 0 Then
                If Ok Then word = aWords4(TempNum \ 100 - 1) & " " & LOthers1(61)
                If Not Ok Then word = aWords4(TempNum \ 100 - 1) & " "
            ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                word = aWords1(Val(Mid(TenThousandVal, 2, 1)) - 1)
                If Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(TenThousandVal, 1, 1)) - 1) & " " & LOthers1(61)
                If Not Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(TenThousandVal, 1, 1)) - 1) & " "
            ElseIf TempNum > 100 And TempNum < 1000 And TempNum Mod 100 <> 0 Then
                word = aWords4(Val(Mid(TenThousandVal, 1, 1)) - 1)
                TempNum = Val(Mid(TenThousandVal, 2, 2))
                If TempNum > 0 And TempNum <= 10 Then
                    word = word & " " & LOthers1(58) & aWords6(TempNum - 1)
                ElseIf TempNum > 10 And TempNum < 20 Then
                    If Ok Then word = word & " " & LOthers1(58) & aWords2(TempNum - 11) & " " & LOthers1(61)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords2(TempNum - 11) & " "
                ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                    If Ok Then word = word & " " & LOthers1(58) & aWords3(TempNum \ 10 - 1) & " " & LOthers1(61)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords3(TempNum \ 10 - 1) & " "
                ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                    word = word & " " & LOthers1(58) & aWords1(Val(Mid(TenThousandVal, 3, 1)) - 1)
                    If Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(TenThousandVal, 2, 1)) - 1) & " " & LOthers1(61)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(TenThousandVal, 2, 1)) - 1) & " "
                End If
            End If
            ' If there is no higher group, this group starts the result. Otherwise it is appended
            ' after the separator and LOthers1(58).
            If Val(HundredThousandVal) = 0 Then FinalResult = word
            If Val(HundredThousandVal) <> 0 Then FinalResult = FinalResult & " ، " & LOthers1(58) & word
        End If
        ' This block follows the same ladder with aWords5 for 1 to 10 and LOthers1(62) as the
        ' scale entry.
        If Val(ThousandVal) Then                                                              ' Do the Thousands
            TempNum = Val(ThousandVal)
            ThousandVal = Trim(Str(TempNum))
            If TempNum > 0 And TempNum <= 10 Then
                word = aWords5(TempNum - 1)
            ElseIf TempNum > 10 And TempNum < 20 Then
                If Ok Then word = aWords2(TempNum - 11) & " " & LOthers1(62)
                If Not Ok Then word = aWords2(TempNum - 11) & " "
            ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                If Ok Then word = aWords3(TempNum \ 10 - 1) & " " & LOthers1(62)
                If Not Ok Then word = aWords3(TempNum \ 10 - 1) & " "
            ElseIf TempNum >= 100 And TempNum < 1000 And TempNum Mod 100 = 0 Then
                If Ok Then word = aWords4(TempNum \ 100 - 1) & " " & LOthers1(62)
                If Not Ok Then word = aWords4(TempNum \ 100 - 1) & " "
            ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                word = aWords1(Val(Mid(ThousandVal, 2, 1)) - 1)
                If Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(ThousandVal, 1, 1)) - 1) & " " & LOthers1(62)
                If Not Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(ThousandVal, 1, 1)) - 1) & " "
            ElseIf TempNum > 100 And TempNum < 1000 And TempNum Mod 100 <> 0 Then
                word = aWords4(Val(Mid(ThousandVal, 1, 1)) - 1)
                TempNum = Val(Mid(ThousandVal, 2, 2))
                If TempNum > 0 And TempNum <= 10 Then
                    word = word & " " & LOthers1(58) & aWords5(TempNum - 1)
                ElseIf TempNum > 10 And TempNum < 20 Then
                    If Ok Then word = word & " " & LOthers1(58) & aWords2(TempNum - 11) & " " & LOthers1(62)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords2(TempNum - 11) & " "
                ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                    If Ok Then word = word & " " & LOthers1(58) & aWords3(TempNum \ 10 - 1) & " " & LOthers1(62)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords3(TempNum \ 10 - 1) & " "
                ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                    word = word & " " & LOthers1(58) & aWords1(Val(Mid(ThousandVal, 3, 1)) - 1)
                    If Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(ThousandVal, 2, 1)) - 1) & " " & LOthers1(62)
                    If Not Ok Then word = word & " " & LOthers1(58) & aWords3(Val(Mid(ThousandVal, 2, 1)) - 1) & " "
                End If
            End If
            ' Both higher groups are checked, because either one alone may have been skipped as
            ' zero.
            If (Val(HundredThousandVal) = 0 And Val(TenThousandVal) = 0) Then FinalResult = word
            If (Val(HundredThousandVal) <> 0 Or Val(TenThousandVal) <> 0) Then FinalResult = FinalResult & " ، " & LOthers1(58) & word
        End If
        ' The lowest group ignores Ok and never adds a scale entry, and aWords1 supplies 1 to 10.
        If Val(HundredVal) Then                                                         ' Do the Hundreds
            TempNum = Val(HundredVal)
            HundredVal = Trim(Str(TempNum))
            If TempNum > 0 And TempNum <= 10 Then
                word = aWords1(TempNum - 1)
            ElseIf TempNum > 10 And TempNum < 20 Then
                word = aWords2(TempNum - 11)
            ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                word = aWords3(TempNum \ 10 - 1)
            ElseIf TempNum >= 100 And TempNum < 1000 And TempNum Mod 100 = 0 Then
                word = aWords4(TempNum \ 100 - 1)
            ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                word = aWords1(Val(Mid(HundredVal, 2, 1)) - 1)
                word = word & " " & LOthers1(58) & aWords3(Val(Mid(HundredVal, 1, 1)) - 1)
            ElseIf TempNum > 100 And TempNum < 1000 And TempNum Mod 100 <> 0 Then
                word = aWords4(Val(Mid(HundredVal, 1, 1)) - 1)
                TempNum = Val(Mid(HundredVal, 2, 2))
                If TempNum > 0 And TempNum <= 10 Then
                    word = word & " " & LOthers1(58) & aWords1(TempNum - 1)
                ElseIf TempNum > 10 And TempNum < 20 Then
                    word = word & " " & LOthers1(58) & aWords2(TempNum - 11)
                ElseIf TempNum > 10 And TempNum < 100 And TempNum Mod 10 = 0 Then
                    word = word & " " & LOthers1(58) & aWords3(TempNum \ 10 - 1)
                ElseIf TempNum > 20 And TempNum < 100 And TempNum Mod 10 <> 0 Then
                    word = word & " " & LOthers1(58) & aWords1(Val(Mid(HundredVal, 3, 1)) - 1)
                    word = word & " " & LOthers1(58) & aWords3(Val(Mid(HundredVal, 2, 1)) - 1)
                End If
            End If
            ' For 1000005 the thousands group "000" was skipped, but TenThousandVal "1" is
            ' nonzero, so "5" is appended after the separator rather than replacing the result.
            If (Val(HundredThousandVal) = 0 And Val(TenThousandVal) = 0 And Val(ThousandVal) = 0) Then FinalResult = word
            If (Val(HundredThousandVal) <> 0 Or Val(TenThousandVal) <> 0 Or Val(ThousandVal) <> 0) Then FinalResult = FinalResult & " ، " & LOthers1(58) & word
        End If
        ' FinalResult is still "" when every group was zero.
        NumberToArWord = FinalResult
    End Function

#End Region

End Module
