' Loads one record into an editing card on a Windows form and keeps the save button in step with
' the change flag. Fill_Card always blanks both document fields and, when asked, also clears the
' code, name and checklist controls. When NumRec is positive it reads that record through
' MdlConnection.Read_POS_Rec into the shared POS_Rec and copies its fields into the controls. It
' then rebuilds two swatch colours from their tags, resets IsChanged and calls Garsarex so that
' CmdSave starts disabled.
Partial Public Class FrmZNA502
    Inherits System.Windows.Forms.Form

    Private Sub Fill_Card(ByVal Oky As Boolean)

        ' Any failing statement is skipped and filling continues with the next line, so one bad
        ' value leaves its control untouched instead of aborting the whole load.
        On Error Resume Next

        ' LNumDoc01 and LNumDoc02 keep the loaded shortcut values alongside the editable text
        ' boxes.
        LNumDoc01 = ""
        LNumDoc02 = ""

        NumDoc01.Text = ""
        Note01.Text = ""

        NumDoc02.Text = ""
        Note02.Text = ""

        ' Oky decides whether codes, names and checklists are wiped; with False only the two
        ' document fields are reset, and the rest keep earlier content unless a record overwrites
        ' it.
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

            For I As Integer = 0 To Note43_70.Items.Count - 1
                Note43_70.SetItemChecked(I, False)
            Next

            For I As Integer = 0 To Note71_73.Items.Count - 1
                Note71_73.SetItemChecked(I, False)
            Next

            For I As Integer = 0 To Note74_76.Items.Count - 1
                Note74_76.SetItemChecked(I, False)
            Next

            For I As Integer = 0 To Note77.Items.Count - 1
                Note77.SetItemChecked(I, False)
            Next

            For I As Integer = 0 To Note78_81.Items.Count - 1
                Note78_81.SetItemChecked(I, False)
            Next

            For I As Integer = 0 To Note82_92.Items.Count - 1
                Note82_92.SetItemChecked(I, False)
            Next

            For I As Integer = 0 To Note93_115.Items.Count - 1
                Note93_115.SetItemChecked(I, False)
            Next

        End If

        If NumRec > 0 Then

            MdlConnection.Read_POS_Rec(NumRec, "", 0, POS_Rec)

            ' The invoice type is stored offset by 7, so InvType 7 selects the first entry and
            ' InvType 9 the third.
            NoInv.SelectedIndex = POS_Rec.InvType - 7

            LNumDoc01 = POS_Rec.Shortcut1
            LNumDoc02 = POS_Rec.Shortcut2

            NumDoc01.Text = POS_Rec.Shortcut1
            Note01.Text = POS_Rec.Description1

            NumDoc02.Text = POS_Rec.Shortcut2
            Note02.Text = POS_Rec.Description2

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

            Note15.SelectedIndex = POS_Rec.MethodOfPrice1
            Note16.SelectedIndex = POS_Rec.MethodOfPrice2
            Note217.SelectedIndex = POS_Rec.MethodOfPrice3

            Note17.Text = POS_Rec.Stock
            Note18.Text = POS_Rec.SGroup
            Note19.Text = POS_Rec.Money
            Note20.Text = POS_Rec.NumInv
            Note21.Text = POS_Rec.InvQty

            Note22.Text = POS_Rec.VAT
            Note69.Text = POS_Rec.Rounder
            Note70.Text = POS_Rec.NewNoInv

            Note23_42.Items.Clear()
            For I As Integer = 0 To POS_Rec.ItemsSerial.Count - 1
                For J As Integer = 0 To POS_Rec.ItemsSerial.Count - 1
                    If I + 1 = POS_Rec.ItemsSerial(J) Then
                        Note23_42.Items.Add(POS_Rec.ItemsText(J))
                        Note23_42.SetItemChecked(I, POS_Rec.Items(J))
                        Exit For
                    End If
                Next
            Next

            ' POS_Rec.Check is one flat array shared by six checklists, each reading from its own
            ' offset: 0, 28, 31, 34, 35 and 39.
            For I = 0 To Note43_70.Items.Count - 1
                Note43_70.SetItemChecked(I, POS_Rec.Check(I))
            Next

            For I = 0 To Note71_73.Items.Count - 1
                Note71_73.SetItemChecked(I, POS_Rec.Check(I + 28))
            Next

            For I = 0 To Note74_76.Items.Count - 1
                Note74_76.SetItemChecked(I, POS_Rec.Check(I + 31))
            Next

            For I = 0 To Note77.Items.Count - 1
                Note77.SetItemChecked(I, POS_Rec.Check(I + 34))

            Next

            For I = 0 To Note78_81.Items.Count - 1
                Note78_81.SetItemChecked(I, POS_Rec.Check(I + 35))
            Next

            For I = 0 To Note82_92.Items.Count - 1
                Note82_92.SetItemChecked(I, POS_Rec.Check(I + 39))

            Next

            Note93_115.Items.Clear()
            ' The loop stops at Count - 4, so the last three entries of Buttons are not listed.
            ' For example, 26 buttons give indexes 0 to 22.
            For I As Integer = 0 To POS_Rec.Buttons.Count - 4
                Note93_115.Items.Add(POS_Rec.ButtonsText(I))
                Note93_115.SetItemChecked(I, POS_Rec.Buttons(I))
            Next

        End If

        ' A tag is used only if it is 13 characters long with semicolons at positions 3 and 8. The
        ' three-digit parts at 0, 5 and 10 become red, green and blue, so "255; 128; 064" gives
        ' (255,128,64).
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

        ' Filling the controls counts as a fresh load, not an edit, so the change flag is cleared
        ' after all assignments.
        IsChanged = False
        Garsarex()

    End Sub

    ''' <summary>
    ''' Enables CmdSave only while IsChanged is True.
    ''' </summary>
    Private Sub Garsarex()
        CmdSave.Enabled = IsChanged
    End Sub

End Class
