' The form's checkboxes record rights in two shared Boolean arrays, CheckList and ChkEmpList, and
' each checkbox's slot depends on which entry List1 currently shows. Check0 works as a select-all:
' when ticked it sets CheckList 1 to 169 and ChkEmpList 1 to 100 to True, relabels itself from
' TConstants02, then calls Checks. Check1, Check2 and Check3 each store their own state in one
' slot, chosen by matching List1.Text against List1.Items by position. So one checkbox stands for
' a different right for each list entry. Both arrays must allow indexes up to 169 and 100, or
' these writes throw.
Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    Private Sub Check0_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check0.CheckedChanged
        If Check0.Checked = True Then
            ' Index 0 of each array is never touched here. 169 is the highest CheckList slot any
            ' handler writes, which item 41 reaches through Check1.
            For i As Integer = 1 To 169
                CheckList(i) = True
            Next
            For i As Integer = 1 To 100
                ChkEmpList(i) = True
            Next
            ' The caption comes from TConstants02 entry 17 when ticked and entry 18 when cleared.
            Check0.Text = TConstants02(17)
            ' Checks runs only after both arrays are filled, so it sees every slot as True rather
            ' than the values from before the click.
            Checks()

        Else
            ' Clearing Check0 only changes its caption, so slots set by an earlier select-all stay
            ' True until each is cleared through its own checkbox.
            Check0.Text = TConstants02(18)
        End If
    End Sub
    ''' <summary>
    ''' Select Case compares List1.Text with each item's text in order and the first match wins. If
    ''' two items had the same text, the later case could never run. Text that matches no item
    ''' stores nothing. List1 must hold every item evaluated before a match.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check1.CheckedChanged
        Select Case List1.Text
            ' For items 5 to 17 the CheckList slots grow by 10 per entry, leaving room for up to
            ' ten checkboxes. For example, item 7 gives Check1 slot 31, and Check2 and Check3 take
            ' 32 and 33.
            Case List1.Items(0)
                CheckList(1) = Check1.Checked
            Case List1.Items(1)
                ' Items 1 to 3 go to ChkEmpList in blocks of ten starting at 51, 61 and 71. Item 4
                ' starts at 1.
                ChkEmpList(51) = Check1.Checked
            Case List1.Items(2)
                ChkEmpList(61) = Check1.Checked
            Case List1.Items(3)
                ChkEmpList(71) = Check1.Checked
            Case List1.Items(4)
                ChkEmpList(1) = Check1.Checked
            Case List1.Items(5)
                CheckList(11) = Check1.Checked
            Case List1.Items(6)
                CheckList(21) = Check1.Checked
            Case List1.Items(7)
                CheckList(31) = Check1.Checked
            Case List1.Items(8)
                CheckList(41) = Check1.Checked
            Case List1.Items(9)
                ChkEmpList(91) = Check1.Checked
            Case List1.Items(10)
                CheckList(51) = Check1.Checked
            Case List1.Items(11)
                CheckList(61) = Check1.Checked
            Case List1.Items(12)
                CheckList(71) = Check1.Checked
            Case List1.Items(13)
                CheckList(81) = Check1.Checked
            Case List1.Items(14)
                CheckList(91) = Check1.Checked
            Case List1.Items(15)
                CheckList(101) = Check1.Checked
            Case List1.Items(16)
                CheckList(111) = Check1.Checked
            Case List1.Items(17)
                CheckList(121) = Check1.Checked
            Case List1.Items(18)
                ChkEmpList(81) = Check1.Checked
            Case List1.Items(19)
                CheckList(131) = Check1.Checked
            Case List1.Items(20)
                ' Items 19 to 24 use blocks of four CheckList slots. For example, item 20 with
                ' Check2 ticked sets CheckList(136) to True.
                CheckList(135) = Check1.Checked
            Case List1.Items(21)
                CheckList(139) = Check1.Checked
            Case List1.Items(22)
                ' Item 22 goes to ChkEmpList 46 to 48. Items 25 to 28 use ChkEmpList blocks
                ' starting at 21, 31, 36 and 41.
                ChkEmpList(46) = Check1.Checked
            Case List1.Items(23)
                CheckList(143) = Check1.Checked
            Case List1.Items(24)
                CheckList(147) = Check1.Checked
            Case List1.Items(25)
                ChkEmpList(21) = Check1.Checked
            Case List1.Items(26)
                ChkEmpList(31) = Check1.Checked
            Case List1.Items(27)
                ChkEmpList(36) = Check1.Checked
            Case List1.Items(28)
                ChkEmpList(41) = Check1.Checked
            Case List1.Items(29)
                ' Items 29 to 37 use blocks of two: Check1 writes the odd slot and Check2 the next
                ' even one, from 151/152 up to 165/166.
                CheckList(151) = Check1.Checked
            Case List1.Items(30)
                CheckList(153) = Check1.Checked
            Case List1.Items(31)
                ChkEmpList(11) = Check1.Checked
            Case List1.Items(32)
                CheckList(155) = Check1.Checked
            Case List1.Items(33)
                CheckList(157) = Check1.Checked
            Case List1.Items(34)
                CheckList(159) = Check1.Checked
            Case List1.Items(35)
                CheckList(161) = Check1.Checked
            Case List1.Items(36)
                CheckList(163) = Check1.Checked
            Case List1.Items(37)
                CheckList(165) = Check1.Checked
            Case List1.Items(38)
                ' Items 38 and 39 use ChkEmpList pairs 13/14 and 15/16, following 11/12 for item
                ' 31.
                ChkEmpList(13) = Check1.Checked
            Case List1.Items(39)
                ChkEmpList(15) = Check1.Checked
            Case List1.Items(40)
                ' Items 40 to 43 have a case only in this handler, so for those entries Check1 is
                ' the only checkbox that stores anything. Item 41 writes CheckList(169) and item
                ' 42 writes CheckList(168).
                CheckList(167) = Check1.Checked
            Case List1.Items(41)
                CheckList(169) = Check1.Checked
            Case List1.Items(42)
                CheckList(168) = Check1.Checked
            Case List1.Items(43)
                ChkEmpList(17) = Check1.Checked

        End Select

    End Sub
    ''' <summary>
    ''' Check2 uses the same case order as Check1, with each slot one higher. It has no cases for
    ''' items 40 to 43, so for those entries its state is not stored.
    ''' </summary>
    Private Sub Check2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check2.CheckedChanged
        Select Case List1.Text
            Case List1.Items(0)
                CheckList(2) = Check2.Checked
            Case List1.Items(1)
                ChkEmpList(52) = Check2.Checked
            Case List1.Items(2)
                ChkEmpList(62) = Check2.Checked
            Case List1.Items(3)
                ChkEmpList(72) = Check2.Checked
            Case List1.Items(4)
                ' For item 4, ChkEmpList(2) is the second slot of the block that starts at 1.
                ChkEmpList(2) = Check2.Checked
            Case List1.Items(5)
                CheckList(12) = Check2.Checked
            Case List1.Items(6)
                CheckList(22) = Check2.Checked
            Case List1.Items(7)
                CheckList(32) = Check2.Checked
            Case List1.Items(8)
                CheckList(42) = Check2.Checked
            Case List1.Items(9)
                ChkEmpList(92) = Check2.Checked
            Case List1.Items(10)
                CheckList(52) = Check2.Checked
            Case List1.Items(11)
                CheckList(62) = Check2.Checked
            Case List1.Items(12)
                CheckList(72) = Check2.Checked
            Case List1.Items(13)
                CheckList(82) = Check2.Checked
            Case List1.Items(14)
                CheckList(92) = Check2.Checked
            Case List1.Items(15)
                CheckList(102) = Check2.Checked
            Case List1.Items(16)
                CheckList(112) = Check2.Checked
            Case List1.Items(17)
                CheckList(122) = Check2.Checked
            Case List1.Items(18)
                ChkEmpList(82) = Check2.Checked
            Case List1.Items(19)
                CheckList(132) = Check2.Checked
            Case List1.Items(20)
                ' Item 20 with Check2 writes 136, the second slot of the block 135 to 138.
                CheckList(136) = Check2.Checked
            Case List1.Items(21)
                CheckList(140) = Check2.Checked
            Case List1.Items(22)
                ChkEmpList(47) = Check2.Checked
            Case List1.Items(23)
                CheckList(144) = Check2.Checked
            Case List1.Items(24)
                CheckList(148) = Check2.Checked
            Case List1.Items(25)
                ChkEmpList(22) = Check2.Checked
            Case List1.Items(26)
                ChkEmpList(32) = Check2.Checked
            Case List1.Items(27)
                ChkEmpList(37) = Check2.Checked
            Case List1.Items(28)
                ChkEmpList(42) = Check2.Checked
            Case List1.Items(29)
                CheckList(152) = Check2.Checked
            Case List1.Items(30)
                CheckList(154) = Check2.Checked
            Case List1.Items(31)
                ChkEmpList(12) = Check2.Checked
            Case List1.Items(32)
                CheckList(156) = Check2.Checked
            Case List1.Items(33)
                CheckList(158) = Check2.Checked
            Case List1.Items(34)
                CheckList(160) = Check2.Checked
            Case List1.Items(35)
                CheckList(162) = Check2.Checked
            Case List1.Items(36)
                CheckList(164) = Check2.Checked
            Case List1.Items(37)
                CheckList(166) = Check2.Checked
            Case List1.Items(38)
                ChkEmpList(14) = Check2.Checked
            Case List1.Items(39)
                ChkEmpList(16) = Check2.Checked
        End Select

    End Sub
    ''' <summary>
    ''' Check3 covers only items 0 to 28 and writes two above Check1's slot. For the two-slot
    ''' entries from item 29 on, it stores nothing.
    ''' </summary>
    Private Sub Check3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check3.CheckedChanged
        Select Case List1.Text
            Case List1.Items(0)
                CheckList(3) = Check3.Checked
            Case List1.Items(1)
                ChkEmpList(53) = Check3.Checked
            Case List1.Items(2)
                ChkEmpList(63) = Check3.Checked
            Case List1.Items(3)
                ChkEmpList(73) = Check3.Checked
            Case List1.Items(4)
                ChkEmpList(3) = Check3.Checked
            Case List1.Items(5)
                CheckList(13) = Check3.Checked
            Case List1.Items(6)
                CheckList(23) = Check3.Checked
            Case List1.Items(7)
                CheckList(33) = Check3.Checked
            Case List1.Items(8)
                CheckList(43) = Check3.Checked
            Case List1.Items(9)
                ChkEmpList(93) = Check3.Checked
            Case List1.Items(10)
                CheckList(53) = Check3.Checked
            Case List1.Items(11)
                CheckList(63) = Check3.Checked
            Case List1.Items(12)
                CheckList(73) = Check3.Checked
            Case List1.Items(13)
                CheckList(83) = Check3.Checked
            Case List1.Items(14)
                CheckList(93) = Check3.Checked
            Case List1.Items(15)
                CheckList(103) = Check3.Checked
            Case List1.Items(16)
                CheckList(113) = Check3.Checked
            Case List1.Items(17)
                CheckList(123) = Check3.Checked
            Case List1.Items(18)
                ChkEmpList(83) = Check3.Checked
            Case List1.Items(19)
                CheckList(133) = Check3.Checked
            Case List1.Items(20)
                ' Item 20 with Check3 writes 137, the third of its four slots. Slot 138 is not
                ' written by any handler shown here.
                CheckList(137) = Check3.Checked
            Case List1.Items(21)
                CheckList(141) = Check3.Checked
            Case List1.Items(22)
                ChkEmpList(48) = Check3.Checked
            Case List1.Items(23)
                CheckList(145) = Check3.Checked
            Case List1.Items(24)
                CheckList(149) = Check3.Checked
            Case List1.Items(25)
                ChkEmpList(23) = Check3.Checked
            Case List1.Items(26)
                ChkEmpList(33) = Check3.Checked
            Case List1.Items(27)
                ChkEmpList(38) = Check3.Checked
            Case List1.Items(28)
                ' Item 28 with Check3 writes ChkEmpList(43), the last slot used in the 41 block.
                ChkEmpList(43) = Check3.Checked
        End Select
    End Sub

End Class
