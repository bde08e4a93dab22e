' Holds the button, key, load and close handlers of a payroll-style grid form. CmdAdd asks for
' options and confirmation, empties DG, queries allowed accounts joined with Employee (optionally
' with time sums from Emp_A), and fills each row with a rate, a quantity, extras, a total and
' currency details, then calls SumNumbers. Load reads the shared globals tCode, tCodeR, tNoInv,
' tName, tTPay and T_UUID into year, week, month, day, table type and UUID, fills gaps from
' today's date, then calls Fill_Card, FillDataSetAndView and ShowPosition and hooks every input
' control to SomethingChanged. Closing always runs through Sub_Exit, whose SExit result decides in
' FormClosing whether the close is cancelled. Several handlers share the DS dataset and clear what
' they read before returning.
Partial Public Class FrmENA4
    Inherits Form

    ''' <summary>
    ''' On Error Resume Next lets a failing step, such as a bad value in one row, continue with the
    ''' next statement instead of stopping the whole load. The grid is only rebuilt when OptionsA
    ''' returns OK and the user answers Yes; No or Cancel leave the grid as it was.
    ''' </summary>
    Private Sub CmdAdd_Click(sender As Object, e As EventArgs) Handles CmdAdd.Click
        On Error Resume Next
        Dim IWork As Double = 0
        Dim Days As Double
        Days = Val(DaysWork.Text)
        CardG_Date1 = SDate.Value
        OptionsA.Tag = 0
        t_NumInv = Val(Month_Week.Text)
        ' i starts at -1 so that the first "i += 1" inside the loop addresses grid row 0.
        i = -1
        FoFo = TableType
        If OptionsA.ShowDialog(Me) = DialogResult.OK Then
            If MsgBox(LMessage(33), vbYesNoCancel + vbQuestion, STitle) = MsgBoxResult.Yes Then
                ' Removing index 0 once for each counted row empties the grid before new rows are
                ' added.
                For by As Integer = 0 To DG.RowCount - 1
                    DG.Rows.RemoveAt(0)
                Next
                If OptionsA.Check4.Checked Then
                    ' DatabaseType 1 needs IIf/Val and # around dates; the other engine needs
                    ' CASE/CAST and quoted dates. gStr is the date delimiter used in the WHERE
                    ' clause below.
                    If DatabaseType = 1 Then
                        ' Each Emp_A row whose NCustomer is 2 adds Phone2 * 60 to its minutes, so
                        ' STimes is the sum of Times plus those extra minutes.
                        gStr1 = "IIf(Emp_A.NCustomer = 2, Val(ACC_B.Phone2) * 60, 0)"
                        gStr = "#"
                    Else
                        gStr1 = "CASE WHEN Emp_A.NCustomer = 2 THEN CAST(ACC_B.Phone2 AS float) * 60 ELSE 0 END"
                        gStr = "'"
                    End If
                    ' Groups per account and sums the minute columns only for Emp_A rows dated
                    ' between FDate and TDate; SMos is appended as an extra WHERE condition.
                    Read_To_DataSet($"Select ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney, Sum(Emp_A.Times) + Sum({gStr1}) As STimes, Sum(Emp_A.Times1) As STimes1, Sum(Emp_A.Times2) As STimes2 From (ACC_B INNER JOIN Emp_A ON ACC_B.Code = Emp_A.CCode) INNER JOIN Employee ON ACC_B.Code = Employee.Code Where Emp_A.Date Between {gStr}{Format(OptionsA.FDate.Value, R_Date)}{gStr} And {gStr}{Format(OptionsA.TDate.Value, R_Date)}{gStr} And ACC_B.Allow = 1{SMos} Group By ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney Order By ACC_B.Name", "Emp_A", DS)
                Else
                    ' Without Check4 there is no Emp_A join and no time sums; the quantity is
                    ' instead computed from the date range further down.
                    Read_To_DataSet($"Select ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code Where ACC_B.Allow = 1{SMos} Group By ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney Order By ACC_B.Name", "Emp_A", DS)
                End If
                ' The form stays disabled for the whole loop and is re-enabled only after the last
                ' row.
                Me.Enabled = False
                For by As Integer = 0 To DS.Tables("Emp_A").Rows.Count - 1
                    With DG
                        .RowCount += 1
                        i += 1
                        ' IWork, Days and CardG_Date1 are reset for every row because the Mos 2
                        ' and Mos 3 branches overwrite them.
                        IWork = 0
                        Days = Val(DaysWork.Text)
                        CardG_Date1 = SDate.Value
                        .Item(0, i).Value = DS.Tables("Emp_A").Rows(by).Item("Code").ToString
                        .Item(1, i).Value = DS.Tables("Emp_A").Rows(by).Item("Name").ToString
                        .Item(2, i).Value = DS.Tables("Emp_A").Rows(by).Item("Rased").ToString
                        ' Mos selects how column 3, the rate, is derived from Salary. Mos 0 takes
                        ' Salary as it is. Any Mos other than 0 to 3 leaves column 3 empty, which
                        ' Val later reads as 0.
                        If DS.Tables("Emp_A").Rows(by).Item("Mos").ToString = 0 Then
                            .Item(3, i).Value = Val(DS.Tables("Emp_A").Rows(by).Item("Salary").ToString)
                        ElseIf DS.Tables("Emp_A").Rows(by).Item("Mos").ToString = 1 Then
                            If Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString) <> 0 Then
                                ' Mos 1 divides by Phone2, or by 8 when Phone2 is 0; for example,
                                ' Salary 800 with Phone2 8 gives a rate of 100.
                                .Item(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(by).Item("Salary").ToString) / Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString), Users_Digits)
                            Else
                                .Item(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(by).Item("Salary").ToString) / 8, Users_Digits)
                            End If
                        ElseIf DS.Tables("Emp_A").Rows(by).Item("Mos").ToString = 2 Then
                            ' Mos 2 keeps the Hours_In_WeekEnd result in IWork, which is later
                            ' added to column 4 when Check4 is on.
                            IWork = Hours_In_WeekEnd(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString, DS.Tables("Emp_A").Rows(by).Item("Text01").ToString, DS.Tables("Emp_A").Rows(by).Item("Text02").ToString, DS.Tables("Emp_A").Rows(by).Item("Text03").ToString, DS.Tables("Emp_A").Rows(by).Item("Text04").ToString, DS.Tables("Emp_A").Rows(by).Item("Text05").ToString, DS.Tables("Emp_A").Rows(by).Item("Text06").ToString, DS.Tables("Emp_A").Rows(by).Item("Text07").ToString, 0, CardG_Date1)
                            If Days * Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString) <> 0 Then
                                ' Salary is divided by DaysWork times Phone2, with 48 as the
                                ' divisor when that product is 0; for example, Salary 1200, 6 days
                                ' and Phone2 8 gives 1200 / 48 = 25.
                                .Item(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(by).Item("Salary").ToString) / (Days * Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString)), Users_Digits)
                            Else
                                .Item(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(by).Item("Salary").ToString) / 48, Users_Digits)
                            End If
                        ElseIf DS.Tables("Emp_A").Rows(by).Item("Mos").ToString = 3 Then
                            ' This reassigns the shared CardG_Date1 and Days for a Mos 3 row. Both
                            ' are reset at the start of each row, so a Mos 2 row that follows
                            ' still divides by DaysWork.
                            CardG_Date1 = DateSerial(Val(SYear.Text), Val(Month_Week.Text), 1)
                            ' Days becomes the month's day count minus Sum_WeekEnd_In_Month for
                            ' that month; for example, 30 - 4 = 26.
                            Days = Days_In_Month(CardG_Date1) - Sum_WeekEnd_In_Month(DS.Tables("Emp_A").Rows(by).Item("Text01").ToString, DS.Tables("Emp_A").Rows(by).Item("Text02").ToString, DS.Tables("Emp_A").Rows(by).Item("Text03").ToString, DS.Tables("Emp_A").Rows(by).Item("Text04").ToString, DS.Tables("Emp_A").Rows(by).Item("Text05").ToString, DS.Tables("Emp_A").Rows(by).Item("Text06").ToString, DS.Tables("Emp_A").Rows(by).Item("Text07").ToString, CardG_Date1, CardG_Date1)
                            IWork = Hours_In_WeekEnd(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString, DS.Tables("Emp_A").Rows(by).Item("Text01").ToString, DS.Tables("Emp_A").Rows(by).Item("Text02").ToString, DS.Tables("Emp_A").Rows(by).Item("Text03").ToString, DS.Tables("Emp_A").Rows(by).Item("Text04").ToString, DS.Tables("Emp_A").Rows(by).Item("Text05").ToString, DS.Tables("Emp_A").Rows(by).Item("Text06").ToString, DS.Tables("Emp_A").Rows(by).Item("Text07").ToString, CByte(Val(Month_Week.Text)), CardG_Date1)
                            If Days * Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString) <> 0 Then
                                .Item(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(by).Item("Salary").ToString) / (Days * Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString)), Users_Digits)
                            Else
                                ' With 26 days and Phone2 8 the divisor is 208, so Salary 2080
                                ' gives a rate of 10. The fixed 208 is used only when the product
                                ' is 0.
                                .Item(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(by).Item("Salary").ToString) / 208, Users_Digits)
                            End If
                        End If
                        If OptionsA.Check4.Checked Then
                            ' Column 4 holds hours: the STimes minutes / 60 plus IWork. For
                            ' example, 9600 minutes with IWork 0 gives 160. Column 5 prices the
                            ' STimes1 + STimes2 minutes at the column 3 rate.
                            .Item(4, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(by).Item("STimes").ToString) / 60 + IWork, 2)
                            .Item(5, i).Value = Math.Round((Val(DS.Tables("Emp_A").Rows(by).Item("STimes1").ToString) + Val(DS.Tables("Emp_A").Rows(by).Item("STimes2").ToString)) / 60 * Val(.Item(3, i).Value), Users_Digits)
                        Else
                            ' The range is inclusive, so FDate on the 1st and TDate on the 30th
                            ' give 30 days. Removing 8 weekend days leaves 22, and with Phone2 8
                            ' this gives 176 hours (8 per day when Phone2 is 0). Column 5 is not
                            ' set in this branch, so it starts empty.
                            Dim RangeDays As Long = DateDiff(DateInterval.Day, OptionsA.FDate.Value, OptionsA.TDate.Value) + 1
                            RangeDays = RangeDays - Sum_WeekEnd_In_Month(DS.Tables("Emp_A").Rows(by).Item("Text01").ToString, DS.Tables("Emp_A").Rows(by).Item("Text02").ToString, DS.Tables("Emp_A").Rows(by).Item("Text03").ToString, DS.Tables("Emp_A").Rows(by).Item("Text04").ToString, DS.Tables("Emp_A").Rows(by).Item("Text05").ToString, DS.Tables("Emp_A").Rows(by).Item("Text06").ToString, DS.Tables("Emp_A").Rows(by).Item("Text07").ToString, OptionsA.FDate.Value, OptionsA.TDate.Value)
                            If Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString) <> 0 Then
                                .Item(4, i).Value = Math.Round(RangeDays * Val(DS.Tables("Emp_A").Rows(by).Item("Phone2").ToString), Users_Digits)
                            Else
                                .Item(4, i).Value = Math.Round(RangeDays * 8, Users_Digits)
                            End If
                        End If
                        ' An empty Text09 adds Text08 to column 5 as a fixed amount; otherwise
                        ' Text08 is a per-hour amount multiplied by column 4.
                        If DS.Tables("Emp_A").Rows(by).Item("Text09").ToString = "" Then
                            .Item(5, i).Value = Math.Round(Val(.Item(5, i).Value) + Val(DS.Tables("Emp_A").Rows(by).Item("Text08").ToString), Users_Digits)
                        Else
                            .Item(5, i).Value = Math.Round(Val(.Item(5, i).Value) + Val(DS.Tables("Emp_A").Rows(by).Item("Text08").ToString) * Val(.Item(4, i).Value), Users_Digits)
                        End If
                        ' Total = rate * quantity + extras; for example, 10 * 176 + 50 = 1810.
                        .Item(6, i).Value = Math.Round(Val(.Item(3, i).Value) * Val(.Item(4, i).Value) + Val(.Item(5, i).Value), Users_Digits)
                        ' Looks up the row's Money in ACC_Y. Columns 7 and 8 are filled only when
                        ' a match exists and otherwise stay empty.
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("Emp_A").Rows(by).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(7, i).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            .Item(8, i).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        End If
                        .Item(10, i).Value = DS.Tables("Emp_A").Rows(by).Item("RMoney").ToString
                        ' Emptying ACC_Y on every row means that Rows(0) on the next row can only
                        ' come from that row's own lookup.
                        DS.Tables("ACC_Y").Clear()
                        ' This keeps the form painting during a long load. The form is disabled
                        ' while loading, so clicks and keys are not handled at this point.
                        Application.DoEvents()
                    End With
                Next
                Me.Enabled = True
                ' DS is cleared, then 50 blank rows are appended for manual entry before
                ' SumNumbers recomputes the totals.
                DS.Clear()
                DG.RowCount += 50
                SumNumbers()
            End If
        End If
    End Sub
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' Both tables are filtered by the form's UUID and passed to report 194; DS is cleared
        ' afterwards so the report data is not left behind.
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & Replace(UUID, "'", "''") & "'", "Emp_C", DS)
        ClassReportA.Print_Crystal(DS, 194, True)
        DS.Clear()
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Passes the current UUID through T_UUID. Users_Check(10) decides whether FrmQNA1 opens
    ''' modeless or modal.
    ''' </summary>
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim f As New FrmQNA1
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            f.Show(Me)
        Else
            f.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Does nothing while NumRec is 0. Otherwise it records the action through History_Check
        ' and hands the values to FrmDocA through the globals tNoInv, tTPay and T_UUID.
        If NumRec <> 0 Then
            Dim Fs As New FrmDocA
            History_Check(158, ACC_D_NumRec, ACC_D_NoInv, SSum.Text & " " & Users_LMoney)
            tNoInv = ACC_D_NoInv
            tTPay = ACC_D_NumRec
            T_UUID = UUID
            Fs.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Asks about saving only when CmdSave is enabled and Users_Check(3) holds. Cancel returns
    ''' without closing. Ok is set to True before the optional S_Save and copied into SExit
    ''' afterwards, so a save that clears Ok keeps the form open; answering No closes without
    ''' saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
        Else
            SExit = True
        End If
        ' Me.Close raises FormClosing, which sees SExit = True and does not call Sub_Exit a second
        ' time.
        If SExit Then Me.Close()
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset so that Sub_Exit decides afresh on every click.
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' F10 saves, F11 finds the next visible cell containing SFind, and F12 exits. The search
    ''' starts just after the current cell and scans to the end of the grid without wrapping back to
    ''' the top.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            Dim s1 As Integer = DG.CurrentCell.ColumnIndex + 1
            For s3 As Integer = DG.CurrentRow.Index To DG.RowCount - 1
                For s4 As Integer = s1 To DG.ColumnCount - 1
                    If DG.Columns(s4).Visible Then
                        Ok = (InStr(DG.Rows(s3).Cells(s4).FormattedValue, SFind) <> 0)
                        If Ok Then
                            DG.CurrentCell = DG.Rows(s3).Cells(s4)
                            DG.Rows(s3).Cells(s4).Selected = True
                            DG.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                ' Only the first row scanned starts after the current column; every later row
                ' starts at column 0.
                s1 = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Val turns an empty or non-numeric global into 0, which the checks below treat as "not
        ' given".
        SYear.Text = Val(tCode)
        SWeek = Val(tCodeR)
        SFind = ""
        SMonth = Val(tNoInv)
        SDay = Val(tName)
        TableType = Val(tTPay)
        Read_PartName(NoInv, "Emp_B", "NoInv")
        Auto_Size()
        If SYear.Text = "0" Then SYear.Text = Now().Date.Year
        ' And binds tighter than Or, so only the part that matches TableType (2 = month, 1 = week,
        ' 0 = day) is filled from today's date.
        If SMonth = 0 And TableType = 2 Or SWeek = 0 And TableType = 1 Or SDay = 0 And TableType = 0 Then
            If TableType = 0 Then
                SDay = Now().Date.DayOfYear
            ElseIf TableType = 1 Then
                ' Counts the days since 1 January of SYear and rounds up to whole weeks. For
                ' example, day 15 gives 14 Mod 7 = 0, so 14 \ 7 = 2; day 16 gives 15 Mod 7 = 1, so
                ' 15 \ 7 + 1 = 3.
                SWeek = (Now().Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) Mod 7
                If SWeek > 0 Then
                    SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7 + 1
                Else
                    SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7
                End If
            ElseIf TableType = 2 Then
                SMonth = Now.Date.Month
            End If
        End If
        ' UUID must be set before Fill_Card and FillDataSetAndView run.
        UUID = T_UUID
        Fill_Card()
        FillDataSetAndView()
        ShowPosition()
        ' Every text, combo, check and date control marks the form as changed; controls with
        ' AccessibleName "K" also get Field_KeyDown.
        For Each C In GetAllControls(Controls)
            If TypeOf C Is TextBox Then
                AddHandler DirectCast(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(C, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is ComboBox Then
                AddHandler DirectCast(C, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(C, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(C, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is CheckBox Then
                AddHandler DirectCast(C, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is DateTimePicker Then
                AddHandler DirectCast(C, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            If C.AccessibleName = "K" Then AddHandler C.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not come through Sub_Exit, such as the title-bar button, asks now. If
        ' the user does not confirm, the close is cancelled.
        If SExit = False Then Sub_Exit()
        e.Cancel = (Not SExit)
        ' Check_For_Edit runs only when the form really closes.
        If SExit Then Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 14, True, NoInv.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change after IsChanged is cleared calls Majed.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving stays enabled only when Check_For_Quarter rejects the date and the form allows
        ' editing.
        CmdSave.Enabled = (Not Check_For_Quarter(SDate.Value)) And NewEdit
        IsChanged = True
    End Sub
    ''' <summary>
    ''' Resolves the typed code to a name and UUID in ACC_A. NoName is compared as a boolean on
    ''' DatabaseType 1 and as the string 'False' on other engines. No match or an empty code clears
    ''' both Name1 and NumCode1.
    ''' </summary>
    Private Sub Code1_TextChanged(sender As Object, e As EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        If Code1.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name1.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode1 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name1.Text = "" : NumCode1 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name1.Text = "" : NumCode1 = ""
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as for Code1, filling Name2 and NumCode2.
    ''' </summary>
    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name2.Text = "" : NumCode2 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = "" : NumCode2 = ""
        End If
    End Sub
    ''' <summary>
    ''' Enter moves focus by sending Tab. F4 opens FrmALA01 with the current code and name passed
    ''' through tCode and tName. On OK or Yes, column 1 of the chosen row is written into Code1,
    ''' which raises TextChanged and its lookup.
    ''' </summary>
    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim s1 As New FrmALA01
            tCode = Code1.Text
            tName = Name1.Text
            i = s1.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then Code1.Text = s1.DG.Item(1, s1.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Same picker behaviour as Code1_KeyDown, applied to Code2 and Name2.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim s1 As New FrmALA01
            tCode = Code2.Text
            tName = Name2.Text
            i = s1.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then Code2.Text = s1.DG.Item(1, s1.DG.CurrentRow.Index).Value
        End If
    End Sub
End Class
