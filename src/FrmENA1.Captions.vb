' Fills every caption on the form from indexed text lookups rather than fixed designer text.
' C_Labels reads TEmployees01 entries 0 through 50 in one unbroken run, then SalaryType1 entries 0
' to 3, then five LCommand entries, and finally copies one New_Edit entry into NewEdit.
Partial Public Class FrmENA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control is tied to a fixed position, so inserting or removing a TEmployees01 entry
    ''' would shift every later caption onto the wrong control.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TEmployees01(0) & " ..."
        ' Group box titles are padded with a space on each side, so entry "X" shows as " X ".
        GroupBox6.Text = " " & TEmployees01(1) & " "
        GroupBox2.Text = " " & TEmployees01(2) & " "

        ' Field labels get a trailing " : " separator, while captions that stand alone, such as
        ' E_Text09, the option buttons and Label42 through Label23, take the text unchanged.
        Label1.Text = TEmployees01(3) & " : "
        Label5.Text = TEmployees01(4) & " : "
        Label39.Text = TEmployees01(5) & " : "
        Label4.Text = TEmployees01(6) & " : "
        Label38.Text = TEmployees01(7) & " : "
        Label13.Text = TEmployees01(8) & " : "

        Label2.Text = TEmployees01(9) & " : "
        E_Text09.Text = TEmployees01(10)

        Label26.Text = TEmployees01(11) & " : "
        Label43.Text = TEmployees01(12) & " : "
        Label28.Text = TEmployees01(13) & " : "
        Label35.Text = TEmployees01(14) & " : "

        Label42.Text = TEmployees01(15)
        Label20.Text = TEmployees01(16)
        Label19.Text = TEmployees01(17)
        Label22.Text = TEmployees01(18)
        Label23.Text = TEmployees01(19)

        Label3.Text = TEmployees01(20) & " : "
        Label7.Text = TEmployees01(21) & " : "
        Label8.Text = TEmployees01(22) & " : "
        Label9.Text = TEmployees01(23) & " : "
        SP.Text = TEmployees01(24)
        Label16.Text = TEmployees01(25) & " : "

        Label10.Text = TEmployees01(26) & " : "
        Label11.Text = TEmployees01(27) & " : "
        Label17.Text = TEmployees01(28) & " : "
        Label12.Text = TEmployees01(29) & " : "
        Label18.Text = TEmployees01(30) & " : "
        Label27.Text = TEmployees01(31) & " : "
        Label21.Text = TEmployees01(32) & " : "
        Label25.Text = TEmployees01(33) & " : "
        Label44.Text = TEmployees01(34) & " : "

        Salesman.Text = TEmployees01(35)
        Label14.Text = TEmployees01(36) & " : "
        Label15.Text = TEmployees01(37) & " : "
        Option5.Text = TEmployees01(38)
        Option6.Text = TEmployees01(39)
        Label41.Text = TEmployees01(40) & " : "
        Label6.Text = TEmployees01(41) & " : "

        Label30.Text = TEmployees01(42) & " : "
        Label34.Text = TEmployees01(43)
        Label33.Text = TEmployees01(44)
        Label29.Text = TEmployees01(45)
        Label32.Text = TEmployees01(46)
        Label31.Text = TEmployees01(47)
        Label36.Text = TEmployees01(48)
        Label37.Text = TEmployees01(49)
        Label24.Text = TEmployees01(50) & " : "
        ' The four option buttons take SalaryType1 entries 0 to 3 in order.
        Option1.Text = SalaryType1(0)
        Option2.Text = SalaryType1(1)
        Option3.Text = SalaryType1(2)
        Option4.Text = SalaryType1(3)


        ' LCommand is read out of sequence (26, 2, 3, 45, 1), so its positions do not follow the
        ' buttons' order on the form.
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdMove.Text = LCommand(45)
        CmdExit.Text = LCommand(1)
        ' This sets no control caption; it stores New_Edit entry 23 in NewEdit.
        NewEdit = New_Edit(23)
    End Sub
End Class
