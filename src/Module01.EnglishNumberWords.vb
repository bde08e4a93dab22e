' Spells a number given as a string in words, using only its whole part. The digits are cut into
' three-digit groups from the right. Each nonzero group is converted, highest first, by looking up
' its hundreds, tens and units in the eWords1 to eWords7 arrays, and the result is appended to
' StrWord. Zero groups are skipped, and every group written after an earlier one is joined with a
' comma, a space and LOthers2(58). The Ok flag chooses whether a higher group ends with its
' LOthers2 entry or with a bare space, in every branch except those for values or remainders of 1
' to 10.
Partial Module Module01
    ''' <summary>
    ''' Returns an empty string for empty input, for zero, and for whole parts of 13 or more digits,
    ''' because no Select Case branch fills any group for those lengths. Ok only affects the three
    ''' higher groups, and the lowest group, RIGISH, never gets a suffix.
    ''' </summary>
    Public Function NumberToEnWord(ByVal TNumber As String, ByVal Ok As Boolean) As String
        ' LngNumber is reused as scratch by every group block: first for the whole value, then for
        ' each group's value and its two-digit remainder.
        Dim LngNumber As Long = 0, KK As Byte = 0, strNumber As String, StrWord As String
        Dim StrConvert As String = "", RIGISH As String = "", LAKH As String = "", ELAF As String = ""
        Dim GONSRELAF As String = ""
        StrWord = ""
        ' Empty input returns the empty StrWord before Fix ever sees it.
        If TNumber = "" Then Return StrWord
        ' Fix drops the fraction toward zero and Abs drops the sign, so only the whole-number part
        ' is spelled. For example, "1234.56" and "-1234.56" both give the words for 1234. A string
        ' that does not parse as a number throws an InvalidCastException.
        LngNumber = CLng(Math.Abs(Fix(TNumber)))
        ' Str puts a leading space before a non-negative number, and Trim removes it so that KK
        ' counts digits only; for example, 1234567 gives "1234567" and KK = 7.
        strNumber = Trim(Str(LngNumber))
        KK = CByte(Len(strNumber))
        ' Groups are cut from the right: for "1234567", RIGISH = Mid(s, 5, 3) = "567", LAKH =
        ' Mid(s, 2, 3) = "234" and ELAF = Mid(s, 1, 1) = "1"; the leftmost group takes whatever 1
        ' to 3 digits remain.
        Select Case KK
            Case 1, 2, 3
                RIGISH = Mid(strNumber, 1, KK)
            Case 4, 5, 6
                RIGISH = Mid(strNumber, KK - 2, 3)
                LAKH = Mid(strNumber, 1, KK - 3)
            Case 7, 8, 9
                RIGISH = Mid(strNumber, KK - 2, 3)
                LAKH = Mid(strNumber, KK - 5, 3)
                ELAF = Mid(strNumber, 1, KK - 6)
            Case 10, 11, 12
                RIGISH = Mid(strNumber, KK - 2, 3)
                LAKH = Mid(strNumber, KK - 5, 3)
                ELAF = Mid(strNumber, KK - 8, 3)
                GONSRELAF = Mid(strNumber, 1, KK - 9)
        End Select

        ' GONSRELAF holds digits 10 to 12 counted from the right; its block mirrors the ELAF and
        ' LAKH blocks but uses eWords7 for 1 to 10 and LOthers2(76) as its suffix.
        If Val(GONSRELAF) <> 0 Then
            LngNumber = CLng(Val(GONSRELAF))
            ' Rewriting the group from its value strips leading zeros, so Mid position 1 is the
            ' group's leading nonzero digit; "034" becomes "34", whereas otherwise the two-digit
            ' branch would read "0" as the tens digit.
            GONSRELAF = Trim(Str(LngNumber))
            ' The branches are tried in order, so 1 to 10 land in the first, 11 to 19 in the
            ' second, 20 to 90 in the third, 100 to 900 in the fourth, other values from 21 to 99
            ' in the fifth, and other values from 101 to 999 in the last.
            If LngNumber > 0 And LngNumber <= 10 Then
                StrConvert = eWords7(LngNumber - 1)
            ElseIf LngNumber > 10 And LngNumber < 20 Then
                ' With Ok True the group's suffix LOthers2(76) follows the words; with Ok False
                ' only a trailing space follows.
                If OK = True Then StrConvert = eWords2(LngNumber - 11) & " " & LOthers2(76)
                If Ok = False Then StrConvert = eWords2(LngNumber - 11) & " "
            ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                If OK = True Then StrConvert = eWords3(LngNumber \ 10 - 1) & " " & LOthers2(76)
                If Ok = False Then StrConvert = eWords3(LngNumber \ 10 - 1) & " "
            ElseIf LngNumber >= 100 And LngNumber < 1000 And LngNumber Mod 100 = 0 Then
                If OK = True Then StrConvert = eWords4((LngNumber \ 100) - 1) & " " & LOthers2(76)
                If Ok = False Then StrConvert = eWords4((LngNumber \ 100) - 1) & " "
            ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                ' Tens and units come from separate digits: for 34, eWords3(3 - 1) is followed by
                ' a space, LOthers2(58) and eWords1(4 - 1).
                StrConvert = eWords3(Val(Mid(GONSRELAF, 1, 1)) - 1)
                If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(GONSRELAF, 2, 1)) - 1) & " " & LOthers2(76)
                If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(GONSRELAF, 2, 1)) - 1) & " "
            ElseIf LngNumber > 100 And LngNumber < 1000 And LngNumber Mod 100 <> 0 Then
                StrConvert = eWords4(Val(Mid(GONSRELAF, 1, 1)) - 1)
                ' The last two digits form the remainder: for 234, eWords4(1) is followed by the
                ' words for 34, built from Mid(GONSRELAF, 2, 1) and Mid(GONSRELAF, 3, 1).
                LngNumber = CLng(Val(Mid(GONSRELAF, 2, 2)))
                ' A remainder of 1 to 10, such as 5 from 105, uses eWords7 with no suffix, just
                ' like the single-value branch above.
                If LngNumber > 0 And LngNumber <= 10 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords7(LngNumber - 1)
                ElseIf LngNumber > 10 And LngNumber < 20 Then
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords2(LngNumber - 11) & " " & LOthers2(76)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords2(LngNumber - 11) & " "
                ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords3(LngNumber \ 10 - 1) & " " & LOthers2(76)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords3(LngNumber \ 10 - 1) & " "
                ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords3(Val(Mid(GONSRELAF, 2, 1)) - 1)
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(GONSRELAF, 3, 1)) - 1) & " " & LOthers2(76)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(GONSRELAF, 3, 1)) - 1) & " "
                End If
            End If
            ' Being the highest group, GONSRELAF starts StrWord outright.
            StrWord = StrConvert
        End If
        ' ELAF covers digits 7 to 9 from the right; its single values 1 to 10 use eWords6 and its
        ' suffix is LOthers2(61).
        If Val(ELAF) <> 0 Then
            LngNumber = CLng(Val(ELAF))
            ELAF = Trim(Str(LngNumber))
            If LngNumber > 0 And LngNumber <= 10 Then
                StrConvert = eWords6(LngNumber - 1)
            ElseIf LngNumber > 10 And LngNumber < 20 Then
                If OK = True Then StrConvert = eWords2(LngNumber - 11) & " " & LOthers2(61)
                If OK = False Then StrConvert = eWords2(LngNumber - 11) & " "
            ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                If OK = True Then StrConvert = eWords3(LngNumber \ 10 - 1) & " " & LOthers2(61)
                If OK = False Then StrConvert = eWords3(LngNumber \ 10 - 1) & " "
            ElseIf LngNumber >= 100 And LngNumber < 1000 And LngNumber Mod 100 = 0 Then
                If OK = True Then StrConvert = eWords4((LngNumber \ 100) - 1) & " " & LOthers2(61)
                If OK = False Then StrConvert = eWords4((LngNumber \ 100) - 1) & " "
            ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                StrConvert = eWords3(Val(Mid(ELAF, 1, 1)) - 1)
                If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(ELAF, 2, 1)) - 1) & " " & LOthers2(61)
                If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(ELAF, 2, 1)) - 1) & " "
            ElseIf LngNumber > 100 And LngNumber < 1000 And LngNumber Mod 100 <> 0 Then
                StrConvert = eWords4(Val(Mid(ELAF, 1, 1)) - 1)
                LngNumber = CLng(Val(Mid(ELAF, 2, 2)))
                If LngNumber > 0 And LngNumber <= 10 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords6(LngNumber - 1)
                ElseIf LngNumber > 10 And LngNumber < 20 Then
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords2(LngNumber - 11) & " " & LOthers2(61)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords2(LngNumber - 11) & " "
                ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords3(LngNumber \ 10 - 1) & " " & LOthers2(61)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords3(LngNumber \ 10 - 1) & " "
                ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords3(Val(Mid(ELAF, 2, 1)) - 1)
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(ELAF, 3, 1)) - 1) & " " & LOthers2(61)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(ELAF, 3, 1)) - 1) & " "
                End If
            End If
            ' When GONSRELAF is zero, ELAF starts StrWord; otherwise a comma, a space and
            ' LOthers2(58) join it to the words already there.
            If Val(GONSRELAF) = 0 Then StrWord = StrConvert
            If Val(GONSRELAF) <> 0 Then StrWord = StrWord & "," & " " & LOthers2(58) & StrConvert
        End If
        ' LAKH covers digits 4 to 6 from the right, using eWords5 for 1 to 10 and LOthers2(62) as
        ' its suffix.
        If Val(LAKH) <> 0 Then
            LngNumber = CLng(Val(LAKH))
            LAKH = Trim(Str(LngNumber))
            If LngNumber > 0 And LngNumber <= 10 Then
                StrConvert = eWords5(LngNumber - 1)
            ElseIf LngNumber > 10 And LngNumber < 20 Then
                If OK = True Then StrConvert = eWords2(LngNumber - 11) & " " & LOthers2(62)
                If OK = False Then StrConvert = eWords2(LngNumber - 11) & " "
            ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                If OK = True Then StrConvert = eWords3(LngNumber \ 10 - 1) & " " & LOthers2(62)
                If OK = False Then StrConvert = eWords3(LngNumber \ 10 - 1) & " "
            ElseIf LngNumber >= 100 And LngNumber < 1000 And LngNumber Mod 100 = 0 Then
                If OK = True Then StrConvert = eWords4((LngNumber \ 100) - 1) & " " & LOthers2(62)
                If OK = False Then StrConvert = eWords4((LngNumber \ 100) - 1) & " "
            ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                StrConvert = eWords3(Val(Mid(LAKH, 1, 1)) - 1)
                If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(LAKH, 2, 1)) - 1) & " " & LOthers2(62)
                If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(LAKH, 2, 1)) - 1) & " "
            ElseIf LngNumber > 100 And LngNumber < 1000 And LngNumber Mod 100 <> 0 Then
                StrConvert = eWords4(Val(Mid(LAKH, 1, 1)) - 1)
                LngNumber = CLng(Val(Mid(LAKH, 2, 2)))
                If LngNumber > 0 And LngNumber <= 10 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords5(LngNumber - 1)
                ElseIf LngNumber > 10 And LngNumber < 20 Then
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords2(LngNumber - 11) & " " & LOthers2(62)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords2(LngNumber - 11) & " "
                ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords3(LngNumber \ 10 - 1) & " " & LOthers2(62)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords3(LngNumber \ 10 - 1) & " "
                ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords3(Val(Mid(LAKH, 2, 1)) - 1)
                    If OK = True Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(LAKH, 3, 1)) - 1) & " " & LOthers2(62)
                    If OK = False Then StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(LAKH, 3, 1)) - 1) & " "
                End If
            End If
            ' The separator goes in only if a higher group is nonzero, since only then does
            ' StrWord already hold words.
            If Val(GONSRELAF) = 0 And Val(ELAF) = 0 Then StrWord = StrConvert
            If Val(GONSRELAF) <> 0 Or Val(ELAF) <> 0 Then StrWord = StrWord & "," & " " & LOthers2(58) & StrConvert
        End If
        ' RIGISH, the last three digits, is split into the same value ranges but ignores Ok and
        ' never appends a suffix; its values and remainders of 1 to 10 use eWords1.
        If Val(RIGISH) <> 0 Then
            LngNumber = CLng(Val(RIGISH))
            RIGISH = Trim(Str(LngNumber))
            If LngNumber > 0 And LngNumber <= 10 Then
                StrConvert = eWords1(LngNumber - 1)
            ElseIf LngNumber > 10 And LngNumber < 20 Then
                StrConvert = eWords2(LngNumber - 11)
            ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                StrConvert = eWords3(LngNumber \ 10 - 1)
            ElseIf LngNumber >= 100 And LngNumber < 1000 And LngNumber Mod 100 = 0 Then
                StrConvert = eWords4((LngNumber \ 100) - 1)
            ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                StrConvert = eWords3(Val(Mid(RIGISH, 1, 1)) - 1)
                StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(RIGISH, 2, 1)) - 1)
            ElseIf LngNumber > 100 And LngNumber < 1000 And LngNumber Mod 100 <> 0 Then
                StrConvert = eWords4(Val(Mid(RIGISH, 1, 1)) - 1)
                ' For 105 the remainder "05" becomes 5, giving eWords1(4) after eWords4(0).
                LngNumber = CLng(Val(Mid(RIGISH, 2, 2)))
                If LngNumber > 0 And LngNumber <= 10 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords1(LngNumber - 1)
                ElseIf LngNumber > 10 And LngNumber < 20 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords2(LngNumber - 11)
                ElseIf LngNumber > 10 And LngNumber < 100 And LngNumber Mod 10 = 0 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords3(LngNumber \ 10 - 1)
                ElseIf LngNumber > 20 And LngNumber < 100 And LngNumber Mod 10 <> 0 Then
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords3(Val(Mid(RIGISH, 2, 1)) - 1)
                    StrConvert = StrConvert & " " & LOthers2(58) & eWords1(Val(Mid(RIGISH, 3, 1)) - 1)
                End If
            End If
            ' A zero middle group adds no words but does not stop the join: for 1000005, ELAF
            ' starts StrWord, LAKH is skipped, and RIGISH is appended after ", " and LOthers2(58).
            If Val(GONSRELAF) = 0 And Val(ELAF) = 0 And Val(LAKH) = 0 Then StrWord = StrConvert
            If Val(GONSRELAF) <> 0 Or Val(ELAF) <> 0 Or Val(LAKH) <> 0 Then StrWord = StrWord & "," & " " & LOthers2(58) & StrConvert
        End If
        ' When RIGISH is zero and Ok is False, the result can end with the trailing space left by
        ' a higher group, as 20000 does through the tens branch of LAKH.
        Return StrWord
    End Function
End Module
