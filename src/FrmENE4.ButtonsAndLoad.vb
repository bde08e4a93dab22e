' Builds a sheet of employee pay lines and handles the form's buttons, keys and loading.
' CmdAdd_Click asks for a date range through OptionsE and reads rows from ACC_B joined with
' Employee, plus the summed Emp_A times when Check4 is set. For each employee it writes a rate,
' hours, extras and a line total into DG. Load reads its starting values from shared fields such
' as tCode, tTPay and T_UUID, fills the record and then wires change tracking onto the inputs.
' Closing runs through Sub_Exit, and FormClosing reads SExit to tell whether that prompt has
' already run.
Partial Public Class FrmENE4
    Inherits System.Windows.Forms.Form

    Private Sub CmdAdd_Click(sender As Object, e As EventArgs) Handles CmdAdd.Click
        ' With Resume Next, a failing conversion or lookup skips only its own statement, so a row
        ' can end up with some cells left empty.
        On Error Resume Next
        ' SHour holds the working days taken from DaysWork; weekly rows multiply it by the hours
        ' per day in Phone2.
        Dim SHour As Double = Val(DaysWork.Text)
        Dim SThour As Double = 0.0
        ' CardG_Date1 is the date handed to Hours_In_WeekEnd for weekly rows; monthly rows
        ' overwrite it and then restore it.
        CardG_Date1 = SDate.Value
        OptionsE.Tag = 0
        t_NumInv = Val(Month_Week.Text)
        ' Starting at -1 means the first DG.RowCount += 1 in the loop moves i to row 0.
        i = -1
        FoFo = TableType
        If OptionsE.ShowDialog(Me) = DialogResult.OK Then
            ' The existing rows are replaced only when the question returns Yes; any other answer
            ' leaves DG untouched.
            If MsgBox(LMessage(33), MsgBoxStyle.Question + vbOKCancel + MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.AbortRetryIgnore, STitle) = vbYes Then
                ' Removing index 0 once per existing row empties DG from the top down.
                For r As Integer = 0 To DG.RowCount - 1 Step 1
                    DG.Rows.RemoveAt(0)
                Next
                If OptionsE.Check4.Checked Then
                    ' DatabaseType 1 gets IIf/Val and # date delimiters; other types get CASE/CAST
                    ' and quoted dates. Either way, rows with NCustomer = 2 add Phone2 hours
                    ' converted to minutes into STimes.
                    If DatabaseType = 1 Then
                        gStr1 = "IIf(Emp_A.NCustomer = 2, Val(ACC_B.Phone2) * 60, 0)"
                        gStr = "#"
                    Else
                        gStr1 = "CASE WHEN Emp_A.NCustomer = 2 THEN CAST(ACC_B.Phone2 AS float) * 60 ELSE 0 END"
                        gStr = "'"
                    End If
                    Read_To_DataSet("Select ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney, Sum(Emp_A.Times) + Sum(" & gStr1 & ") As STimes, Sum(Emp_A.Times1) As STimes1, Sum(Emp_A.Times2) As STimes2 From (ACC_B INNER JOIN Emp_A ON ACC_B.Code = Emp_A.CCode) INNER JOIN Employee ON ACC_B.Code = Employee.Code Where Emp_A.Date Between " & gStr & Format(OptionsE.FDate.Value, R_Date) & gStr & " And " & gStr & Format(OptionsE.TDate.Value, R_Date) & gStr & " And ACC_B.Allow = 1" & SMos & " Group By ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney Order By ACC_B.Name", "Emp_A", DS)
                Else
                    ' Without Check4 there are no Emp_A times, so hours come from the date range
                    ' and the weekend days further down.
                    Read_To_DataSet("Select ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code Where ACC_B.Allow = 1" & SMos & " Group By ACC_B.Code, ACC_B.Name, ACC_B.Rased, ACC_B.Mos, Employee.Salary, ACC_B.Phone2, Employee.Text01, Employee.Text02, Employee.Text03, Employee.Text04, Employee.Text05, Employee.Text06, Employee.Text07, Employee.Text08, Employee.Text09, ACC_B.Money, ACC_B.RMoney Order By ACC_B.Name", "Emp_A", DS)
                End If
                Me.Enabled = False
                For r As Integer = 0 To DS.Tables("Emp_A").Rows.Count - 1 Step 1
                    DG.RowCount += 1 : i += 1 : SThour = 0
                    DG(0, i).Value = DS.Tables("Emp_A").Rows(r).Item("Code").ToString
                    DG(1, i).Value = DS.Tables("Emp_A").Rows(r).Item("Name").ToString
                    DG(2, i).Value = DS.Tables("Emp_A").Rows(r).Item("Rased").ToString
                    ' Mos picks how the rate in column 3 is found: 0 takes Salary as is, 1 divides
                    ' by the daily hours, and 2 and 3 divide by days times daily hours. Any other
                    ' value leaves column 3 empty, and Val reads it as 0.
                    If DS.Tables("Emp_A").Rows(r).Item("Mos").ToString = 0.0 Then
                        '------------------------------------------------Is Monthly    
                        DG(3, i).Value = Val(DS.Tables("Emp_A").Rows(r).Item("Salary").ToString)
                    ElseIf DS.Tables("Emp_A").Rows(r).Item("Mos").ToString = 1.0 Then
                        '------------------------------------------------Is Durly
                        If Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString) <> 0.0 Then
                            ' Example: Salary 80 with Phone2 8 gives a rate of 10; with Phone2 at
                            ' 0, eight hours are assumed instead.
                            DG(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(r).Item("Salary").ToString) / Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString), Users_Digits)
                        Else
                            DG(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(r).Item("Salary").ToString) / 8, Users_Digits)
                        End If
                    ElseIf DS.Tables("Emp_A").Rows(r).Item("Mos").ToString = 2.0 Then
                        '------------------------------------------------Is Wekkly
                        SThour = Hours_In_WeekEnd(Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString), DS.Tables("Emp_A").Rows(r).Item("Text01").ToString, DS.Tables("Emp_A").Rows(r).Item("Text02").ToString, DS.Tables("Emp_A").Rows(r).Item("Text03").ToString, DS.Tables("Emp_A").Rows(r).Item("Text04").ToString, DS.Tables("Emp_A").Rows(r).Item("Text05").ToString, DS.Tables("Emp_A").Rows(r).Item("Text06").ToString, DS.Tables("Emp_A").Rows(r).Item("Text07").ToString, 0, CardG_Date1)
                        If SHour * Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString) <> 0.0 Then
                            ' Example: Salary 1200, DaysWork 6 and Phone2 8 give 1200 / 48 = 25.
                            DG(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(r).Item("Salary").ToString) / (SHour * Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString)), Users_Digits)
                        Else
                            DG(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(r).Item("Salary").ToString) / 48, Users_Digits) 'Is 48 Hours Work
                        End If
                    ElseIf DS.Tables("Emp_A").Rows(r).Item("Mos").ToString = 3.0 Then
                        '------------------------------------------------Is Monthly
                        CardG_Date1 = DateSerial(Val(SYear.Text), Val(Month_Week.Text), 1)
                        ' Working days for the month are its day count minus the weekend days
                        ' marked in Text01 to Text07, counted for the first day of the chosen
                        ' month.
                        SHour = Days_In_Month(CardG_Date1) - Sum_WeekEnd_In_Month(DS.Tables("Emp_A").Rows(r).Item("Text01").ToString, DS.Tables("Emp_A").Rows(r).Item("Text02").ToString, DS.Tables("Emp_A").Rows(r).Item("Text03").ToString, DS.Tables("Emp_A").Rows(r).Item("Text04").ToString, DS.Tables("Emp_A").Rows(r).Item("Text05").ToString, DS.Tables("Emp_A").Rows(r).Item("Text06").ToString, DS.Tables("Emp_A").Rows(r).Item("Text07").ToString, CardG_Date1, CardG_Date1)
                        SThour = Hours_In_WeekEnd(Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString), DS.Tables("Emp_A").Rows(r).Item("Text01").ToString, DS.Tables("Emp_A").Rows(r).Item("Text02").ToString, DS.Tables("Emp_A").Rows(r).Item("Text03").ToString, DS.Tables("Emp_A").Rows(r).Item("Text04").ToString, DS.Tables("Emp_A").Rows(r).Item("Text05").ToString, DS.Tables("Emp_A").Rows(r).Item("Text06").ToString, DS.Tables("Emp_A").Rows(r).Item("Text07").ToString, Val(Month_Week.Text), CardG_Date1)
                        If SHour * Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString) <> 0 Then
                            DG(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(r).Item("Salary").ToString) / (SHour * Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString)), Users_Digits)
                        Else
                            ' When the days or the hours per day come out as 0, a fixed divisor of
                            ' 208 is used.
                            DG(3, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(r).Item("Salary").ToString) / 208, Users_Digits)
                        End If
                        ' Later weekly rows read SHour and CardG_Date1 as set before the loop.
                        SHour = Val(DaysWork.Text) : CardG_Date1 = SDate.Value
                    End If
                    If OptionsE.Check4.Checked Then
                        ' STimes is in minutes, so dividing by 60 gives hours before SThour is
                        ' added. Example: 600 minutes plus 2 hours gives 12.
                        DG(4, i).Value = Math.Round((Val(DS.Tables("Emp_A").Rows(r).Item("STimes").ToString) / 60) + SThour, 2) ' Mins
                        ' Column 5 starts as the Times1 and Times2 minutes converted to hours and
                        ' priced at the column 3 rate.
                        DG(5, i).Value = Math.Round((((Val(DS.Tables("Emp_A").Rows(r).Item("STimes1").ToString) + Val(DS.Tables("Emp_A").Rows(r).Item("STimes2").ToString)) / 60)) * Val(DG(3, i).Value), Users_Digits)
                    Else
                        ' The range counts both ends, so 1st to 10th is 10 days, before the
                        ' weekend days are taken off.
                        Dim SDays As Long = DateDiff(DateInterval.Day, OptionsE.FDate.Value, OptionsE.TDate.Value) + 1
                        SDays -= Sum_WeekEnd_In_Month(DS.Tables("Emp_A").Rows(r).Item("Text01").ToString, DS.Tables("Emp_A").Rows(r).Item("Text02").ToString, DS.Tables("Emp_A").Rows(r).Item("Text03").ToString, DS.Tables("Emp_A").Rows(r).Item("Text04").ToString, DS.Tables("Emp_A").Rows(r).Item("Text05").ToString, DS.Tables("Emp_A").Rows(r).Item("Text06").ToString, DS.Tables("Emp_A").Rows(r).Item("Text07").ToString, OptionsE.FDate.Value, OptionsE.TDate.Value)
                        If Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString) <> 0 Then
                            ' Example: 8 working days at Phone2 7 gives 56 hours; with Phone2 at
                            ' 0, 8 hours a day are used.
                            DG(4, i).Value = Math.Round(SDays * Val(DS.Tables("Emp_A").Rows(r).Item("Phone2").ToString), Users_Digits)
                        Else
                            DG(4, i).Value = Math.Round(SDays * 8, Users_Digits)
                        End If
                    End If
                    ' An empty Text09 adds Text08 as a flat amount. Otherwise Text08 is priced per
                    ' hour, so 5 over 160 hours adds 800.
                    If DS.Tables("Emp_A").Rows(r).Item("Text09").ToString = "" Then
                        DG(5, i).Value = Math.Round(Val(DG(5, i).Value) + Val(DS.Tables("Emp_A").Rows(r).Item("Text08").ToString), Users_Digits)
                    Else
                        DG(5, i).Value = Math.Round(Val(DG(5, i).Value) + (Val(DS.Tables("Emp_A").Rows(r).Item("Text08").ToString) * Val(DG(4, i).Value)), Users_Digits)
                    End If
                    ' Line total is rate times hours plus extras. Example: 25 × 160 + 800 = 4800.
                    DG(6, i).Value = Math.Round((Val(DG(3, i).Value) * Val(DG(4, i).Value)) + Val(DG(5, i).Value), Users_Digits)
                    ' Columns 7 and 8 are filled only when an ACC_Y row matches this employee's
                    ' Money value.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("Emp_A").Rows(r).Item("Money").ToString & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        DG(7, i).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        DG(8, i).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    End If
                    DG(10, i).Value = DS.Tables("Emp_A").Rows(r).Item("RMoney").ToString
                    ' DoEvents keeps the form painting while long lists load. The form is
                    ' disabled while loading, so clicks and keys are not handled here.
                    DS.Tables("ACC_Y").Clear() : Application.DoEvents()
                Next
                Me.Enabled = True
                ' DS is emptied once the loop ends, so later reads start from fresh tables.
                DS.Clear()
                ' Fifty blank rows are added below the data before SumNumbers runs.
                DG.RowCount += 50
                SumNumbers()
            End If
        End If
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' Emp_B and Emp_C rows for the current UUID are put into DS together, then handed to
        ' Print_Crystal with the fixed value 394.
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & UUID & "'", "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & UUID & "'", "Emp_C", DS)
        ClassReportE.Print_Crystal(DS, 394, True)
        DS.Clear()
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim F1 As New FrmQNE1
        ' T_UUID and the cleared GSearch(8) are set before FrmQNE1 is created.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        ' When Users_Check(10) is set, FrmQNE1 opens without blocking this form; otherwise it
        ' opens modally.
        If Users_Check(10) Then
            F1.Show(Me)
        Else
            F1.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Documents can be opened only for a record that has a NumRec.
        If NumRec = 0 Then Exit Sub
        Dim F1 As New FrmDocE
        ' The sum text with the user's currency is passed to History_Check with 158 before the
        ' document form opens.
        History_Check(158, ACC_D_NumRec, ACC_D_NoInvE, SSum.Text + " " + Users_LMoney)
        tNoInv = ACC_D_NoInv
        tTPay = ACC_D_NumRec
        T_UUID = UUID
        F1.ShowDialog(Me)
    End Sub

    Private Sub Sub_Exit()
        ' The save prompt appears only when saving is possible and Users_Check(3) is set;
        ' otherwise the form closes directly.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + vbOKCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If Answer = vbCancel Then Exit Sub
            ' Ok is reset first, so the form closes only if Ok is still True after the optional
            ' save.
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Cursor = Cursors.Default
            ' SExit records that the prompt has already run, so FormClosing does not ask again.
            SExit = Ok : If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Clearing SExit makes Sub_Exit decide again whether the form may close.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then     'Search
            Dim C As Integer = DG.CurrentCell.ColumnIndex + 1, Co As Integer = DG.CurrentRow.Index
            For r As Integer = Co To DG.RowCount - 1 Step +1
                For C = C To DG.ColumnCount - 1 Step +1
                    If DG.Columns(C).Visible = False Then Continue For
                    Ok = InStr(DG.Rows(r).Cells(C).FormattedValue, SFind) <> 0
                    If Ok Then DG.CurrentCell = DG.Rows(r).Cells(C) : DG.Rows(r).Cells(C).Selected = True : DG.Focus() : Exit Sub
                Next
                ' After the first row, each row is read from column 0.
                C = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The shared fields tCode, tCodeR, tNoInv, tName and tTPay carry the year, week, month,
        ' day and table type into this form.
        SYear.Text = Val(tCode)
        SWeek = Val(tCodeR)
        SFind = ""
        SMonth = Val(tNoInv)
        SDay = Val(tName)
        TableType = Val(tTPay)
        Read_PartName(NoInv, "Emp_B", "NoInv")
        Auto_Size()
        If SYear.Text = "0" Then SYear.Text = Now.Date.Year
        ' A missing day, week or month is defaulted only for the period that TableType uses: 0 for
        ' day, 1 for week, 2 for month.
        If (SMonth = 0 And TableType = 2) Or (SWeek = 0 And TableType = 1) Or (SDay = 0 And TableType = 0) Then
            If TableType = 0 Then
                SDay = Now.Date.DayOfYear
            ElseIf TableType = 1 Then
                ' The week counts started weeks since 1 January of SYear. Example: day 10 gives 9
                ' days, and 9 Mod 7 = 2, so 9 \ 7 + 1 = 2. Day 8 gives 7 days and remainder 0, so
                ' week 1.
                SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) Mod 7
                If SWeek > 0 Then
                    SWeek = ((Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7) + 1
                Else
                    SWeek = ((Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7)
                End If
            ElseIf TableType = 2 Then
                SMonth = Now.Date.Month
            End If
        End If
        '******************************************
        UUID = T_UUID
        Fill_Card()
        FillDataSetAndView()
        Me.ShowPosition()
        ' Handlers are attached after Fill_Card and FillDataSetAndView, so loading the record does
        ' not fire SomethingChanged.
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf (C) Is TextBox Then
                AddHandler C.KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf (C) Is ComboBox Then
                AddHandler C.KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(C, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf (C) Is CheckBox Then
                AddHandler CType(C, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf (C) Is DateTimePicker Then
                AddHandler CType(C, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Only controls whose AccessibleName is "K" get Field_KeyDown.
            If C.AccessibleName = "K" Then AddHandler C.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        ' Closing is cancelled unless Sub_Exit allowed it or it was already allowed before.
        e.Cancel = Not SExit
        ' Check_For_Edit runs only when the form is really closing.
        If SExit = True Then Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Tag, 14, True, NoInv.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change after IsChanged was cleared calls Majed.
        If IsChanged Then Exit Sub
        IsChanged = True
        Majed()
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving stays possible only when Check_For_Quarter rejects nothing for the date and
        ' NewEdit is set. This handler sets IsChanged without calling Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub

    Private Sub Code1_TextChanged(sender As Object, e As EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        If Code1.Text <> "" Then
            If DatabaseType = 1 Then
                ' Quotes in the code are doubled before it goes into the query, and the NoName
                ' test uses a bare False or a quoted 'False' depending on DatabaseType.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' With no match, Name1 and NumCode1 are cleared, so a stale account is never left
            ' showing.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name1.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode1 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name1.Text = ""
                NumCode1 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name1.Text = ""
            NumCode1 = ""
        End If
    End Sub

    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = 1 Then
                ' Same lookup as for Code1, but it fills Name2 and NumCode2.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name2.Text = ""
                NumCode2 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = ""
        End If
    End Sub

    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus on like Tab.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then
            ' F4 opens FrmALE01 with the current code and name placed in tCode and tName, only
            ' when Users_CheckL(1) is set and OpenHistory is False.
            Dim F1 As New FrmALE01 : tCode = Code1.Text : tName = Name1.Text
            i = F1.ShowDialog(Me)
            ' A result of 1 (OK) or 6 (Yes) copies column 1 of the picked row into Code1, which
            ' then runs its own lookup.
            If i = 1 Or i = 6 Then Code1.Text = F1.DG(1, F1.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then
            Dim F1 As New FrmALE01 : tCode = Code2.Text : tName = Name2.Text
            i = F1.ShowDialog(Me)
            ' Same as for Code1: setting Code2 here starts the Code2 lookup.
            If i = 1 Or i = 6 Then Code2.Text = F1.DG(1, F1.DG.CurrentRow.Index).Value
        End If
    End Sub

End Class
