' Loads a saved or new employee sheet and lets the user edit its rows in the DG grid, each holding
' code, name, rate, hours, extra, wages, currency and note. Fill_Card reads the header from Emp_B
' and ACC_D and picks the period type, which sets SMos (the ACC_B filter) and DaysWork; it then
' calls Ref to fill DG from Emp_C. Keys reach pEditGrid, which places Text1 or ACombo1 over the
' cell through Activation_Item; PSetCellValue commits that editor, recomputing wages or passing
' lookups to Check_Wafa, which falls back to the FrmELA1 picker in Activation_FrmEL1. Every query
' shares the form-level DS, so each step clears it once it has read the rows it needs.
Partial Public Class FrmENA4
    Inherits System.Windows.Forms.Form

    '------- Defined
    Private Sub C_Labels()
        Text = TEmployees04(14) & " ..."
        Label1.Text = TEmployees04(3) & " : "
        Label4.Text = TEmployees04(15) & " : "
        Label7.Text = TEmployees04(16) & " : "

        Label2.Text = TEmployees04(6) & " : "
        Label3.Text = TEmployees04(17) & " : "
        Label6.Text = TEmployees04(12) & " : "
        Label5.Text = TEmployees04(4) & " : "

        CmdAdd.Text = LCommand(53)

        EditAC.Text = TEmployees04(20)
        MoveAC.Text = TEmployees04(21)
        Audit.Text = TEmployees04(22)
        Send.Text = TEmployees04(23)

        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdAdd, LCommand(54))
        ToolTip1.SetToolTip(SQty, TEmployees04(18))
        ToolTip1.SetToolTip(SSum, TEmployees04(19))

        Label24.Text = TEmployees04(13) & " : "

        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)

        NewEdit = New_Edit(26)
    End Sub
    Private Sub Auto_Size()
        ' Loads the TEmployees04 captions first, because C_Labels reads them; Get_Fields must also
        ' fill the column lists before DG_Size uses them.
        Read_TEmployees(4)

        Top = 20
        Left = 20
        Get_Fields()
        C_Labels()

        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Dim ZZ As Integer
        ' Spreads any width above 817 over the two label/field pairs: with a width of 1117, ZZ is
        ' 300, so Label3 moves from 310 to 410 and Label2 from 521 to 721.
        ZZ = GroupBox1.Width - 817

        ' Each resize resets the base positions first, so offsets from earlier resize events do
        ' not pile up.
        Label2.Left = 521
        Month_Week.Left = 408
        Label3.Left = 310
        DaysWork.Left = 197

        Label3.Left = Label3.Left + (ZZ / 3)
        DaysWork.Left = DaysWork.Left + (ZZ / 3)
        Label2.Left = Label2.Left + (ZZ / 3) * 2
        Month_Week.Left = Month_Week.Left + (ZZ / 3) * 2
    End Sub
    Private Sub DG_Size()
        On Error Resume Next
        With DG

            ' Width_List, Caption_List and Serial_List are parallel lists, so index J in each
            ' describes the same grid column.
            CCel_Size(DG, Width_List)

            For J As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(J).HeaderText = Caption_List.Items(J)
                ' Serial_List holds 1-based positions, while DisplayIndex counts from 0.
                .Columns(J).DisplayIndex = Serial_List.Items(J) - 1
            Next

            ' Columns 2 and 6 are the ones Ref fills with Val results, so they hold numbers and
            ' the numeric Users_Format applies to them.
            .Columns(2).DefaultCellStyle.Format = Users_Format
            .Columns(6).DefaultCellStyle.Format = Users_Format
        End With
    End Sub
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        ' The lists are cleared first because Read_Flex_Records adds to them, and a second load
        ' would otherwise double every column entry.
        Read_Flex_Records(Serial_List, Caption_List, Width_List, 44)
    End Sub
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' The bound is fixed when the loop starts, so removing row 0 that many times empties
            ' the grid while the row count shrinks.
            For J As Integer = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            DG_Size()

            ' A sheet with a UUID loads its own lines in NumP order. A new sheet runs a query
            ' against Stock_V, but its result is still stored under the "Emp_C" name the loop
            ' below reads. History mode reads every Emp_C row from the history data.
            If Not OpenHistory And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & UUID & "' Order By NumP", "Emp_C", DS)
            ElseIf Not OpenHistory And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Emp_C", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Emp_C] Order By NumP", "Emp_C", DS)
            End If

            For J As Integer = 0 To DS.Tables("Emp_C").Rows.Count - 1
                .RowCount += 1

                .Item(0, J).Value = DS.Tables("Emp_C").Rows.Item(J)("CCode").ToString
                .Item(1, J).Value = DS.Tables("Emp_C").Rows.Item(J)("Customer").ToString
                ' Val makes this cell (and column 6) numeric, so the column format and the wage
                ' arithmetic in PSetCellValue work on numbers rather than text.
                .Item(2, J).Value = Val(DS.Tables("Emp_C").Rows.Item(J)("Rased1").ToString)

                .Item(3, J).Value = DS.Tables("Emp_C").Rows.Item(J)("SRate").ToString
                .Item(4, J).Value = DS.Tables("Emp_C").Rows.Item(J)("SHour").ToString
                .Item(5, J).Value = DS.Tables("Emp_C").Rows.Item(J)("Extra").ToString

                .Item(6, J).Value = Val(DS.Tables("Emp_C").Rows.Item(J)("Wages").ToString)
                .Item(7, J).Value = DS.Tables("Emp_C").Rows.Item(J)("Money").ToString
                .Item(8, J).Value = DS.Tables("Emp_C").Rows.Item(J)("SolM").ToString

                .Item(9, J).Value = DS.Tables("Emp_C").Rows.Item(J)("Note").ToString
                .Item(10, J).Value = DS.Tables("Emp_C").Rows.Item(J)("RMoney").ToString
            Next

            ' Fifty blank rows are appended below the loaded lines to give room for new entries.
            .RowCount += 50
            DS.Clear()
        End With
    End Sub
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            ' Columns 0 and 1 search ACC_B by partial code or name, always limited to Allow = 1
            ' and the period filter in SMos; single quotes are doubled so the typed text stays
            ' inside the SQL literal.
            If (Col = 0 Or Col = 1) And TextValue <> "" Then
                If Col = 0 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%' And Allow = 1" &
                                SMos, "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%' And Allow = 1" &
                                SMos, "ACC_B", DS)
                End If

                ' Only an exact single match fills the row directly. Zero or several matches open
                ' the picker, with the text passed as the code or the name filter depending on the
                ' column.
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    Read_From_Employee(DG, Row, DS, Val(DaysWork.Text), 0, 0)
                    SumNumbers()
                Else
                    If Col = 0 Then
                        DS.Clear()
                        Activation_FrmEL1(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmEL1("", TextValue, Row)
                    End If
                End If
                DS.Clear()

            ElseIf Col = 7 And TextValue <> "" Then
                ' The LIKE here has no wildcards, so it matches the whole currency text; the first
                ' hit supplies both the currency (column 7) and its SolM (column 8).
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows.Item(0)("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows.Item(0)("SolM").ToString
                    SumNumbers()
                End If
                DS.Clear()
            Else
                ' Any other column just stores the trimmed text.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col >= 2 And Col <= 6 Then
                    ' Typing "=" in the rate column pulls the Salary of the employee whose code is
                    ' in column 0, taken from the Employee rows with Mos = 0, instead of using a
                    ' typed number.
                    If Col = 3 And Text1.Text = "=" Then
                        Read_To_DataSet(
                            "SELECT * FROM [Employee] Where [Code] = '" & Replace(Convert.ToString(.Item(0, Row).Value), "'", "''") & "' And [Mos] = 0",
                            "Employee",
                            DS)
                        If DS.Tables("Employee").Rows.Count > 0 Then
                            .Item(3, Row).Value = Val(DS.Tables("Employee").Rows.Item(0)("Salary").ToString)
                        End If
                        DS.Clear()
                    Else
                        .Item(Col, Row).Value = Val(Text1.Text)
                    End If

                    ' Column 6 is the computed wage, rate × hours + extra, rounded to
                    ' Users_Digits; for example 100 × 8 + 50 gives 850. Editing column 6 itself
                    ' skips this step, so a hand-entered wage is kept.
                    If Col <> 6 Then
                        .Item(6, Row).Value = Math.Round(
                            Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)
                    End If
                    SumNumbers()
                ElseIf Col = 8 Then
                    ' The column 8 value is taken only when a currency is already set in column 7
                    ' and the typed value is nonzero.
                    If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If

            ' Clearing this flag ends the inline edit that Activation_Item began, so
            ' Activation_FrmEL1 goes back to using the current row.
            bDoNotEdit = False
        End With
    End Sub
    Private Sub Activation_Item(A As Byte)
        On Error Resume Next
        ' Records which cell is being edited and marks an inline edit in progress; PSetCellValue
        ' later clears the flag.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        ' A = 1 shows the combo (used for columns 7 and 9) and A = 2 the text box; MaxLength
        ' depends on the column being edited.
        If A = 1 Then
            With DG.CurrentCell
                Dim ZZ As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 7 Then
                    ACombo1.MaxLength = 25
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 255
                End If

                ACombo1.Size = DG.CurrentCell.Size
                ' Measures from the grid's right edge: with DG.Width 800, a cell at Left 100 and
                ' Width 120, and DG.Left 10, the editor lands at 800 − 120 − 100 + 10 = 590.
                ACombo1.Left = DG.Width - ZZ.Width - ZZ.Left + DG.Left
                ACombo1.Top = ZZ.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim ZZ As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 0 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 1 Then
                    Text1.MaxLength = 255
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = DG.Width - ZZ.Width - ZZ.Left + DG.Left
                Text1.Top = ZZ.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub
    Private Sub Activation_FrmEL1(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        ' The picker opens only when Users_EmpChk(1) is set and the sheet is not opened from
        ' history.
        If Users_EmpChk(1) And Not OpenHistory Then
            Dim FrmELL1 As New FrmELA1
            ' The search text goes to FrmELA1 through the shared tCode and tName, and the SMos
            ' filter through its Tag, all set before ShowDialog.
            tCode = ttCode
            FrmELL1.Tag = SMos
            tName = ttName
            i = FrmELL1.ShowDialog(Me)
            ' 6 is DialogResult.Yes: every ACC_B row marked SSelect = 'X' is added. It uses its
            ' own EmpDS, because Read_From_Employee reads the rows by index J.
            If i = 6 Then
                ' When not called from an inline edit, filling starts at the grid's current row
                ' instead of the row that was passed in.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Dim EmpDS As New DataSet
                Read_To_DataSet(
                    "SELECT * FROM [ACC_B] Where [SSelect] = 'X' And [Allow] = 1" & SMos & " Order By [Code]", "ACC_B",
                    EmpDS)
                For J As Integer = 0 To EmpDS.Tables("ACC_B").Rows.Count - 1
                    Read_From_Employee(DG, Row, EmpDS, Val(DaysWork.Text), J, 0)
                    ' Inserts a fresh row after each filled one except the last. Three employees
                    ' starting at row 5 fill rows 5, 6 and 7, inserting rows 6 and 7 along the
                    ' way.
                    If J < EmpDS.Tables("ACC_B").Rows.Count - 1 Then
                        Row += 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows.Item(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
                SumNumbers()
                SomethingChanged()

            ElseIf i = 1 Then
                i = 0
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                For Each R As DataGridViewRow In FrmELL1.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(FrmELL1.DG.Item(0, R.Index).Value), "'", "''") & "'",
                                    "ACC_B",
                                    DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        Read_From_Employee(DG, Row, DS, Val(DaysWork.Text), 0, 0)

                        If i < FrmELL1.DG.SelectedRows.Count Then
                            Row += 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows.Item(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                    SumNumbers()
                Next
                SomethingChanged()
            End If
            FrmELL1.Dispose()
        End If
    End Sub
    Private Sub pEditGrid(KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next
        ' Column 2 is never opened for editing here.
        If Col = 2 Then Exit Sub
        ' Enter (13) and Escape (27) do not start an edit.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 opens the editor with the cell's current value and sends {End} to put the caret
            ' after it.
            If Asc(KeyCode) = 0 Then ' F2
                If Col = 9 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                SendKeys.Send("{End}")
            Else
                ' Any other key opens an empty editor and replays that key with SendKeys, so the
                ' typed character becomes the first input. Column 9 fills its combo with notes
                ' from ACC_X, and column 7 with currencies through Read_SMoney.
                If Col = 9 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    Private Sub Fill_Card()
        On Error Resume Next
        Send.Checked = Users_Check(12)

        ' Starts from the defaults for a new sheet; each value is overwritten below if an Emp_B
        ' header is found.
        NumQ = 0
        NumCode1 = ""
        Code1.Text = Users_CEmpWages
        NumCode2 = ""
        Code2.Text = Users_CAccWages
        Note.Text = ""
        SDate.Value = Now.Date
        NumRec = 0
        ACC_D_NoInv = OperationType1(34)
        ACC_D_NumRec = ""
        ACC_D_NoInvE = OperationType2(34)
        ACC_D_NumB = 0
        NoInv.Text = Users_PartName
        Audit.Checked = False

        ' SolM is taken from the ACC_Y row for the user's local currency, Users_LMoney.
        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & Users_LMoney & "'", "ACC_Y", DS)
        SolM = DS.Tables("ACC_Y").Rows.Item(0)("SolM").ToString

        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & UUID & "'", "Emp_B", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Emp_B", "Emp_B", DS)
        End If

        If DS.Tables("Emp_B").Rows.Count > 0 Then
            SWeek = DS.Tables("Emp_B").Rows.Item(0)("SWeek").ToString
            NumRec = DS.Tables("Emp_B").Rows.Item(0)("Number").ToString
            SMonth = DS.Tables("Emp_B").Rows.Item(0)("SMonth").ToString
            SDay = DS.Tables("Emp_B").Rows.Item(0)("NumCode1").ToString
            NoInv.Text = DS.Tables("Emp_B").Rows.Item(0)("NoInv").ToString
            SYear.Text = DS.Tables("Emp_B").Rows.Item(0)("SYear").ToString
            ' A header whose SSum is 0 shows today's date, not its stored date.
            If Val(DS.Tables("Emp_B").Rows.Item(0)("SSum").ToString) = 0 Then SDate.Value = Now.Date _
            Else SDate.Value = DS.Tables("Emp_B").Rows.Item(0)("Date").ToString

            Code1.Text = DS.Tables("Emp_B").Rows.Item(0)("Code1").ToString
            Code2.Text = DS.Tables("Emp_B").Rows.Item(0)("Code2").ToString
            ACC_D_NumRec = DS.Tables("Emp_B").Rows.Item(0)("Name1").ToString
            TableType = DS.Tables("Emp_B").Rows.Item(0)("NumCode2").ToString
            Note.Text = DS.Tables("Emp_B").Rows.Item(0)("Note").ToString

            ' A sheet with a nonzero SPaid is marked as not new or editable before Check_For_Edit
            ' runs.
            If Val(DS.Tables("Emp_B").Rows.Item(0)("SPaid").ToString) <> 0 Then
                NewEdit = False
            End If

            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            End If

            If DS.Tables("ACC_D").Rows.Count > 0 Then
                NumQ = DS.Tables("ACC_D").Rows.Item(0)("Number").ToString
                ACC_D_NumB = DS.Tables("ACC_D").Rows.Item(0)("NumB").ToString
                ' The ACC_D row, when present, overrides the date taken from Emp_B and sets the
                ' Send and Audit checks.
                SDate.Value = DS.Tables("ACC_D").Rows.Item(0)("Date").ToString
                ACC_D_NumCodeD = DS.Tables("ACC_D").Rows.Item(0)("NumCodeD").ToString
                Send.Checked = DS.Tables("ACC_D").Rows.Item(0)("Send").ToString
                Audit.Checked = DS.Tables("ACC_D").Rows.Item(0)("Audit").ToString
            End If
            Text = TEmployees04(14) & " / " & DS.Tables("Emp_B").Rows.Item(0)("UserName").ToString & " - " &
                   Format(CDate(DS.Tables("Emp_B").Rows.Item(0)("LastDate").ToString), R_Date)
        Else
            Text = TEmployees04(14) & " / " & Users_UserName & " - " & LCommand(2)
        End If

        ' TableType comes from Emp_B.NumCode2 and picks the period. Type 0 shows SDay with one
        ' working day and accepts ACC_B.Mos 0 or 1. Type 1 shows SWeek with Users_DaysWork days
        ' and Mos 0 or 2. Type 2 shows the month and Mos 0 or 3.
        If TableType = 0 Then
            Label2.Text = TEmployees04(7) & " : "
            Month_Week.Text = SDay
            DaysWork.Text = 1
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 1)"
        ElseIf TableType = 1 Then
            Label2.Text = TEmployees04(5) & " : "
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 2)"
            Month_Week.Text = SWeek
            DaysWork.Text = Users_DaysWork
        ElseIf TableType = 2 Then
            Label2.Text = TEmployees04(6) & " : "
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 3)"
            Month_Week.Text = SMonth
            ' The first of the sheet's month.
            CardG_Date1 = DateSerial(Val(SYear.Text), SMonth, 1)
            ' For a month with 31 days and 9 weekend days, as Sum_WeekEnd counts them, DaysWork
            ' becomes 22.
            DaysWork.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd(CardG_Date1)
        End If
        ' The SP condition is written as a Boolean literal when DatabaseType is 1 and as the
        ' quoted text 'False' otherwise.
        If DatabaseType = 1 Then SMos &= " And ACC_B.SP = False" Else SMos &= " And ACC_B.SP = 'False'"
        NewEdit = Check_For_Edit("Emp_B", NumRec, NewEdit, True, SDate.Value, Me.Tag, 14, Send.Checked, NoInv.Text, True)
        DS.Clear()
        Ref()
        SumNumbers()
        ' The flag is reset after the grid and totals are loaded, so that loading does not count
        ' as a user change.
        IsChanged = False
        Majed()
    End Sub
End Class
