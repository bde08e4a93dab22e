' Copies the state of six check boxes, Check4 through Check9, into two arrays, CheckList and
' ChkEmpList, using the category that List1 currently shows as the key. Each CheckedChanged
' handler compares List1.Text with List1.Items in index order. For the first match it writes the
' box's Checked value into one fixed slot. The handlers keep no state of their own beyond these
' two arrays and the list. When a category has no slot for a given box, or the text matches no
' item, neither array changes.
Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting CheckN.Checked from code also raises CheckedChanged. Any such write lands in
    ''' whichever category List1.Text names at that moment, so the list selection must already be
    ''' the intended one.
    ''' </summary>
    Private Sub Check4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check4.CheckedChanged
        ' Each category owns a block of ten slots, and box N uses base + N. Item 5 has base 10, so
        ' Check4 goes to CheckList(14) and Check9 to CheckList(19). Item 1 has base 50 in
        ' ChkEmpList, so Check4 goes to 54.
        Select Case List1.Text
            ' Select Case compares List1.Text with each item in turn and stops at the first equal
            ' one, so when two items share the same text only the lower index is ever written.
            ' Each case reads List1.Items(n) before it compares, so the list must hold at least as
            ' many items as the highest index reached before a match, and all 29 when nothing
            ' matches.
            Case List1.Items(0) : CheckList(4) = Check4.Checked
            Case List1.Items(1) : ChkEmpList(54) = Check4.Checked
            Case List1.Items(2) : ChkEmpList(64) = Check4.Checked
            Case List1.Items(3) : ChkEmpList(74) = Check4.Checked
            ' Item 4 opens the employee array at base 0, so its Check4 flag is ChkEmpList(4).
            ' CheckList(4) belongs to item 0.
            Case List1.Items(4) : ChkEmpList(4) = Check4.Checked
            Case List1.Items(5) : CheckList(14) = Check4.Checked
            Case List1.Items(6) : CheckList(24) = Check4.Checked
            Case List1.Items(7) : CheckList(34) = Check4.Checked
            Case List1.Items(8) : CheckList(44) = Check4.Checked
            ' Items 9 and 18 sit in ChkEmpList at bases 90 and 80, beside the blocks of items 1 to
            ' 3, instead of following the CheckList order around them.
            Case List1.Items(9) : ChkEmpList(94) = Check4.Checked
            Case List1.Items(10) : CheckList(54) = Check4.Checked
            Case List1.Items(11) : CheckList(64) = Check4.Checked
            Case List1.Items(12) : CheckList(74) = Check4.Checked
            Case List1.Items(13) : CheckList(84) = Check4.Checked
            Case List1.Items(14) : CheckList(94) = Check4.Checked
            ' Items 15 to 17 carry CheckList past 100, and item 17's block ends at 129. The single
            ' flags of items 19 onward start at 134, so slots 130 to 133 are never written here.
            Case List1.Items(15) : CheckList(104) = Check4.Checked
            Case List1.Items(16) : CheckList(114) = Check4.Checked
            Case List1.Items(17) : CheckList(124) = Check4.Checked
            Case List1.Items(18) : ChkEmpList(84) = Check4.Checked
            ' Items 19 to 24 break from the ten-slot pattern. Each has only one flag, and they are
            ' spaced four apart (134, 138, 142, 146, 150) in CheckList. Item 22 is the exception
            ' and sits in ChkEmpList at 49.
            Case List1.Items(19) : CheckList(134) = Check4.Checked
            Case List1.Items(20) : CheckList(138) = Check4.Checked
            Case List1.Items(21) : CheckList(142) = Check4.Checked
            Case List1.Items(22) : ChkEmpList(49) = Check4.Checked
            Case List1.Items(23) : CheckList(146) = Check4.Checked
            Case List1.Items(24) : CheckList(150) = Check4.Checked
            ' Item 25 uses the full employee block 24 to 29. Items 26 to 28 get only two flags
            ' each (Check4 and Check5), spaced five apart at 34/35, 39/40 and 44/45, so they do
            ' not collide with item 25 or item 22.
            Case List1.Items(25) : ChkEmpList(24) = Check4.Checked
            ' With these pairs and item 22's 49, ChkEmpList slots 30 to 33, 36 to 38, 41 to 43 and
            ' 46 to 48 are written by no box in this class, and neither are 10 to 23.
            Case List1.Items(26) : ChkEmpList(34) = Check4.Checked
            Case List1.Items(27) : ChkEmpList(39) = Check4.Checked
            Case List1.Items(28) : ChkEmpList(44) = Check4.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Items 19 to 24 have no slot for this box, so ticking it there changes only the box itself.
    ''' </summary>
    Private Sub Check5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check5.CheckedChanged
        ' Same lookup as Check4 with every slot one higher. For item 2, base 60 plus 5 gives
        ' ChkEmpList(65).
        Select Case List1.Text
            Case List1.Items(0) : CheckList(5) = Check5.Checked
            Case List1.Items(1) : ChkEmpList(55) = Check5.Checked
            Case List1.Items(2) : ChkEmpList(65) = Check5.Checked
            Case List1.Items(3) : ChkEmpList(75) = Check5.Checked
            Case List1.Items(4) : ChkEmpList(5) = Check5.Checked
            Case List1.Items(5) : CheckList(15) = Check5.Checked
            Case List1.Items(6) : CheckList(25) = Check5.Checked
            Case List1.Items(7) : CheckList(35) = Check5.Checked
            Case List1.Items(8) : CheckList(45) = Check5.Checked
            Case List1.Items(9) : ChkEmpList(95) = Check5.Checked
            Case List1.Items(10) : CheckList(55) = Check5.Checked
            Case List1.Items(11) : CheckList(65) = Check5.Checked
            Case List1.Items(12) : CheckList(75) = Check5.Checked
            Case List1.Items(13) : CheckList(85) = Check5.Checked
            Case List1.Items(14) : CheckList(95) = Check5.Checked
            Case List1.Items(15) : CheckList(105) = Check5.Checked
            Case List1.Items(16) : CheckList(115) = Check5.Checked
            Case List1.Items(17) : CheckList(125) = Check5.Checked
            Case List1.Items(18) : ChkEmpList(85) = Check5.Checked
            ' Item 25's Check5 flag is 25, right after its Check4 flag at 24. Items 26 to 28 take
            ' 35, 40 and 45, each one past their Check4 slot, so item 28's pair ends at 45, just
            ' below item 22's 49.
            Case List1.Items(25) : ChkEmpList(25) = Check5.Checked
            Case List1.Items(26) : ChkEmpList(35) = Check5.Checked
            Case List1.Items(27) : ChkEmpList(40) = Check5.Checked
            Case List1.Items(28) : ChkEmpList(45) = Check5.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Check6 through Check9 store flags only for items 0 to 18 and item 25. For any other category
    ''' a tick is not recorded.
    ''' </summary>
    Private Sub Check6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check6.CheckedChanged
        ' Offset 6 in each block: item 13 has CheckList base 80, so Check6 lands at 86, and item
        ' 9's base 90 in ChkEmpList gives 96.
        Select Case List1.Text
            Case List1.Items(0) : CheckList(6) = Check6.Checked
            Case List1.Items(1) : ChkEmpList(56) = Check6.Checked
            Case List1.Items(2) : ChkEmpList(66) = Check6.Checked
            Case List1.Items(3) : ChkEmpList(76) = Check6.Checked
            Case List1.Items(4) : ChkEmpList(6) = Check6.Checked
            Case List1.Items(5) : CheckList(16) = Check6.Checked
            Case List1.Items(6) : CheckList(26) = Check6.Checked
            Case List1.Items(7) : CheckList(36) = Check6.Checked
            Case List1.Items(8) : CheckList(46) = Check6.Checked
            Case List1.Items(9) : ChkEmpList(96) = Check6.Checked
            Case List1.Items(10) : CheckList(56) = Check6.Checked
            Case List1.Items(11) : CheckList(66) = Check6.Checked
            Case List1.Items(12) : CheckList(76) = Check6.Checked
            Case List1.Items(13) : CheckList(86) = Check6.Checked
            Case List1.Items(14) : CheckList(96) = Check6.Checked
            Case List1.Items(15) : CheckList(106) = Check6.Checked
            Case List1.Items(16) : CheckList(116) = Check6.Checked
            Case List1.Items(17) : CheckList(126) = Check6.Checked
            Case List1.Items(18) : ChkEmpList(86) = Check6.Checked
            ' Item 25 uses base 20 in ChkEmpList, so Check6 writes 26. It is the only category
            ' past 18 that reaches offsets 6 to 9.
            Case List1.Items(25) : ChkEmpList(26) = Check6.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Same layout as Check6 with offset 7. Item 0 writes CheckList(7), item 18 writes
    ''' ChkEmpList(87) and item 25 writes ChkEmpList(27).
    ''' </summary>
    Private Sub Check7_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check7.CheckedChanged
        Select Case List1.Text
            Case List1.Items(0) : CheckList(7) = Check7.Checked
            Case List1.Items(1) : ChkEmpList(57) = Check7.Checked
            Case List1.Items(2) : ChkEmpList(67) = Check7.Checked
            Case List1.Items(3) : ChkEmpList(77) = Check7.Checked
            Case List1.Items(4) : ChkEmpList(7) = Check7.Checked
            Case List1.Items(5) : CheckList(17) = Check7.Checked
            Case List1.Items(6) : CheckList(27) = Check7.Checked
            Case List1.Items(7) : CheckList(37) = Check7.Checked
            Case List1.Items(8) : CheckList(47) = Check7.Checked
            Case List1.Items(9) : ChkEmpList(97) = Check7.Checked
            Case List1.Items(10) : CheckList(57) = Check7.Checked
            Case List1.Items(11) : CheckList(67) = Check7.Checked
            Case List1.Items(12) : CheckList(77) = Check7.Checked
            Case List1.Items(13) : CheckList(87) = Check7.Checked
            Case List1.Items(14) : CheckList(97) = Check7.Checked
            Case List1.Items(15) : CheckList(107) = Check7.Checked
            Case List1.Items(16) : CheckList(117) = Check7.Checked
            Case List1.Items(17) : CheckList(127) = Check7.Checked
            Case List1.Items(18) : ChkEmpList(87) = Check7.Checked
            Case List1.Items(25) : ChkEmpList(27) = Check7.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Offset 8 in every block. For item 16, base 110 gives CheckList(118), and for item 1, base 50
    ''' gives ChkEmpList(58).
    ''' </summary>
    Private Sub Check8_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check8.CheckedChanged
        Select Case List1.Text
            Case List1.Items(0) : CheckList(8) = Check8.Checked
            Case List1.Items(1) : ChkEmpList(58) = Check8.Checked
            Case List1.Items(2) : ChkEmpList(68) = Check8.Checked
            Case List1.Items(3) : ChkEmpList(78) = Check8.Checked
            Case List1.Items(4) : ChkEmpList(8) = Check8.Checked
            Case List1.Items(5) : CheckList(18) = Check8.Checked
            Case List1.Items(6) : CheckList(28) = Check8.Checked
            Case List1.Items(7) : CheckList(38) = Check8.Checked
            Case List1.Items(8) : CheckList(48) = Check8.Checked
            Case List1.Items(9) : ChkEmpList(98) = Check8.Checked
            Case List1.Items(10) : CheckList(58) = Check8.Checked
            Case List1.Items(11) : CheckList(68) = Check8.Checked
            Case List1.Items(12) : CheckList(78) = Check8.Checked
            Case List1.Items(13) : CheckList(88) = Check8.Checked
            Case List1.Items(14) : CheckList(98) = Check8.Checked
            Case List1.Items(15) : CheckList(108) = Check8.Checked
            Case List1.Items(16) : CheckList(118) = Check8.Checked
            Case List1.Items(17) : CheckList(128) = Check8.Checked
            Case List1.Items(18) : ChkEmpList(88) = Check8.Checked
            Case List1.Items(25) : ChkEmpList(28) = Check8.Checked
        End Select
    End Sub

    ''' <summary>
    ''' Check9 fills the last slot of each ten-slot block, so all its indices end in 9.
    ''' CheckList(129) from item 17 is the highest ten-slot index, and ChkEmpList(99) from item 9 is
    ''' the highest index written in that array.
    ''' </summary>
    Private Sub Check9_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check9.CheckedChanged
        Select Case List1.Text
            Case List1.Items(0) : CheckList(9) = Check9.Checked
            Case List1.Items(1) : ChkEmpList(59) = Check9.Checked
            Case List1.Items(2) : ChkEmpList(69) = Check9.Checked
            Case List1.Items(3) : ChkEmpList(79) = Check9.Checked
            Case List1.Items(4) : ChkEmpList(9) = Check9.Checked
            Case List1.Items(5) : CheckList(19) = Check9.Checked
            Case List1.Items(6) : CheckList(29) = Check9.Checked
            Case List1.Items(7) : CheckList(39) = Check9.Checked
            Case List1.Items(8) : CheckList(49) = Check9.Checked
            Case List1.Items(9) : ChkEmpList(99) = Check9.Checked
            Case List1.Items(10) : CheckList(59) = Check9.Checked
            Case List1.Items(11) : CheckList(69) = Check9.Checked
            Case List1.Items(12) : CheckList(79) = Check9.Checked
            Case List1.Items(13) : CheckList(89) = Check9.Checked
            Case List1.Items(14) : CheckList(99) = Check9.Checked
            Case List1.Items(15) : CheckList(109) = Check9.Checked
            Case List1.Items(16) : CheckList(119) = Check9.Checked
            Case List1.Items(17) : CheckList(129) = Check9.Checked
            Case List1.Items(18) : ChkEmpList(89) = Check9.Checked
            ' ChkEmpList(29) closes item 25's block just before item 26's pair at 34 and 35,
            ' leaving 30 to 33 unused between them.
            Case List1.Items(25) : ChkEmpList(29) = Check9.Checked
        End Select
    End Sub

End Class
