' Handles the header fields and in-grid editors of the invoice form FrmVELLANO13. Typing an
' account code or name in SCode/SName or CCode/Customer looks the record up in ACC_A or ACC_B and
' fills the matching field, a UUID variable and related defaults. Payment, discount and amount
' fields feed SumNumbers(1, False) and SumNumbers(2, False) to recompute totals. F4 opens picker
' dialogs that write their chosen code back into the field, which sets off the same lookups. The
' form-level flag dano must be True for most recalculation to run, and Discount_TextChanged clears
' it briefly so one assignment does not trigger a recalculation.
Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If Not dano Then Exit Sub
        ' Each grid row is re-collected with the new Audit state before both totals are
        ' recomputed, so the sums see the updated row values.
        For iRow As Integer = 0 To DG1.RowCount - 1
            Collect_Numbers(DG1, Audit.Checked, 0, iRow, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        Next
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub TSaleE1_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE1.CheckedChanged
        If Not dano Then Exit Sub
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub TSaleE2_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE2.CheckedChanged
        If Not dano Then Exit Sub
        ' DG_Size and Majed run before the rows are re-collected, so Collect_Numbers sees their
        ' result together with the new TSaleE2 state.
        DG_Size(1)
        Majed()
        For iRow As Integer = 0 To DG1.RowCount - 1
            Collect_Numbers(DG1, Audit.Checked, 0, iRow, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        Next
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim Ds As New DataSet
            ' When DatabaseType is 1 the query compares NoName with a boolean literal; otherwise
            ' it compares with the string 'False'. Single quotes in the typed code are doubled so
            ' they stay inside the SQL string literal.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", Ds)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", Ds)
            End If
            If Ds.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = Ds.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = Ds.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' With a single-line If, both the TSale and the TPay assignments depend on
                ' Inv_Rec.Check(6).
                If Inv_Rec.Check(6) Then TSale.Text = Ds.Tables("ACC_A").Rows(0).Item("TSaleE").ToString : TPay.Text = Ds.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                ' Assigning Discount raises Discount_TextChanged. Assigning CCode on the next
                ' lines raises CCode_TextChanged, so one code lookup can fill the customer fields
                ' too.
                Discount.Text = Ds.Tables("ACC_A").Rows(0).Item("Discount").ToString
                If Ds.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = Ds.Tables("ACC_A").Rows(0).Item("KindR").ToString
                If Ds.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = Ds.Tables("ACC_A").Rows(0).Item("KindE").ToString
                ' The paid amount is zeroed when the account equals the one found from TPay
                ' (CodeD) or Inv_Rec.Code4.
                If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
            Else
                SName.Text = ""
                NumCode = ""
            End If
            Ds.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        ' Ins_To_Flex2 runs whether or not a matching account was found, including when the code
        ' was cleared.
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The lookup by name runs only while SCode is empty. Setting SCode below raises
        ' SCode_TextChanged, which rewrites SName; at that point SCode is no longer empty, so the
        ' two handlers do not call each other again.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim Ds As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", Ds)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", Ds)
            End If
            If Ds.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = Ds.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SCode.Text = Ds.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = ""
            End If
            Ds.Clear()
        End If
    End Sub
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim Ds As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", Ds)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", Ds)
            End If
            If Ds.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = Ds.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = Ds.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' RMoney fills the account code only when no account is chosen yet (NumCode
                ' empty). This keeps a code the user already entered.
                If Ds.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = Ds.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            Ds.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' This mirrors SName_TextChanged: the reverse lookup runs only while CCode is empty, which
        ' stops the two handlers from calling each other in a loop.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim Ds As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", Ds)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", Ds)
            End If
            If Ds.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = Ds.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CCode.Text = Ds.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If
            Ds.Clear()
        End If
    End Sub

    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        On Error Resume Next
        If dano Then
            ' Index 0, or text that begins with a number, copies the net amount into the paid
            ' field. Indexes 7 to 10 instead set PayTime to 28, 45, 60 or 90.
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            ElseIf TPay.SelectedIndex = 7 Then
                PayTime.Text = 28
            ElseIf TPay.SelectedIndex = 8 Then
                PayTime.Text = 45
            ElseIf TPay.SelectedIndex = 9 Then
                PayTime.Text = 60
            ElseIf TPay.SelectedIndex = 10 Then
                PayTime.Text = 90
            End If
        End If
        ' CodeD and NameD are cleared first, so a non-numeric TPay leaves them empty and the SolD
        ' check below matches only Inv_Rec.Code4.
        CodeD = "" : NameD = ""
        ' Val reads the leading number of the text, so for example "1201 Cash" is looked up as
        ' code 1201.
        If Val(TPay.Text) <> 0 Then
            Dim Ds As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", Ds)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", Ds)
            End If
            If Ds.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = Ds.Tables("ACC_A").Rows(0).Item("Code").ToString
                NameD = Ds.Tables("ACC_A").Rows(0).Item("Name").ToString
            End If
            Ds.Clear()
        End If
        If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
        If dano And Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The old SolM value is kept in MSolM before SolM is replaced. LSolM is kept at the same
        ' index as SMoney and supplies the new value, and the change raises SolM_TextChanged.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers(2, False)
    End Sub
    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        ' A positive discount is a percentage of Total placed in SolH, rounded to Users_Digits;
        ' for example Total 250 and Discount 4 give 10. A negative discount goes to SolOther
        ' instead.
        If Val(Discount.Text) > 0 And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            ' dano is False while SolH is zeroed, so SolH_TextChanged skips the totals. dano is
            ' set back to True before SolOther is assigned, so that change recomputes them once;
            ' for example Total 200 and Discount -5 give SolOther 10.
            dano = False
            SolH.Text = 0 : dano = True : SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub
    ''' <summary>
    ''' One handler serves SolD, SolH and SolOther, so a change to any of the three recomputes both
    ''' totals.
    ''' </summary>
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolD.TextChanged, SolH.TextChanged, SolOther.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ' The two hidden lists follow ContType by index and are read later by ContractNo_KeyDown.
        ' A real change of type clears the chosen contract.
        ArNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano Then ContractNo.Text = "" : CoN = 0 : CoD = "" : CoUUID = ""
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        ' InputBox returns an empty string on Cancel or blank input, and the handler then stops.
        ' The last search text is offered again as the default.
        If e.KeyCode = Keys.F4 And OpenHistory = False Then
            SFind = InputBox(LMessage(154), STitle, SFind)
            If SFind = "" Then Exit Sub
            ' DS here is shared at form level, not local, so it is cleared after use.
            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & SFind.Replace("'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Check_For_Edit runs while the current record is still loaded, before UUID is
                ' replaced and Fill_Card loads the found invoice.
                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 6, True, TPayE.Text, True)
                UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                DS.Clear() : NewEdit = New_Edit(7) : Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        ' F4 opens a different picker for Inv_Rec.TableType 0, 1 or 2, each behind its own
        ' permission check. tCode and tName pass the current text to the dialog.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Inv_Rec.TableType = 0 And OpenHistory = False Then
            Dim Frm As New FrmALE01
            tCode = SCode.Text : tName = SName.Text : i = Frm.ShowDialog(Me)
            ' Results 1 and 6 are DialogResult.OK and DialogResult.Yes. Column 1 of the chosen row
            ' is written to SCode, which raises its lookup.
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Inv_Rec.TableType = 1 And OpenHistory = False Then
            Dim Frm As New FrmALE02
            tCode = SCode.Text : tName = SName.Text : i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Inv_Rec.TableType = 2 And OpenHistory = False Then
            Dim Frm As New FrmALE03
            tCode = SCode.Text : tName = SName.Text : i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        End If
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when an account is already resolved. Otherwise Enter falls through
        ' and opens the picker like F4.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then SendKeys.Send("{TAB}") : Exit Sub
        ' VB And binds tighter than Or, so this reads as F4, or Enter while NumCode is empty.
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_CheckL(1) And Inv_Rec.TableType = 0 And OpenHistory = False Then
            Dim Frm As New FrmALE01
            tCode = SCode.Text : tName = SName.Text : i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(51) And Inv_Rec.TableType = 1 And OpenHistory = False Then
            Dim Frm As New FrmALE02
            tCode = SCode.Text : tName = SName.Text : i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(61) And Inv_Rec.TableType = 2 And OpenHistory = False Then
            Dim Frm As New FrmALE03
            tCode = SCode.Text : tName = SName.Text : i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' This handler is shared by CCode and Customer. The picked code always goes to CCode, whose
    ''' change handler fills Customer.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) And OpenHistory = False Then
            Dim Frm As New FrmALE04
            tCode = CCode.Text : tName = Customer.Text : i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            Frm.Dispose()
        End If
    End Sub
    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        If e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And OpenHistory = False Then
            Dim Frm As New FrmSLE80
            ' The contract picker receives the selected ArNoInvContract text and CodeInvContract
            ' minus 51, for example 53 gives 2. The other shared search variables are cleared
            ' first.
            gStr = ContractNo.Text : tCode = "" : tName = "" : tGroup = "" : tCodeR = "" : tNoInv = ArNoInvContract.Text : tCodeInv = Val(CodeInvContract.Text) - 51
            Frm.Tag = CoD
            If Frm.ShowDialog(Me) = DialogResult.OK Then
                ' Column 0 of the picked row becomes CoUUID and column 2 becomes the shown
                ' contract number.
                CoUUID = Frm.DG.Item(0, Frm.DG.CurrentRow.Index).Value : ContractNo.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
                ' On a single-line If, both GeneralConnection and the CoD assignment belong to the
                ' Else part. They run only when the dialog reports a LastDataBase name.
                If Frm.LastDataBase.Text = "" Then CoD = "" Else GeneralConnection(DataName, False) : CoD = Frm.LastDataBase.Text
            End If
            Frm.Dispose()
        End If
    End Sub
    Private Sub PayTime_KeyDown(sender As Object, e As KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' After Enter, blank stock and group cells in the first grid row are filled with the
            ' defaults from Inv_Rec.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Inv_Rec.Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Inv_Rec.SGroup
        End If
    End Sub

    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' Timer1 starts only on the first character typed in column 4. Its tick then runs
        ' Check_Wafa once on whatever text has been typed by then.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is turned off first, so each start gives exactly one Check_Wafa call.
        Timer1.Enabled = False
        Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter stores the editor value in the grid cell LastCol, LastRow, then moves to
                ' the column CCell gives. When CCell gives -1, the code moves to the next row at
                ' the column from CCell(DG1, -1).
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' A new row takes column 0 from the row above when it is blank. Column 1 is
                    ' copied only when Inv_Rec.SGroup is set.
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without storing its value.
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            ' Up and Down store the value, then send the arrow key to the grid so the grid does
            ' the move.
            Case Keys.Up : PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The combo editor uses the same Enter flow as Text1_KeyDown, so it stores the
                ' value, moves to the next cell and copies columns 0 and 1 down on a new row.
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub
    Private Sub TDate1_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The date editor uses the same Enter flow as Text1_KeyDown, so it stores the
                ' value, moves to the next cell and copies columns 0 and 1 down on a new row.
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the date editor without storing its value.
            Case Keys.Escape : bDoNotEdit = False : TDate1.Visible = False : DG1.Focus()
        End Select
    End Sub
End Class
