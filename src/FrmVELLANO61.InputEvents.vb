' Routes keyboard and selection events from the form's header fields and its two grids into
' lookups, picker dialogs and recalculation of totals. Header handlers change amount or account
' fields and then call SumNumbers(1) and SumNumbers(2), but only while dano is True, so setting
' dano to False, as Discount_TextChanged does, suppresses the cascade. Account and contract
' pickers share the form-level tCode, tName, i and DS fields: the current text goes into
' tCode/tName before a dialog opens, and the chosen grid row is read back after it closes. Grid
' cells are edited through floating editors (Text1, ACombo1, Text2, ACombo2, TDate2), which commit
' with PSetCellValue and hand focus back to DG1 or DG2.
Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When dano is set, index 0 or a numeric code in TPay copies SolNet into SolD. Otherwise,
    ''' indexes 7 to 10 preset PayTime to 28, 45, 60 or 90, and other indexes leave it alone. Under
    ''' On Error Resume Next a failing step is passed over so the rest still runs.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        On Error Resume Next
        If dano Then
            ' Val reads the leading number from the text, so "1203 Cash" gives 1203 and
            ' non-numeric text gives 0; a non-zero value takes this branch whatever the selected
            ' index.
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            Else
                If TPay.SelectedIndex = 7 Then
                    PayTime.Text = 28
                ElseIf TPay.SelectedIndex = 8 Then
                    PayTime.Text = 45
                ElseIf TPay.SelectedIndex = 9 Then
                    PayTime.Text = 60
                ElseIf TPay.SelectedIndex = 10 Then
                    PayTime.Text = 90
                End If
            End If
        End If
        ' Majed runs on every selection change, including when dano is False.
        Majed()

        ' CodeD and NameD are reset first, so an empty or unmatched lookup leaves them blank
        ' rather than holding the previous account.
        CodeD = ""
        NameD = ""
        If Val(TPay.Text) <> 0 Then
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with the bare literal False, and any other type with
            ' the quoted text 'False'. For example, TPay "1203" builds a query with [Code] =
            ' '1203'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' Only the first matching row is used; with none, CodeD and NameD stay empty.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                NameD = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            End If
            DS.Clear()
        End If
        ' SolD is forced to 0 when SCode equals the looked-up code or Sum_Rec.Code4. With no
        ' numeric TPay, CodeD is empty, so an empty SCode also matches and zeroes SolD. That
        ' change fires SolH_TextChanged.
        If SCode.Text = CodeD Or SCode.Text = Sum_Rec.Code4 Then SolD.Text = 0
        ' Ins_To_Flex2 runs last, after SolD has its final value, and only when dano is set and
        ' Sum_Rec.Check(9) is True.
        If dano And Sum_Rec.Check(9) Then Ins_To_Flex2()
    End Sub

    ''' <summary>
    ''' The previous SolM amount is saved in MSolM before SolM is replaced. LSolM is kept at the
    ''' same index as SMoney, so SolM takes the matching LSolM entry, and that text change in turn
    ''' fires SolM_TextChanged.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    ''' <summary>
    ''' Only the second total is recalculated here; SumNumbers(1) is not called.
    ''' </summary>
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' A positive percentage goes into SolH and a negative one into SolOther, both rounded to
    ''' Users_Digits places. For example, Total 200 with Discount 5 gives SolH 10, while Discount -5
    ''' gives SolH 0 and SolOther 10. Zero or non-numeric text changes nothing.
    ''' </summary>
    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        If Val(Discount.Text) > 0 And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            ' dano is cleared around the reset of SolH so that change does not trigger a
            ' recalculation; the SolOther assignment that follows, with dano set again, triggers a
            ' single one.
            dano = False
            SolH.Text = 0
            dano = True
            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' Shared by SolH, SolOther and SolD; while dano is set, every change reruns both totals, 1
    ''' before 2.
    ''' </summary>
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged, SolD.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' ArNoInvContract and CodeInvContract are kept at ContType's index because ContractNo_KeyDown
    ''' reads their text. When dano is set, the contract number, CoN, CoD and CoUUID are cleared so
    ''' a contract picked under the old type is not kept.
    ''' </summary>
    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ArNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on by sending a Tab key. F4, blocked while OpenHistory is set, prompts for an
    ''' invoice number (the last entry stays in SFind) and looks it up in Stock_F within the current
    ''' NoInv. Single quotes are doubled so a value like O'Neil stays one literal.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Not OpenHistory Then
            SFind = InputBox(LMessage(151), STitle, SFind)
            If SFind <> "" Then
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & SFind.Replace("'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' Check_For_Edit runs on the current record's values before UUID is replaced.
                    ' Then the found UUID is stored, New_Edit(13) sets NewEdit and Fill_Card(True)
                    ' loads the record.
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
                    UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    DS.Clear()
                    NewEdit = New_Edit(13)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' F4 opens one of three pickers, chosen by Sum_Rec.TableType 0, 1 or 2, each only when its own
    ''' permission check passes. A result of 1 or 6 (DialogResult.OK or Yes) copies column 1 of the
    ''' dialog's current row into SCode.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Sum_Rec.TableType = 0 And Not OpenHistory Then
            Dim frm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Sum_Rec.TableType = 1 And Not OpenHistory Then
            Dim frm As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Sum_Rec.TableType = 2 And Not OpenHistory Then
            Dim frm As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F5 And Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim frm As New FrmAME01
                History_Check(185, SCode.Text, "", SName.Text)
                tNoInv = ""
                tTPay = SCode.Text
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                frm.RegistrationName.Text = SName.Text
                frm.Tag = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                frm.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Unlike SCode, Enter moves on only when NumCode is non-empty. VB's And binds tighter than Or,
    ''' so each picker condition reads F4 Or (Enter And empty NumCode): with no NumCode, Enter opens
    ''' the picker instead of moving focus.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_CheckL(1) And Sum_Rec.TableType = 0 And Not OpenHistory Then
            Dim frm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            frm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(51) And Sum_Rec.TableType = 1 And Not OpenHistory Then
            Dim frm As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            frm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(61) And Sum_Rec.TableType = 2 And Not OpenHistory Then
            Dim frm As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Shared by CCode and Customer, so F4 from either box writes the chosen code into CCode. The
    ''' FrmALE04 picker needs Users_EmpChk(71). F5 mirrors SCode's F5 but searches ACC_B and passes
    ''' 187 to History_Check.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim frm As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F5 And Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim frm As New FrmAME01
                History_Check(187, CCode.Text, "", Customer.Text)
                tNoInv = ""
                tTPay = CCode.Text
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                frm.RegistrationName.Text = Customer.Text
                frm.Tag = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                frm.ShowDialog(Me)
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

    ''' <summary>
    ''' F4 works only when ContType is past index 0. The lists kept in step by ContType supply
    ''' tNoInv and tCodeInv, with CodeInvContract's value reduced by 51, and the current CoD goes in
    ''' the dialog's Tag.
    ''' </summary>
    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And Not OpenHistory Then
            Dim frm As New FrmSLE80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""
            tNoInv = ArNoInvContract.Text 'رقم الفاتورة التي طلبها العقد
            tCodeInv = Val(CodeInvContract.Text) - 51 'كود الفاتورة التي طلبها العقد
            frm.Tag = CoD
            ' On OK, column 0 of the chosen row becomes CoUUID and column 2 the shown contract
            ' number. A non-empty LastDataBase is stored in CoD after GeneralConnection(DataName,
            ' False) is called; an empty one clears CoD.
            If frm.ShowDialog(Me) = DialogResult.OK Then
                CoUUID = frm.DG.Item(0, frm.DG.CurrentRow.Index).Value
                ContractNo.Text = frm.DG.Item(2, frm.DG.CurrentRow.Index).Value
                If frm.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    GeneralConnection(DataName, False)
                    CoD = frm.LastDataBase.Text
                End If
            End If
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Text1 edits DG1 cells. Enter commits through PSetCellValue(1, LastCol, LastRow) and moves to
    ''' the column CCell returns; -1 means go to the next row at CCell's column for -1. On the last
    ''' row that index is out of range and, under On Error Resume Next, the current cell stays put.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without committing, and clears bDoNotEdit so DG1_CellClick
            ' will not commit the value later.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            ' Up and Down commit first, then focus DG1 before sending the arrow key, so the grid
            ' rather than the editor receives it.
            Case Keys.Up
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same commit-and-advance and cancel handling as Text1; with no Up or Down case, arrow keys
    ''' stay with ACombo1.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Keys are ignored on an empty grid. F2 opens the editor on the current cell with Chr(0) in
    ''' place of a typed character. F3 copies the value from the row above, so it is skipped on the
    ''' first row.
    ''' </summary>
    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "Stock_G", "Type")
                Call Activation_Item(1, 1)
                ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_S6(DG1)
            ElseIf e.KeyCode = Keys.F6 Then
                If Cmd_Cut_S6(DG1) Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_S6(DG1, False) Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a cell in column 1, 2 or 4 opens the same ACombo1 editor as F4; header
    ''' clicks (RowIndex -1) are ignored.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "Stock_G", "Type")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' While an editor is open, a click commits its value to the cell stored in LastCol and
    ''' LastRow, not the clicked one.
    ''' </summary>
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        If bDoNotEdit Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Each typed character on a non-empty grid is passed with the current cell to pEditGrid.
    ''' </summary>
    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.RowCount > 0 Then pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Both row colours are rebuilt from Sum_Rec.Color1 and Color2 on every formatting call. Each
    ''' string holds three 3-digit parts at offsets 0, 5 and 10, so "200, 220, 255" gives red 200,
    ''' green 220 and blue 255; a shorter string makes Substring throw.
    ''' </summary>
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Sum_Rec.Color1.Substring(0, 3)), CInt(Sum_Rec.Color1.Substring(5, 3)), CInt(Sum_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Sum_Rec.Color2.Substring(0, 3)), CInt(Sum_Rec.Color2.Substring(5, 3)), CInt(Sum_Rec.Color2.Substring(10, 3)))
    End Sub

    ''' <summary>
    ''' Mirror of Text1 for DG2, passing grid 2 to PSetCellValue.
    ''' </summary>
    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Mirror of ACombo1 for DG2.
    ''' </summary>
    Private Sub ACombo2_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' TDate2 edits DG2 cells with the same Enter and Escape handling; with no Up or Down case,
    ''' arrow keys stay with the editor.
    ''' </summary>
    Private Sub TDate2_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate2.Visible = False
                DG2.Focus()
        End Select
    End Sub
End Class
