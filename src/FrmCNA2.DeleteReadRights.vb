' Keeps two Boolean arrays, CheckList and ChkEmpList, in step with checkboxes Check4 through
' Check9 while an entry of List1 is selected. Each handler reads List1.Text, finds which list item
' it equals, and stores its own box's Checked state in one slot chosen for that item and that box.
' A slot number is a per-item base plus the box number, so each box fills its own column of what
' behaves like a table of item rows. If the selected text matches none of a handler's cases, the
' change is not stored anywhere.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing

Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This handler runs whenever Check4.Checked changes, including when code sets it, so restoring
    ''' a box from the arrays writes the same value straight back. Items 19 to 24 are matched by
    ''' this handler and by none of the other five.
    ''' </summary>
    Private Sub Check4_CheckedChanged(sender As Object, e As EventArgs) Handles Check4.CheckedChanged
        ' Select Case compares List1.Text with each Items(n) in order and stops at the first equal
        ' one, so if two entries have the same text the lower index wins. Each Items(n) is
        ' evaluated only when it is reached, and an index past the end of the list raises
        ' ArgumentOutOfRangeException.
        Select Case List1.Text
            ' Item 0 uses the box number itself as its CheckList slot, so Check4 writes
            ' CheckList(4).
            Case List1.Items(0) : CheckList(4) = Check4.Checked
            ' Items 1 to 4, 9 and 18 go to ChkEmpList. Item 4 uses the bare box number, and items
            ' 1, 2, 3, 18 and 9 add 50, 60, 70, 80 and 90, so Check4 writes 54, 64, 74, 84 and 94.
            Case List1.Items(1) : ChkEmpList(54) = Check4.Checked
            Case List1.Items(2) : ChkEmpList(64) = Check4.Checked
            Case List1.Items(3) : ChkEmpList(74) = Check4.Checked
            Case List1.Items(4) : ChkEmpList(4) = Check4.Checked
            ' Items 5 to 8 step by ten from 14 to 44. Item 9 is stored in ChkEmpList, so items 10
            ' to 17 resume at 54 and reach 124, each at 10 × (item − 5) + 4.
            Case List1.Items(5) : CheckList(14) = Check4.Checked
            Case List1.Items(6) : CheckList(24) = Check4.Checked
            Case List1.Items(7) : CheckList(34) = Check4.Checked
            Case List1.Items(8) : CheckList(44) = Check4.Checked
            Case List1.Items(9) : ChkEmpList(94) = Check4.Checked
            Case List1.Items(10) : CheckList(54) = Check4.Checked
            Case List1.Items(11) : CheckList(64) = Check4.Checked
            Case List1.Items(12) : CheckList(74) = Check4.Checked
            Case List1.Items(13) : CheckList(84) = Check4.Checked
            Case List1.Items(14) : CheckList(94) = Check4.Checked
            Case List1.Items(15) : CheckList(104) = Check4.Checked
            Case List1.Items(16) : CheckList(114) = Check4.Checked
            Case List1.Items(17) : CheckList(124) = Check4.Checked
            Case List1.Items(18) : ChkEmpList(84) = Check4.Checked
            ' Items 19 to 21, 23 and 24 step by four instead of ten, starting at 134, so Check4
            ' stores them at 134, 138, 142, 146 and 150.
            Case List1.Items(19) : CheckList(134) = Check4.Checked
            Case List1.Items(20) : CheckList(138) = Check4.Checked
            Case List1.Items(21) : CheckList(142) = Check4.Checked
            ' Item 22 is the only entry from 19 to 24 kept in ChkEmpList, at slot 49.
            Case List1.Items(22) : ChkEmpList(49) = Check4.Checked
            Case List1.Items(23) : CheckList(146) = Check4.Checked
            Case List1.Items(24) : CheckList(150) = Check4.Checked
            ' Items 25 to 28 go to ChkEmpList at 24, 34, 39 and 44: after item 26 the stride drops
            ' from ten to five.
            Case List1.Items(25) : ChkEmpList(24) = Check4.Checked
            Case List1.Items(26) : ChkEmpList(34) = Check4.Checked
            Case List1.Items(27) : ChkEmpList(39) = Check4.Checked
            Case List1.Items(28) : ChkEmpList(44) = Check4.Checked
        End Select

    End Sub

    ''' <summary>
    ''' Uses the same mapping as Check4 with every slot one higher, for items 0 to 18 and 25 to 28.
    ''' Items 19 to 24 have no case here, so ticking Check5 while one of them is selected changes
    ''' neither array.
    ''' </summary>
    Private Sub Check5_CheckedChanged(sender As Object, e As EventArgs) Handles Check5.CheckedChanged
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
            ' Items 25 to 28 map to 25, 35, 40 and 45, one past the Check4 slots, so Check4 and
            ' Check5 fill adjacent pairs.
            Case List1.Items(25) : ChkEmpList(25) = Check5.Checked
            Case List1.Items(26) : ChkEmpList(35) = Check5.Checked
            Case List1.Items(27) : ChkEmpList(40) = Check5.Checked
            Case List1.Items(28) : ChkEmpList(45) = Check5.Checked
        End Select

    End Sub

    ''' <summary>
    ''' Covers only items 0 to 18 and 25, with slots one above Check5's. With items 19 to 24 or 26
    ''' to 28 selected, the change is not recorded.
    ''' </summary>
    Private Sub Check6_CheckedChanged(sender As Object, e As EventArgs) Handles Check6.CheckedChanged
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
            ' Item 25 gives ChkEmpList(26), continuing the run 24, 25, 26 begun by Check4 and
            ' Check5.
            Case List1.Items(25) : ChkEmpList(26) = Check6.Checked
        End Select

    End Sub

    ''' <summary>
    ''' Covers the same items as Check6, with each slot one higher. For example, item 13 writes
    ''' CheckList(87), which is 10 × (13 − 5) + 7.
    ''' </summary>
    Private Sub Check7_CheckedChanged(sender As Object, e As EventArgs) Handles Check7.CheckedChanged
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
    ''' Covers the same items as Check6 and Check7 with slots one higher again: item 9 writes
    ''' ChkEmpList(98) and item 18 writes ChkEmpList(88).
    ''' </summary>
    Private Sub Check8_CheckedChanged(sender As Object, e As EventArgs) Handles Check8.CheckedChanged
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
            ' Check8 and Check9 extend item 25's run to 28 and 29, so the six boxes together fill
            ' ChkEmpList 24 through 29.
            Case List1.Items(25) : ChkEmpList(28) = Check8.Checked
        End Select

    End Sub

    ''' <summary>
    ''' This handler's slots end in 9. Together with those ending in 4 to 8 from the other handlers,
    ''' each ten-wide block uses its top six positions, for example CheckList 14 to 19 for item 5.
    ''' </summary>
    Private Sub Check9_CheckedChanged(sender As Object, e As EventArgs) Handles Check9.CheckedChanged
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
            ' Item 25 ends the run at ChkEmpList(29); items 26 to 28 never receive a value from
            ' this box.
            Case List1.Items(25) : ChkEmpList(29) = Check9.Checked
        End Select

    End Sub

End Class
