' Sets the form's display text by fixed index: the title, group-box captions, field labels and
' button captions from TModels02 and LCommand, and fills each Note dropdown with a consecutive
' block of TModels02 entries. The TModels02 indices used run from 0 through 85, so that source
' must supply every one of them.
Partial Public Class FrmZNE502
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Text = TModels02(0)
        ' Group-box captions get a space on each side, while label captions below end with " : ".
        GroupBox03.Text = " " & TModels02(1) & " "
        GroupBox01.Text = " " & TModels02(2) & " "
        GroupBox02.Text = " " & TModels02(3) & " "
        GroupBox10.Text = " " & TModels02(4) & " "
        GroupBox11.Text = " " & TModels02(5) & " "
        GroupBox12.Text = " " & TModels02(6) & " "
        GroupBox07.Text = " " & TModels02(7) & " "
        GroupBox08.Text = " " & TModels02(8) & " "
        GroupBox04.Text = " " & TModels02(9) & " "
        Label01.Text = TModels02(10) & " : "
        Label15.Text = TModels02(11) & " : "
        Label16.Text = TModels02(12) & " : "
        Label07.Text = TModels02(13) & " : "
        Label17.Text = TModels02(14) & " : "
        Label18.Text = TModels02(15) & " : "
        Label19.Text = TModels02(16) & " : "
        Label03.Text = TModels02(17) & " : "
        Label25.Text = TModels02(18) & " : "
        Label24.Text = TModels02(19) & " : "
        Label22.Text = TModels02(20) & " : "
        Label69.Text = TModels02(21) & " : "
        Label08.Text = TModels02(22) & " : "
        Label67.Text = TModels02(23) & " : "
        Label68.Text = TModels02(24) & " : "
        Label71.Text = TModels02(25) & " : "
        CmdFields.Text = TModels02(26)
        Label09.Text = TModels02(27) & " : "
        Label02.Text = TModels02(28) & " : "
        Label04.Text = TModels02(29) & " : "
        Label06.Text = TModels02(30) & " : "
        Label05.Text = TModels02(31) & " : "
        Label11.Text = TModels02(32) & " : "
        Label10.Text = TModels02(33) & " : "
        Label12.Text = TModels02(34) & " : "
        Label14.Text = TModels02(35) & " : "
        Label20.Text = TModels02(36) & " : "

        ' Each list is cleared before it is filled, so calling C_Labels again replaces the entries
        ' instead of appending duplicates.
        Note43_70.Items.Clear()
        For I = 37 To 61
            Note43_70.Items.Add(TModels02(I))

        Next
        ' Entry 85 is appended last, after the button caption at 84, giving this list 26 items:
        ' indices 37–61, then 85.
        Note43_70.Items.Add(TModels02(85))


        ' The remaining lists take consecutive blocks: 62–64 three items, 65–67 three, 68 one,
        ' 69–72 four, 73–83 eleven.
        Note71_73.Items.Clear()
        For I = 62 To 64
            Note71_73.Items.Add(TModels02(I))
        Next

        Note74_76.Items.Clear()
        For I = 65 To 67
            Note74_76.Items.Add(TModels02(I))
        Next

        Note77.Items.Clear()
        Note77.Items.Add(TModels02(68))

        Note78_81.Items.Clear()
        For I = 69 To 72
            Note78_81.Items.Add(TModels02(I))
        Next

        Note82_92.Items.Clear()
        For I = 73 To 83
            Note82_92.Items.Add(TModels02(I))
        Next
        CmdButtons.Text = TModels02(84)

        ' Only LCommand indices 1, 2, 3, 6 and 7 are read here; 4 and 5 are skipped.
        CmdExit.Text = LCommand(1)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdBackup.Text = LCommand(6)
        CmdRestore.Text = LCommand(7)
    End Sub


End Class
