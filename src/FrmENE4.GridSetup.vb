' Drives a payroll card form whose grid lists employees with rate, hours, extra, wages and
' currency. Auto_Size loads the column layout and captions. Fill_Card reads the card header from
' Emp_B and ACC_D and builds the SMos employee filter from TableType. It then calls Ref to fill
' the grid and SumNumbers for the totals. Editing works through floating editors: pEditGrid opens
' Text1 or ACombo1 over a cell through Activation_Item, and PSetCellValue commits the text, either
' recalculating wages or calling Check_Evdario. Check_Evdario may open the FrmELE1 chooser. All
' routines share the dataset DS, which each one clears after use, and the bDoNotEdit flag, which
' is true while an editor is open.
Partial Public Class FrmENE4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form caption, labels, buttons and tooltips from the TEmployees04 and LCommand text
    ''' arrays, then sets NewEdit, which Fill_Card may later force to False and pass to
    ''' Check_For_Edit.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TEmployees04(14) & " ..."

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
        ' Read_TEmployees(4) is called before C_Labels reads its captions from TEmployees04.
        Read_TEmployees(4)

        Me.Top = 20
        Me.Left = 20

        ' Get_Fields fills the three layout lists that DG_Size uses each time Ref reloads the
        ' grid.
        Get_Fields()
        C_Labels()

        ' The form sits at 20,20 and is 40 pixels narrower than the main form's tool strip and 40
        ' pixels shorter than the main form.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        On Error Resume Next

        ' D is how far GroupBox1 is wider than 817 pixels, and it is negative when the box is
        ' narrower.
        Dim D As Integer = GroupBox1.Width - 817

        ' The base positions are reset on every resize, so repeated resizes do not pile up
        ' offsets.
        Label2.Left = 242
        Month_Week.Left = 313
        Label3.Left = 430
        DaysWork.Left = 525

        ' The extra width is split into thirds: with a width of 1117, D is 300, so Label2 moves to
        ' 342 and Label3 to 630. The fractional results round when they are assigned to the
        ' Integer Left.
        Label2.Left = Label2.Left + D / 3
        Month_Week.Left = Month_Week.Left + D / 3

        Label3.Left = Label3.Left + D / 3 * 2
        DaysWork.Left = DaysWork.Left + D / 3 * 2

    End Sub
    Private Sub DG_Size()

        On Error Resume Next

        With DG
            CCel_Size(DG, Width_List)

            For I As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(I).HeaderText = Caption_List.Items(I)
                ' Serial numbers are 1-based, so a stored serial of 3 puts the column at
                ' DisplayIndex 2.
                .Columns(I).DisplayIndex = Serial_List.Items(I) - 1
            Next

            ' Columns 2 and 6 receive numeric values from Ref, so the user's number format applies
            ' to them.
            .Columns(2).DefaultCellStyle.Format = Users_Format
            .Columns(6).DefaultCellStyle.Format = Users_Format

        End With

    End Sub
    Private Sub Get_Fields()

        ' The lists are cleared first so that a second call does not append a duplicate set of
        ' entries.
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        Read_Flex_Records(Serial_List, Caption_List, Width_List, 144)

    End Sub

    ''' <summary>
    ''' Reloads the grid from the database for the current UUID, or from the history database when
    ''' OpenHistory is set.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next

        With DG
            ' Removing index 0 RowCount times empties the grid whatever its size.
            For I As Integer = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next

            DG_Size()
            ' With a UUID, the card's Emp_C rows are loaded in NumP order. With no UUID, the
            ' Stock_V query is read into the same "Emp_C" table name, so the loop below needs no
            ' special case.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & Replace(UUID, "'", "''") & "' Order By NumP", "Emp_C", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Emp_C", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Emp_C] Order By NumP", "Emp_C", DS)
            End If

            ' Each record maps to columns 0 to 10 in a fixed order. Rased1 and Wages go through
            ' Val so that those cells hold numbers.
            For I As Integer = 0 To DS.Tables("Emp_C").Rows.Count - 1
                .RowCount = .RowCount + 1
                .Item(0, I).Value = DS.Tables("Emp_C").Rows(I)("CCode").ToString()
                .Item(1, I).Value = DS.Tables("Emp_C").Rows(I)("Customer").ToString()
                .Item(2, I).Value = Val(DS.Tables("Emp_C").Rows(I)("Rased1").ToString())
                .Item(3, I).Value = DS.Tables("Emp_C").Rows(I)("SRate").ToString()
                .Item(4, I).Value = DS.Tables("Emp_C").Rows(I)("SHour").ToString()
                .Item(5, I).Value = DS.Tables("Emp_C").Rows(I)("Extra").ToString()
                .Item(6, I).Value = Val(DS.Tables("Emp_C").Rows(I)("Wages").ToString())
                .Item(7, I).Value = DS.Tables("Emp_C").Rows(I)("Money").ToString()
                .Item(8, I).Value = DS.Tables("Emp_C").Rows(I)("SolM").ToString()
                .Item(9, I).Value = DS.Tables("Emp_C").Rows(I)("Note").ToString()
                .Item(10, I).Value = DS.Tables("Emp_C").Rows(I)("RMoney").ToString()
            Next

            ' 50 blank rows are added after the data so the user can type new entries.
            .RowCount += 50

            ' DS is shared by every lookup, so its rows are cleared before the next query reuses
            ' the table names.
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Resolves text typed into a cell. Columns 0 and 1 look up an employee by code or by name,
    ''' column 7 looks up a currency, and any other column stores the trimmed text. Empty text in
    ''' columns 0, 1 or 7 falls to the last branch and blanks the cell.
    ''' </summary>
    Private Sub Check_Evdario(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG
            ' Code and name searches match anywhere in the field, and they are limited to allowed
            ' rows and to the SMos filter that Fill_Card builds.
            If (Col = 0 Or Col = 1) And TextValue <> "" Then
                If Col = 0 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%' And Allow = 1" & SMos, "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%' And Allow = 1" & SMos, "ACC_B", DS)
                End If

                ' Exactly one match fills the row at once. With none or several, the chooser
                ' opens, seeded with the text as a code or as a name.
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
                ' The LIKE pattern has no wildcards added, so the currency text must match the
                ' whole field. Its SolM goes into column 8.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString()
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString()
                    SumNumbers()
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits the visible editor's text into cell Col, Row, then hides the editor and clears
    ''' bDoNotEdit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG
            If Text1.Visible Then
                If Col >= 2 And Col <= 6 Then
                    ' Typing "=" in column 3 fetches the Salary of the employee whose code is in
                    ' column 0.
                    If Col = 3 And Text1.Text = "=" Then
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & Replace(CStr(DG.Item(0, Row).Value), "'", "''") & "' And [Mos] = 0", "Employee", DS)
                        If DS.Tables("Employee").Rows.Count > 0 Then .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0)("Salary").ToString())
                        DS.Clear()
                    Else
                        .Item(Col, Row).Value = Val(Text1.Text)
                    End If

                    ' Wages = rate × hours + extra, rounded to Users_Digits: 50 × 8 + 20 gives
                    ' 420. Editing column 6 itself skips this, so a typed wage is kept.
                    If Col <> 6 Then .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)

                    SumNumbers()
                ElseIf Col = 8 Then
                    ' Column 8 takes a value only when column 7 holds a currency and the number is
                    ' non-zero.
                    If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If

                Else
                    Check_Evdario(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Evdario(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If

            bDoNotEdit = False

        End With
    End Sub
    ''' <summary>
    ''' Positions an editor exactly over the current cell and shows it. A = 1 uses the ACombo1 combo
    ''' box, A = 2 uses the Text1 text box, and any other value only records the cell. LastRow and
    ''' LastCol keep the cell being edited.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next

        bDoNotEdit = True

        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 1 Then
            With DG.GetCellDisplayRectangle(Me.DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
                If LastCol = 7 Then
                    ' For a column other than 7 or 9, ACombo1 keeps whatever MaxLength it had
                    ' before.
                    ACombo1.MaxLength = 25
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 255
                End If

                ACombo1.Size = DG.CurrentCell.Size

                ' The display rectangle is relative to DG, so adding DG's position places the
                ' editor in form coordinates.
                ACombo1.Left = .Left + DG.Left
                ACombo1.Top = .Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.GetCellDisplayRectangle(Me.DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
                If LastCol = 0 Then
                    ' The limits are 20 characters for a code, 255 for a name and 12 for any
                    ' numeric column.
                    Text1.MaxLength = 20
                ElseIf LastCol = 1 Then
                    Text1.MaxLength = 255
                Else
                    Text1.MaxLength = 12
                End If

                Text1.Size = DG.CurrentCell.Size

                Text1.Left = .Left + DG.Left
                Text1.Top = .Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmELE1 chooser when Users_EmpChk(1) allows it and no history card is open, then
    ''' writes the chosen employees into the grid from Row downward.
    ''' </summary>
    Private Sub Activation_FrmEL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_EmpChk(1) = True And OpenHistory = False Then
            Dim Frm As New FrmELE1

            ' The search text reaches the chooser through the shared tCode and tName values, and
            ' the employee filter goes through Frm.Tag.
            tCode = ttCode
            Frm.Tag = SMos
            tName = ttName

            i = Frm.ShowDialog(Me)
            ' A result of 6 (DialogResult.Yes) loads every allowed ACC_B row marked 'X' in code
            ' order. A result of 1 (DialogResult.OK) below loads the rows selected in the
            ' chooser's grid.
            If i = 6 Then
                ' Unless an editor's text is being committed to Row, rows are placed starting at
                ' the current grid row.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index

                Dim EmpDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' And [Allow] = 1" & SMos & " Order By [Code]", "ACC_B", EmpDS)
                For O As Integer = 0 To EmpDS.Tables("ACC_B").Rows.Count - 1
                    Read_From_Employee(DG, Row, EmpDS, Val(DaysWork.Text), O, 0)
                    ' The first record overwrites the target row. A new row is inserted only
                    ' between records, so three records starting at row 4 fill rows 4, 5 and 6
                    ' without leaving an empty row after them.
                    If O < EmpDS.Tables("ACC_B").Rows.Count - 1 Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the form repaint while a long selection is being written.
                    Application.DoEvents()
                Next
                DS.Clear()
                SumNumbers()
                SomethingChanged()
            ElseIf i = 1 Then
                i = 0
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index

                For Each Row1 As DataGridViewRow In Frm.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(CStr(Frm.DG.Item(0, Row1.Index).Value), "'", "''") & "'", "ACC_B", DS)
                    ' i counts the selected rows processed, including any that no longer exist in
                    ' ACC_B, and it decides whether another row is inserted.
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        Read_From_Employee(DG, Row, DS, Val(DaysWork.Text), 0, 0)
                        If i < Frm.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                    SumNumbers()
                Next
                SomethingChanged()
            End If
            Frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Opens an editor for a key pressed on a cell. Column 2 is never edited here, and Enter (13)
    ''' and Esc (27) open nothing.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Col = 2 Then Exit Sub

        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2, from DG_KeyDown) opens the editor with the cell's current value and the
            ' cursor at the end. Any other key opens it blank and replays that key into it.
            If Asc(KeyCode) = 0 Then

                If Col = 9 Then
                    ' Column 9 offers the saved notes from ACC_X and column 7 offers the
                    ' currencies, both in the combo box. Every other column uses the text box.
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
                ' The {End} key moves the caret after the existing value.
                SendKeys.Send("{End}")
            Else

                If Col = 9 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    ' Key_Text turns the pressed key into SendKeys text, so the keystroke that
                    ' opened the editor becomes its first character.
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
    ''' <summary>
    ''' Resets the card's header state to the user's defaults, then loads the saved card and its
    ''' ACC_D entry when they exist. It next sets the period type and filter, checks whether the
    ''' card may be edited, and reloads the grid and totals.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next

        Send.Checked = Users_Check(12)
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

        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & Replace(Users_LMoney, "'", "''") & "'", "ACC_Y", DS)
        ' SolM is read from the user's local currency record. The query assumes that record
        ' exists.
        SolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString()
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Emp_B", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Emp_B", "Emp_B", DS)
        End If
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            SWeek = DS.Tables("Emp_B").Rows(0)("SWeek").ToString()
            NumRec = DS.Tables("Emp_B").Rows(0)("Number").ToString()
            SMonth = DS.Tables("Emp_B").Rows(0)("SMonth").ToString()
            SDay = DS.Tables("Emp_B").Rows(0)("NumCode1").ToString()
            NoInv.Text = DS.Tables("Emp_B").Rows(0)("NoInv").ToString
            SYear.Text = DS.Tables("Emp_B").Rows(0)("SYear").ToString
            ' A card saved with a zero total shows today's date, and otherwise it shows its stored
            ' date.
            If Val(DS.Tables("Emp_B").Rows(0)("SSum").ToString()) = 0 Then
                SDate.Value = Now.Date
            Else
                SDate.Value = DS.Tables("Emp_B").Rows(0)("Date").ToString()
            End If
            Code1.Text = DS.Tables("Emp_B").Rows(0)("Code1").ToString()
            Code2.Text = DS.Tables("Emp_B").Rows(0)("Code2").ToString()
            ACC_D_NumRec = DS.Tables("Emp_B").Rows(0)("Name1").ToString()
            TableType = DS.Tables("Emp_B").Rows(0)("NumCode2").ToString()
            Note.Text = DS.Tables("Emp_B").Rows(0)("Note").ToString()
            ' A card with a non-zero SPaid value is forced read-only before Check_For_Edit runs.
            If Val(DS.Tables("Emp_B").Rows(0)("SPaid").ToString()) <> 0 Then NewEdit = False
            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "ACC_D", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM ACC_D Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "ACC_D", DS)
            End If
            ' A linked ACC_D entry overrides the date and the Send and Audit flags taken from the
            ' header.
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                NumQ = DS.Tables("ACC_D").Rows(0)("Number").ToString()
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString()
                SDate.Value = DS.Tables("ACC_D").Rows(0)("Date").ToString()
                ACC_D_NumCodeD = DS.Tables("ACC_D").Rows(0)("NumCodeD").ToString()
                Send.Checked = DS.Tables("ACC_D").Rows(0)("Send").ToString()
                Audit.Checked = DS.Tables("ACC_D").Rows(0)("Audit").ToString()
            End If
            ' A saved card shows its last user and last change date. A new card shows the current
            ' user and a new-card caption.
            Me.Text = TEmployees04(14) & " / " & DS.Tables("Emp_B").Rows(0)("UserName").ToString() & " - " & Format(CDate(DS.Tables("Emp_B").Rows(0)("LastDate").ToString()), R_Date)
        Else
            Me.Text = TEmployees04(14) & " / " & Users_UserName & " - " & LCommand(2)
        End If

        ' TableType selects the period: 0 shows SDay with 1 working day, 1 shows SWeek with
        ' Users_DaysWork days, and 2 shows SMonth. For each type, SMos admits employees with Mos 0
        ' plus that type's own value (1, 2 or 3).
        If TableType = 0 Then
            Label2.Text = TEmployees04(7) & " : "
            Me.Month_Week.Text = SDay
            Me.DaysWork.Text = 1
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 1)"
        ElseIf TableType = 1 Then
            Label2.Text = TEmployees04(5) & " : "
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 2)"
            Me.Month_Week.Text = SWeek
            Me.DaysWork.Text = Users_DaysWork
        ElseIf TableType = 2 Then
            Label2.Text = TEmployees04(6) & " : "
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 3)"
            Me.Month_Week.Text = SMonth
            ' The first of the month is built from the year and month numbers.
            CardG_Date1 = DateSerial(Val(SYear.Text), SMonth, 1)

            ' Working days are the days in the month minus Sum_WeekEnd's count, so a 30-day month
            ' with a count of 8 gives 22.
            Me.DaysWork.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd(CardG_Date1)
        End If
        ' The SP test is written as a boolean literal when DatabaseType is 1 and as a quoted
        ' string for other database types.
        If DatabaseType = 1 Then
            SMos = SMos & " And ACC_B.SP = False"
        Else
            SMos = SMos & " And ACC_B.SP = 'False'"
        End If

        ' Check_For_Edit's result replaces NewEdit and uses the date, Send flag and NoInv loaded
        ' above.
        NewEdit = Check_For_Edit("Emp_B", NumRec, NewEdit, True, SDate.Value, Me.Tag, 14, Send.Checked, NoInv.Text, True)
        DS.Clear()

        Ref()

        SumNumbers()

        ' IsChanged is cleared only after Ref and SumNumbers, so values written while loading are
        ' not counted as changes.
        IsChanged = False

        Majed()
    End Sub
End Class
