' Fills the form's visible captions from text tables read by position. TEmployees01 supplies the
' title, group boxes, field labels and option captions in index order 0 to 50. SalaryType2
' supplies the four salary-type options, and LCommand the edit label and command buttons. C_Labels
' only reads these tables, so they must hold their entries before it runs.
Imports System.Data.SqlClient

Partial Public Class FrmENE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each index maps to exactly one control, so inserting or removing a TEmployees01 entry shifts
    ''' every caption after it.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TEmployees01(0) & " ..."

        ' Group box captions are padded with one space on each side.
        Me.GroupBox6.Text = " " & TEmployees01(1) & " "
        Me.GroupBox2.Text = " " & TEmployees01(2) & " "

        ' Field labels get a trailing " : " separator, while options and headings such as
        ' E_Text09, Label42 or SP take the bare entry.
        Me.Label1.Text = TEmployees01(3) & " : "
        Me.Label5.Text = TEmployees01(4) & " : "
        Me.Label39.Text = TEmployees01(5) & " : "
        Me.Label4.Text = TEmployees01(6) & " : "
        Me.Label38.Text = TEmployees01(7) & " : "
        Me.Label13.Text = TEmployees01(8) & " : "

        Me.Label2.Text = TEmployees01(9) & " : "
        Me.E_Text09.Text = TEmployees01(10)
        Me.Label26.Text = TEmployees01(11) & " : "
        Me.Label43.Text = TEmployees01(12) & " : "
        Me.Label28.Text = TEmployees01(13) & " : "
        Me.Label35.Text = TEmployees01(14) & " : "
        Me.Label42.Text = TEmployees01(15)
        Me.Label20.Text = TEmployees01(16)
        Me.Label19.Text = TEmployees01(17)
        Me.Label22.Text = TEmployees01(18)
        Me.Label23.Text = TEmployees01(19)

        Me.Label3.Text = TEmployees01(20) & " : "
        Me.Label7.Text = TEmployees01(21) & " : "
        Me.Label8.Text = TEmployees01(22) & " : "
        Me.Label9.Text = TEmployees01(23) & " : "
        Me.SP.Text = TEmployees01(24)

        Me.Label16.Text = TEmployees01(25) & " : "
        Me.Label10.Text = TEmployees01(26) & " : "
        Me.Label11.Text = TEmployees01(27) & " : "
        Me.Label17.Text = TEmployees01(28) & " : "
        Me.Label12.Text = TEmployees01(29) & " : "
        Me.Label18.Text = TEmployees01(30) & " : "

        Me.Label27.Text = TEmployees01(31) & " : "
        Me.Label21.Text = TEmployees01(32) & " : "
        Me.Label25.Text = TEmployees01(33) & " : "
        Me.Label44.Text = TEmployees01(34) & " : "
        Me.Salesman.Text = TEmployees01(35)

        Me.Label14.Text = TEmployees01(36) & " : "
        Me.Label15.Text = TEmployees01(37) & " : "
        Me.Option5.Text = TEmployees01(38)
        Me.Option6.Text = TEmployees01(39)
        Me.Label41.Text = TEmployees01(40) & " : "
        Me.Label6.Text = TEmployees01(41) & " : "
        Me.Label30.Text = TEmployees01(42) & " : "
        Me.Label34.Text = TEmployees01(43)
        Me.Label33.Text = TEmployees01(44)
        Me.Label29.Text = TEmployees01(45)
        Me.Label32.Text = TEmployees01(46)
        Me.Label31.Text = TEmployees01(47)
        Me.Label36.Text = TEmployees01(48)
        Me.Label37.Text = TEmployees01(49)

        Me.Label24.Text = TEmployees01(50) & " : "
        ' Option1 to Option4 take SalaryType2 entries 0 to 3 in that order.
        Me.Option1.Text = SalaryType2(0)
        Me.Option2.Text = SalaryType2(1)
        Me.Option3.Text = SalaryType2(2)
        Me.Option4.Text = SalaryType2(3)

        ' LCommand is read at scattered positions (26, 2, 3, 45, 1) rather than a contiguous
        ' block, so each index must stay in step with that table.
        Me.EditLabel.Text = LCommand(26)

        Me.CmdNew.Text = LCommand(2)
        Me.CmdSave.Text = LCommand(3)
        Me.CmdMove.Text = LCommand(45)
        Me.CmdExit.Text = LCommand(1)

        ' Unlike the lines above, this sets a field rather than a caption: NewEdit takes New_Edit
        ' entry 23 each time C_Labels runs.
        NewEdit = New_Edit(23)

    End Sub

End Class
