' Sets up and fills an item card. C_Labels writes caption texts from the TModels01 array and
' button texts from LCommand into the group boxes, labels, radio buttons and checked lists.
' Fill_Card clears the entry controls and, when NumRec names a stored record, reads it into
' Inv_Rec through Read_Inv_Rec and copies its fields into the controls. C_Labels decides how many
' items each checked list has, and Fill_Card reads that many Check flags per list, so captions
' must be loaded before a card is filled. Fill_Card ends by resetting IsChanged and calling Majed,
' which ties the save button to that flag.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmZNE501
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Group box captions get a space on each side and labels get " : " appended; GroupBox02 takes
    ''' entry 74, out of sequence with the other boxes.
    ''' </summary>
    Private Sub C_Labels()

        Text = TModels01(0)
        GroupBox03.Text = " " & TModels01(1) & " "
        GroupBox01.Text = " " & TModels01(2) & " "
        GroupBox05.Text = " " & TModels01(3) & " "
        GroupBox10.Text = " " & TModels01(4) & " "
        GroupBox11.Text = " " & TModels01(5) & " "
        GroupBox12.Text = " " & TModels01(6) & " "
        GroupBox07.Text = " " & TModels01(7) & " "
        GroupBox08.Text = " " & TModels01(8) & " "
        GroupBox09.Text = " " & TModels01(9) & " "
        GroupBox04.Text = " " & TModels01(10) & " "
        GroupBox02.Text = " " & TModels01(74) & " "

        Label15.Text = TModels01(11) & " : "
        Label16.Text = TModels01(12) & " : "
        Label03.Text = TModels01(13) & " : "
        Label17.Text = TModels01(14) & " : "
        Label18.Text = TModels01(15) & " : "
        Label19.Text = TModels01(16) & " : "
        Label05.Text = TModels01(17) & " : "
        Label25.Text = TModels01(18) & " : "
        Label24.Text = TModels01(19) & " : "
        Label22.Text = TModels01(20) & " : "
        Label69.Text = TModels01(21) & " : "
        Label08.Text = TModels01(22) & " : "
        Label67.Text = TModels01(23) & " : "
        Label68.Text = TModels01(24) & " : "
        Label71.Text = TModels01(25) & " : "

        CmdFields.Text = TModels01(26)

        Label09.Text = TModels01(27) & " : "
        Label02.Text = TModels01(28) & " : "
        Label04.Text = TModels01(29) & " : "
        Label06.Text = TModels01(30) & " : "
        Label10.Text = TModels01(31) & " : "
        Label12.Text = TModels01(32) & " : "
        Label14.Text = TModels01(33) & " : "
        Label01.Text = TModels01(34) & " : "
        Option1.Text = TModels01(35)
        Option2.Text = TModels01(36)
        Option3.Text = TModels01(37)

        ' Each checked list is cleared before its items are added, so a repeated call does not
        ' duplicate them. The index ranges give list sizes of 12, 5, 3, 5, 1, 4 and 6, and
        ' Fill_Card's Check offsets depend on those sizes.
        Note41_52.Items.Clear()
        For Q As Integer = 38 To 49
            Note41_52.Items.Add(TModels01(Q))
        Next
        Note54_58.Items.Clear()
        For Q As Integer = 50 To 54
            Note54_58.Items.Add(TModels01(Q))
        Next

        Note59_61.Items.Clear()
        For Q As Integer = 55 To 57
            Note59_61.Items.Add(TModels01(Q))
        Next

        Note62_66.Items.Clear()
        For Q As Integer = 58 To 62
            Note62_66.Items.Add(TModels01(Q))
        Next

        Note67.Items.Clear()
        Note67.Items.Add(TModels01(63))

        Note68_71.Items.Clear()
        For Q As Integer = 64 To 67
            Note68_71.Items.Add(TModels01(Q))
        Next

        Note72_77.Items.Clear()
        For Q As Integer = 68 To 73
            Note72_77.Items.Add(TModels01(Q))
        Next

        CmdExit.Text = LCommand(1)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdBackup.Text = LCommand(6)
        CmdRestore.Text = LCommand(7)

    End Sub
    ''' <summary>
    ''' When Oky is False, only the two shortcut and description pairs are blanked and every other
    ''' field keeps its current value unless a record is loaded over it.
    ''' </summary>
    Private Sub Fill_Card(ByVal Oky As Boolean)
        'TYPE ITEM CARD
        Dim NumB As Integer

        ' Any statement that raises an error is skipped and execution moves to the next one. For
        ' example, an out-of-range SelectedIndex or a non-numeric colour tag leaves that control
        ' as it was.
        On Error Resume Next

        'Cleare for new record
        LNumDoc01 = ""
        ' The LNumDoc fields are blanked together with their text boxes and later take the
        ' record's shortcuts, so they always match what was loaded.
        LNumDoc02 = ""
        NumDoc01.Text = ""
        Note01.Text = ""
        NumDoc02.Text = ""
        Note02.Text = ""
        If Oky Then
            Note05.Text = ""
            Name05.Text = ""
            Note06.Text = ""
            Name06.Text = ""
            Note07.Text = ""
            Name07.Text = ""
            Note08.Text = ""
            Name08.Text = ""
            Note09.Text = ""
            Name09.Text = ""
            Note10.Text = ""
            Name10.Text = ""
            Note11.Text = ""
            Name11.Text = ""
            Note17.Text = ""
            Note18.Text = "0"
            Note13.Text = "0"
            Note19.Text = ""
            Note40.Text = ""
            Name40.Text = ""
            Note20_39.SelectedIndex = -1
            Note67.SelectedIndex = -1
            Note41_52.SelectedIndex = -1
            Note54_58.SelectedIndex = -1
            Note59_61.SelectedIndex = -1
            Note62_66.SelectedIndex = -1
            Note68_71.SelectedIndex = -1
            Note72_77.SelectedIndex = -1
            ' Each uncheck loop runs from 0 to Items.Count - 1, so an empty list gives NumB = -1
            ' and the body never runs.
            NumB = Note41_52.Items.Count - 1
            For X = 0 To NumB
                Note41_52.SetItemChecked(X, False)
            Next
            NumB = Note54_58.Items.Count - 1
            For X = 0 To NumB
                Note54_58.SetItemChecked(X, False)
            Next
            NumB = Note59_61.Items.Count - 1
            For X = 0 To NumB
                Note59_61.SetItemChecked(X, False)
            Next
            NumB = Note62_66.Items.Count - 1
            For X = 0 To NumB
                Note62_66.SetItemChecked(X, False)
            Next
            NumB = Note67.Items.Count - 1
            For X = 0 To NumB
                Note67.SetItemChecked(X, False)
            Next
            NumB = Note68_71.Items.Count - 1
            For X = 0 To NumB
                Note68_71.SetItemChecked(X, False)
            Next
            NumB = Note72_77.Items.Count - 1
            For X = 0 To NumB
                Note72_77.SetItemChecked(X, False)
            Next
        End If

        ' A NumRec of zero or less loads nothing and leaves the card as cleared above.
        If NumRec > 0 Then
            Call Read_Inv_Rec(CInt(NumRec), "", 0, Inv_Rec)
            NoInv.SelectedIndex = Inv_Rec.InvType
            LNumDoc01 = Inv_Rec.Shortcut1
            LNumDoc02 = Inv_Rec.Shortcut2
            NumDoc01.Text = Inv_Rec.Shortcut1
            Note01.Text = Inv_Rec.Description1
            NumDoc02.Text = Inv_Rec.Shortcut2
            Note02.Text = Inv_Rec.Description2
            Note03.Tag = Inv_Rec.Color1
            Note04.Tag = Inv_Rec.Color2
            Note05.Text = Inv_Rec.Code1
            Note06.Text = Inv_Rec.Code2
            Note07.Text = Inv_Rec.Code3
            Note08.Text = Inv_Rec.Code4
            Note09.Text = Inv_Rec.Code5
            Note10.Text = Inv_Rec.Code6
            Note11.Text = Inv_Rec.Code7
            Note16.Text = Inv_Rec.Money
            Note12.SelectedIndex = Inv_Rec.MethodOfPrice1
            Note13.SelectedIndex = Inv_Rec.MethodOfPrice2
            Note78.SelectedIndex = Inv_Rec.MethodOfPrice3
            Note14.Text = Inv_Rec.Stock
            Note15.Text = Inv_Rec.SGroup
            Note17.Text = Inv_Rec.NumInv
            Note18.Text = Inv_Rec.InvQty
            Note19.Text = Inv_Rec.VAT
            Note40.Text = Inv_Rec.CCode
            ' The list is rebuilt from the record rather than cleared only when Oky is set,
            ' because its items come from the record itself.
            Note20_39.Items.Clear()
            Note79.Text = Inv_Rec.DocNoInv

            ' Display position X shows the entry whose ItemsSerial equals X + 1. With ItemsSerial
            ' = {2, 1}, X = 0 finds Y = 1 and adds ItemsText(1) checked by Items(1), then X = 1
            ' finds Y = 0.
            For X = 0 To Inv_Rec.ItemsSerial.Count - 1
                For Y = 0 To Inv_Rec.ItemsSerial.Count - 1
                    If X + 1 = Inv_Rec.ItemsSerial(Y) Then
                        Note20_39.Items.Add(Inv_Rec.ItemsText(Y))
                        Note20_39.SetItemChecked(X, Inv_Rec.Items(Y))
                        Exit For
                    End If
                Next
            Next

            ' Check holds all lists' flags in one array: 0–11 for this list, then 13–17, 18–20,
            ' 21–25, 26, 27–30 and 31–36 for the lists below. Index 12 is never read here.
            NumB = Note41_52.Items.Count - 1
            For X = 0 To NumB
                Note41_52.SetItemChecked(X, Inv_Rec.Check(X))
            Next
            ' Only TableType 0, 1 or 2 selects a radio button; any other value leaves the previous
            ' selection in place.
            If Inv_Rec.TableType = 0 Then
                Option1.Checked = True
            ElseIf Inv_Rec.TableType = 1 Then
                Option2.Checked = True
            ElseIf Inv_Rec.TableType = 2 Then
                Option3.Checked = True
            End If
            NumB = Note54_58.Items.Count - 1
            For X = 0 To NumB
                Note54_58.SetItemChecked(X, Inv_Rec.Check(X + 13))
            Next
            NumB = Note59_61.Items.Count - 1
            For X = 0 To NumB
                Note59_61.SetItemChecked(X, Inv_Rec.Check(X + 18))
            Next
            NumB = Note62_66.Items.Count - 1
            For X = 0 To NumB
                Note62_66.SetItemChecked(X, Inv_Rec.Check(X + 21))
            Next
            NumB = Note67.Items.Count - 1
            For X = 0 To NumB
                Note67.SetItemChecked(X, Inv_Rec.Check(X + 26))
            Next
            NumB = Note68_71.Items.Count - 1
            For X = 0 To NumB
                Note68_71.SetItemChecked(X, Inv_Rec.Check(X + 27))
            Next
            NumB = Note72_77.Items.Count - 1
            For X = 0 To NumB
                Note72_77.SetItemChecked(X, Inv_Rec.Check(X + 31))
            Next
        End If

        ' A colour tag is 13 characters with three-digit red, green and blue at positions 0, 5 and
        ' 10 and semicolons at 3 and 8; the character after each semicolon is not checked. For
        ' example, "200; 100; 050" gives RGB 200, 100, 50. A tag that does not match leaves the
        ' current BackColor.
        If Note03.Tag.Length = 13 Then
            If Note03.Tag.Substring(3, 1) = ";" And Note03.Tag.Substring(8, 1) = ";" Then
                Note03.BackColor = Color.FromArgb(CInt(Note03.Tag.Substring(0, 3)), CInt(Note03.Tag.Substring(5, 3)), CInt(Note03.Tag.Substring(10, 3)))
            End If
        End If
        If Note04.Tag.Length = 13 Then
            If Note04.Tag.Substring(3, 1) = ";" And Note04.Tag.Substring(8, 1) = ";" Then
                Note04.BackColor = Color.FromArgb(CInt(Note04.Tag.Substring(0, 3)), CInt(Note04.Tag.Substring(5, 3)), CInt(Note04.Tag.Substring(10, 3)))
            End If
        End If

        ' Filling the controls may raise their change handlers, so the flag is reset afterwards,
        ' which keeps Save disabled until the user edits something.
        IsChanged = False
        Call Majed()
    End Sub
    ''' <summary>
    ''' The save button is enabled exactly when IsChanged is True, so every path that changes that
    ''' flag must call this to keep the button in step.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = IsChanged
    End Sub
End Class
