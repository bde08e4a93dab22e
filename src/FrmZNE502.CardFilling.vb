' Fill_Card resets the card's controls. When NumRec is positive, it reloads them from a POS record
' read by Read_POS_Rec, rebuilds the two item lists that come from the record, and turns the
' stored color tags into background colors. Oky decides whether the code, name, numeric and
' check-list fields are reset as well as the two document fields. The sub ends by clearing
' IsChanged and calling Garsarex, so a freshly filled card starts with Save disabled.
Imports ACCOUNT.MdlConnection
Partial Public Class FrmZNE502
    Inherits System.Windows.Forms.Form

    Private Sub Fill_Card(Oky As Boolean)

        ' Any step that raises an error, such as an out-of-range combo index, is skipped, and
        ' loading carries on with the next line.
        On Error Resume Next
        LNumDoc01 = ""
        LNumDoc02 = ""
        NumDoc01.Text = ""
        Note01.Text = ""
        NumDoc02.Text = ""
        Note02.Text = ""
        ' Only when Oky is True are codes, names, numeric fields and check states reset. Otherwise
        ' only the two shortcut and description pairs are cleared.
        If Oky = True Then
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
            Note12.Text = ""
            Name12.Text = ""
            Note13.Text = ""
            Name13.Text = ""
            Note14.Text = ""
            Name14.Text = ""
            Note20.Text = ""
            ' Note21 and Note16 reset to "0" rather than to empty text.
            Note21.Text = "0"
            Note22.Text = ""
            Note16.Text = "0"
            Note43_70.SelectedIndex = -1
            Note71_73.SelectedIndex = -1
            Note74_76.SelectedIndex = -1
            Note77.SelectedIndex = -1
            Note78_81.SelectedIndex = -1
            Note82_92.SelectedIndex = -1
            Note93_115.SelectedIndex = -1
            Note23_42.SelectedIndex = -1

            ' These loops uncheck items but keep the items themselves in the lists.
            For i As Integer = 0 To Note43_70.Items.Count - 1
                Note43_70.SetItemChecked(i, False)
            Next
            For i As Integer = 0 To Note71_73.Items.Count - 1
                Note71_73.SetItemChecked(i, False)
            Next
            For i As Integer = 0 To Note74_76.Items.Count - 1
                Note74_76.SetItemChecked(i, False)
            Next
            For i As Integer = 0 To Note77.Items.Count - 1
                Note77.SetItemChecked(i, False)
            Next
            For i As Integer = 0 To Note78_81.Items.Count - 1
                Note78_81.SetItemChecked(i, False)
            Next
            For i As Integer = 0 To Note82_92.Items.Count - 1
                Note82_92.SetItemChecked(i, False)
            Next

            For i As Integer = 0 To Note93_115.Items.Count - 1
                Note93_115.SetItemChecked(i, False)
            Next
        End If

        ' With NumRec zero or negative, the form stays in its cleared state.
        If NumRec > 0 Then
            Read_POS_Rec(NumRec, "", 0, POS_Rec)

            ' InvType is shifted by 7 to get a combo index, so InvType 7 selects the first entry
            ' and 9 the third.
            NoInv.SelectedIndex = POS_Rec.InvType - 7   'Combo

            LNumDoc01 = POS_Rec.Shortcut1
            LNumDoc02 = POS_Rec.Shortcut2

            NumDoc01.Text = POS_Rec.Shortcut1
            Note01.Text = POS_Rec.Description1

            NumDoc02.Text = POS_Rec.Shortcut2
            Note02.Text = POS_Rec.Description2

            ' The color strings are held in Tag and turned into BackColor after loading.
            Note03.Tag = POS_Rec.Color1
            Note04.Tag = POS_Rec.Color2

            Note05.Text = POS_Rec.Code1
            Note06.Text = POS_Rec.Code2
            Note07.Text = POS_Rec.Code3
            Note08.Text = POS_Rec.Code4
            Note09.Text = POS_Rec.Code5
            Note10.Text = POS_Rec.Code6
            Note11.Text = POS_Rec.Code7
            Note12.Text = POS_Rec.Code8
            Note13.Text = POS_Rec.Code9
            Note14.Text = POS_Rec.Code10
            Note15.SelectedIndex = POS_Rec.MethodOfPrice1  'Combo
            Note16.SelectedIndex = POS_Rec.MethodOfPrice2
            Note217.SelectedIndex = POS_Rec.MethodOfPrice3  'Combo
            Note17.Text = POS_Rec.Stock
            Note18.Text = POS_Rec.SGroup       'Combo
            Note19.Text = POS_Rec.Money       'Combo
            Note20.Text = POS_Rec.NumInv
            Note21.Text = POS_Rec.InvQty
            Note22.Text = POS_Rec.VAT
            Note69.Text = POS_Rec.Rounder
            Note70.Text = POS_Rec.NewNoInv

            ' Items are shown in ItemsSerial order. For display position i, the inner loop finds
            ' the entry whose serial is i+1 and adds its text and checked state. For serials
            ' {2,1,3}, entry 1 is shown first, then entry 0, then entry 2.
            Note23_42.Items.Clear()
            For i = 0 To POS_Rec.ItemsSerial.Count - 1
                For q = 0 To POS_Rec.ItemsSerial.Count - 1
                    If POS_Rec.ItemsSerial(q) = i + 1 Then
                        Note23_42.Items.Add(POS_Rec.ItemsText(q))
                        Note23_42.SetItemChecked(i, POS_Rec.Items(q))
                        Exit For
                    End If
                Next
            Next

            ' The six fixed lists share the flat Check array at increasing offsets: Note43_70
            ' starts at 0, Note71_73 at 28, Note74_76 at 31, Note77 at 34, Note78_81 at 35 and
            ' Note82_92 at 39.
            For i = 0 To Note43_70.Items.Count - 1
                Note43_70.SetItemChecked(i, POS_Rec.Check(i))
            Next
            For i = 0 To Note71_73.Items.Count - 1
                Note71_73.SetItemChecked(i, POS_Rec.Check(i + 28))
            Next
            For i = 0 To Note74_76.Items.Count - 1
                Note74_76.SetItemChecked(i, POS_Rec.Check(i + 31))
            Next
            For i = 0 To Note77.Items.Count - 1
                Note77.SetItemChecked(i, POS_Rec.Check(i + 34))
            Next
            For i = 0 To Note78_81.Items.Count - 1
                Note78_81.SetItemChecked(i, POS_Rec.Check(i + 35))
            Next
            For i = 0 To Note82_92.Items.Count - 1
                Note82_92.SetItemChecked(i, POS_Rec.Check(i + 39))
            Next

            Note93_115.Items.Clear()
            ' The upper bound is Buttons.Count - 4, so with 26 buttons, indexes 0 to 22 are
            ' listed.
            For i = 0 To POS_Rec.Buttons.Count - 4    '115
                Note93_115.Items.Add(POS_Rec.ButtonsText(i))
                Note93_115.SetItemChecked(i, POS_Rec.Buttons(i))
            Next
        End If

        ' The tag must be 13 characters, with ';' at offsets 3 and 8 and three-digit parts at
        ' offsets 0, 5 and 10. For example, "255; 128; 000" gives FromArgb(255,128,0). Any other
        ' length leaves BackColor unchanged.
        If Note03.Tag.Length = 13 Then
            If Note03.Tag.Substring(3, 1) = ";" And Note03.Tag.Substring(8, 1) = ";" Then
                Note03.BackColor = Color.FromArgb(Note03.Tag.Substring(0, 3), Note03.Tag.Substring(5, 3), Note03.Tag.Substring(10, 3))
            End If
        End If

        If Note04.Tag.Length = 13 Then
            If Note04.Tag.Substring(3, 1) = ";" And Note04.Tag.Substring(8, 1) = ";" Then
                Note04.BackColor = Color.FromArgb(Note04.Tag.Substring(0, 3), Note04.Tag.Substring(5, 3), Note04.Tag.Substring(10, 3))
            End If
        End If

        ' Filling the controls does not count as an edit, so the flag is reset only after every
        ' control is loaded.
        IsChanged = False

        Garsarex()
    End Sub

    ''' <summary>
    ''' Save is enabled exactly when IsChanged is True.
    ''' </summary>
    Private Sub Garsarex()
        CmdSave.Enabled = IsChanged
    End Sub

End Class
