' Keeps two Boolean flag arrays, CheckList and ChkEmpList, in step with the form's check boxes.
' Check0 works as a select-all that raises every flag in both arrays. Check1, Check2 and Check3
' each copy their own state into one slot, chosen by the List1 entry currently shown, so the same
' three boxes edit a different block of slots for each entry. The arrays are the shared state and
' these handlers only write them. An entry must be selected in List1 before a box is toggled, or
' the value lands in no slot or the wrong one.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Select-all handler. Checking the box raises every flag in both arrays. Unchecking it changes
    ''' only the caption.
    ''' </summary>
    Private Sub Check0_CheckedChanged(sender As Object, e As EventArgs) Handles Check0.CheckedChanged
        If Check0.Checked = True Then
            ' Index 0 of each array is never touched here. Slots 1 to 169 cover every CheckList
            ' index the per-entry handlers write. Slots 1 to 100 go past the highest ChkEmpList
            ' index written in this file, which is 93.
            For I = 1 To 169
                CheckList(I) = True
            Next
            For I = 1 To 100
                ChkEmpList(I) = True
            Next
            ' The caption comes from TConstants02, with entry 17 for the checked state and entry
            ' 18 for the unchecked state.
            Check0.Text = TConstants02(17)
            ' Checks runs only after both arrays have been filled, so it sees every flag already
            ' set to True.
            Checks()
        Else
            ' Flags raised earlier stay True after unchecking, because nothing here clears them.
            ' Clearing has to go through the individual boxes.
            Check0.Text = TConstants02(18)
        End If
    End Sub
    ''' <summary>
    ''' Stores Check1 as the first slot of the block that belongs to the selected List1 entry. For
    ''' entry 0 that is CheckList(1), and Check2 and Check3 fill slots 2 and 3. For entry 5 the
    ''' block starts at CheckList(11). Some entries map to ChkEmpList instead, for example entry 4
    ''' maps to ChkEmpList(1).
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged
        ' Cases are tested in order against List1.Text, so the first entry with matching text
        ' wins. If the text matches no entry, for example when nothing is selected, nothing is
        ' stored. Each Case reads Items(k), so List1 must hold at least as many entries as the
        ' cases reached.
        Select Case List1.Text
            Case List1.Items(0)
                CheckList(1) = Check1.Checked
            Case List1.Items(1)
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
            ' Entry 20 maps to CheckList(135), and Check2 and Check3 write 136 and 137. The next
            ' entry starts at 139, so slot 138 is not written by these boxes.
            Case List1.Items(20)
                CheckList(135) = Check1.Checked
            Case List1.Items(21)
                CheckList(139) = Check1.Checked
            ' Entry 22 sits among the CheckList entries but writes ChkEmpList(46). The matching
            ' Check2 and Check3 slots are 47 and 48.
            Case List1.Items(22)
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
                CheckList(151) = Check1.Checked
            ' Entries 29 to 37 use two-slot blocks. For example, entry 30 takes CheckList(153)
            ' here and 154 in Check2, and it has no Check3 case.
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
                ChkEmpList(13) = Check1.Checked
            Case List1.Items(39)
                ChkEmpList(15) = Check1.Checked
            ' Entries 40 to 43 have cases only in Check1. Toggling Check2 or Check3 while one of
            ' these entries is shown stores nothing. Entry 41 writes slot 169 and entry 42 writes
            ' slot 168, so the slots do not follow entry order.
            Case List1.Items(40)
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
    ''' Stores Check2 as the second slot of the selected entry's block, always one above the slot
    ''' Check1 uses for the same entry. Only entries 0 to 39 have a case here.
    ''' </summary>
    Private Sub Check2_CheckedChanged(sender As Object, e As EventArgs) Handles Check2.CheckedChanged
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
    ''' Stores Check3 as the third slot of the selected entry's block, one above Check2's slot. Only
    ''' entries 0 to 28 have a case, so for entries 29 onward this box's state is not recorded.
    ''' </summary>
    Private Sub Check3_CheckedChanged(sender As Object, e As EventArgs) Handles Check3.CheckedChanged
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
            ' Entry 28 writes ChkEmpList(43), after 41 and 42 from Check1 and Check2. That makes
            ' entry 28 the last entry with all three boxes mapped.
            Case List1.Items(28)
                ChkEmpList(43) = Check3.Checked
        End Select
    End Sub
End Class
