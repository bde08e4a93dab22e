''' <summary>
''' Lists attendance records from the Emp_A table in a grid, filtered by date range, code, customer,
''' shift, user and a three-way option, and shows totals under the grid. Flex_Ref is the single
''' refresh path: Reading_Record builds the WHERE clause into SWhere, the grid is rebound to DT, and
''' the count and time totals are re-queried with that same SWhere plus the extra filter TSFilter.
''' Delete, report and total code reuse SWhere as left by the last refresh. Is_SP stays False during
''' Load so that filling the filter controls does not start a refresh. P11 imports clock times from
''' a spreadsheet, computing worked, overtime and shortfall minutes per row before writing Emp_A
''' records.
''' </summary>
Public Class FrmEAE3
    Dim DS As New DataSet, DT As New DataTable, DT1 As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These ListBoxes act as in-memory parallel lists: entry i in each list describes grid column
    ''' i, and entry 0 always describes the hidden UUID column.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere keeps the WHERE clause from the last refresh; TSFilter holds extra conditions from
    ''' the filter dialog and is appended right after SWhere, so it must read as a continuation of
    ''' that clause.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Sets every caption from the loaded text tables. Some buttons take their tooltip from the
    ''' following LCommand entry instead of repeating the caption.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TEmployees03(15) & " ..."
        Label3.Text = TEmployees03(16) & " : "
        Label4.Text = TEmployees03(17) & " : "
        Label1.Text = TEmployees03(1) & " : "
        Label2.Text = TEmployees03(2) & " : "
        Label12.Text = TEmployees03(3) & " : "
        Label7.Text = TEmployees03(18) & " : "
        Option1.Text = DailyWorking2(0)
        Option2.Text = DailyWorking2(1)
        Option3.Text = DailyWorking2(2)

        TQty.ToolTipText = TEmployees03(19)
        Maden.ToolTipText = TEmployees03(20)
        Daen.ToolTipText = TEmployees03(21)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17)
        P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(48)
        P11.ToolTipText = LCommand(49)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1 from the filter controls. With an empty text box, a pattern
    ''' such as Like '%%' matches every non-null value. Single quotes are doubled before each value
    ''' is spliced in.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' DatabaseType 1 uses the #...# date literal form; other types get quoted dates here and
        ' are passed through Replace_Sql at the end.
        If DatabaseType = 1 Then
            S1 = " Where [Date] Between #" & Format$(FDate.Value, R_Date) & "# And #" & Format$(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] Between '" & Format$(FDate.Value, R_Date) & "' And '" & Format$(TDate.Value, R_Date) & "'"
        End If

        S1 = S1 & " And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [Shift] Like '%" & Shift.Text.Replace("'", "''") & "%'"
        If UserName.Text <> "" Then S1 = S1 & " And [UserName] = '" & UserName.Text.Replace("'", "''") & "'"
        ' When Filter_Parts(9) is empty and Users_EmpChk(28) is False, only rows of the current
        ' user or rows with a blank UserName are shown. When Filter_Parts(9) has text, it is
        ' appended instead, and only while Users_EmpChk(28) is False.
        If Filter_Parts(9) = "" And Users_EmpChk(28) = False Then
            S1 = S1 & " And ([UserName] = '" & Replace(Users_PartName, "'", "''") & "' Or [UserName] = '')"
        Else
            If Users_EmpChk(28) = False Then S1 = S1 & Filter_Parts(9)
        End If
        ' If none of the three options is checked, no NCustomer condition is added and all three
        ' values are listed.
        If Option1.Checked = True Then S1 = S1 & " And [NCustomer] = 0"
        If Option2.Checked = True Then S1 = S1 & " And [NCustomer] = 1"
        If Option3.Checked = True Then S1 = S1 & " And [NCustomer] = 2"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists: slot 0 is UUID with width 0, so the key column stays hidden, and
    ''' Read_Records then appends the configured columns for record set 143.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 143)
    End Sub

    ''' <summary>
    ''' Loads texts before captions, and captions before column lists, then sizes the form to fill
    ''' the main window's toolbar width with a 20-pixel margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Read_TEmployees(3)
        C_Labels()
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Splits the SubTotal width into thirds, one for each total label.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Add and import depend only on user rights. Delete, edit, print, export and report also need
    ''' at least one grid row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_EmpChk(23)
        P11.Enabled = Users_EmpChk(26)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(24)
            P04.Enabled = Users_EmpChk(22)
            P06.Enabled = Users_EmpChk(25)
            P09.Enabled = Users_EmpChk(25)
            P10.Enabled = Users_EmpChk(25)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' Runs after the row check, so P08's state always comes from Users_CheckL(0), even when
        ' the grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing is allowed.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' The refresh is skipped while Is_SP is False, which is the case during Load. The grid is
    ''' unbound first so the DataTable can be refilled without the grid reacting to each change.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Emp_A" & SWhere & TSFilter & " Order By [Date], [CCode]", DT)
        ' Stores a matching UUID-only query, with the same filter and order, in a shared slot so
        ' other code can walk the same record set.
        GSearch(23) = "SELECT [UUID] FROM [Emp_A]" & SWhere & TSFilter & " Order By [Date], [CCode]"
        If DatabaseType <> 1 Then GSearch(23) = Replace_Sql(GSearch(23))
        DG.DataSource = DT
        S_Enabled()
        ' The column lists from Get_Fields set the captions, widths and order of the grid that was
        ' just bound.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' Each group row is one distinct CCode, so the row count is the number of different
            ' codes in the filtered set.
            Read_To_DataSet("Select [CCode] From [Emp_A]" & SWhere & TSFilter & " Group By [CCode]", "Emp_A", DS)
            TQty.Text = TEmployees03(19) & " : " & DS.Tables("Emp_A").Rows.Count
            ' Only NCustomer = 0 rows are summed, even when another option is selected. In that
            ' case the clause has two different NCustomer values, so the sum comes back empty and
            ' the labels show 0.
            Read_To_DataSet("Select Sum([Times]) AS STimes From [Emp_A]" & SWhere & TSFilter & " And [NCustomer] = 0", "Emp_A", DS)
            If DS.Tables("Emp_A").Rows.Count > 0 Then
                Daen.Text = DS.Tables("Emp_A").Rows(0).Item("STimes").ToString
                ' Maden shows the raw total in minutes; Daen then reformats that same figure as
                ' hours and minutes.
                Maden.Text = TEmployees03(20) & " : " & Val(Daen.Text)
                ' Converts minutes to an h.mm figure: whole hours plus the leftover fraction times
                ' 0.6. For example, 135 gives 135\60 = 2 and 2.25 - 2 = 0.25, so 0.25 * 0.6 = 0.15
                ' and the label shows 2.15, meaning 2 hours 15 minutes.
                Daen.Text = TEmployees03(21) & " : " & Format$(Math.Round((CLng(Val(Daen.Text)) \ 60) + (((Val(Daen.Text) / 60) - Fix(Val(Daen.Text) / 60)) * 0.6), 2), "0.00")
            Else
                Maden.Text = TEmployees03(20) & " : 0"
                Daen.Text = TEmployees03(21) & " : 0"
            End If
            ' Empties the shared DataSet so these result rows are not left behind for the next
            ' read into it.
            DS.Clear()
        Else
            TQty.Text = TEmployees03(19) & " : 0"
            Maden.Text = TEmployees03(20) & " : 0"
            Daen.Text = TEmployees03(21) & " : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object,
                                  ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Handled on every cell paint, so the grid always shows alternating pink and white rows.
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Dates and lists are filled while Is_SP is False, so the Shift selection
    ''' change raised by filling does not query. Inserting a blank shift at index 0 gives an "any
    ''' shift" choice, because an empty Like pattern matches everything.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Get_Dates(FDate.Value, TDate.Value, "Emp_A", 1)
        Read_Text(Shift, "Emp_S", "Shift")
        Read_PartName(UserName, "Emp_A", "UserName")
        Shift.Items.Insert(0, "")
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                            Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The filter dialog reads T_NumRec to know which record set it serves; PassGo and SFilter are
    ''' its shared results.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 143
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected grid rows one by one. Nothing is done while Check_Sync reports true,
    ''' and a confirmation is asked only when Users_Check(1) is set.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each DgvRow As DataGridViewRow In DG.SelectedRows
                ' Column 13 is checked against the user's part name; a row that fails is reported
                ' and kept while the other rows go on.
                If Check_For_PartName(DG.Item(13, DgvRow.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                    Continue For
                End If
                ' Column 0 is the hidden UUID that identifies the record. Columns 1, 12 and 2 are
                ' passed to the history and delete helpers.
                Last_UUID_History = DG.Item(0, DgvRow.Index).Value
                History_Check(154, DG.Item(1, DgvRow.Index).Value, DG.Item(12, DgvRow.Index).Value, _
                              DG.Item(2, DgvRow.Index).Value)
                DataDelete("Emp_A", " Where [UUID] = '" & Last_UUID_History & "'", _
                           DG.Item(1, DgvRow.Index).Value, DG.Item(12, DgvRow.Index).Value, 0, False)
                ' The row is removed from the grid rather than the grid being re-queried, so
                ' DG.RowCount and the selection stay in step with what was deleted.
                DG.Rows.RemoveAt(DgvRow.Index)
                Application.DoEvents()
                Close_History()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Totals are recomputed with the stored SWhere and TSFilter, not the current control
            ' values, matching the set that was listed before the delete.
            If DG.RowCount > 0 Then
                Read_To_DataSet("Select [CCode] From [Emp_A]" & SWhere & TSFilter & " Group By [CCode]", "Emp_A", DS)
                TQty.Text = TEmployees03(19) & " : " & DS.Tables("Emp_A").Rows.Count
                Read_To_DataSet("Select Sum([Times]) AS STimes From [Emp_A]" & SWhere & TSFilter & " And [NCustomer] = 0", "Emp_A", _
                                DS)
                If DS.Tables("Emp_A").Rows.Count > 0 Then
                    Daen.Text = DS.Tables("Emp_A").Rows(0).Item("STimes").ToString
                    Maden.Text = TEmployees03(20) & " : " & Val(Daen.Text)
                    Daen.Text = TEmployees03(21) & " : " & Format$(Math.Round((CLng(Val(Daen.Text)) \ 60) + (((Val(Daen.Text) / 60) - Fix(Val(Daen.Text) / 60)) * 0.6), 2), "0.00")
                Else
                    Maden.Text = TEmployees03(20) & " : 0"
                    Daen.Text = TEmployees03(21) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TEmployees03(19) & " : 0"
                Maden.Text = TEmployees03(20) & " : 0"
                Daen.Text = TEmployees03(21) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected record in the editor; a double click on the grid comes here too. The
    ''' record key, the current shift text and the edit flag are passed through shared variables.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                       Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FS As New FrmENE3

        DG.Focus()
        ' The editor receives whether P04 is enabled as its edit flag, so a user without edit
        ' rights who double-clicks still opens the record with this flag False.
        New_Edit(24) = P04.Enabled
        Is_Save(24) = False
        tNoInv = Shift.Text
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' In the single-line If, the Dispose belongs to the Else branch, so only the modal form is
        ' disposed here. When the form is shown modelessly, Show returns at once and Is_Save(24)
        ' is checked before the user can save.
        If Users_Check(10) = True Then FS.Show(Me) Else FS.ShowDialog(Me) : FS.Dispose()
        If Is_Save(24) = True Then Flex_Ref()
    End Sub

    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim FS As New FrmENE3

        ' An empty T_UUID with New_Edit(24) True opens the editor for a new record.
        T_UUID = ""
        Is_Save(24) = False
        New_Edit(24) = True
        tNoInv = Shift.Text
        If Users_Check(10) = True Then FS.Show(Me) Else FS.ShowDialog(Me)
        If Is_Save(24) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class, so they must be set
        ' before Print_DataGridView is called; the footer repeats the three totals.
        Header = "* " & TEmployees03(15) & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Passes mode 0 here, while Load passes 1, then refreshes with the new range.
        Get_Dates(FDate.Value, TDate.Value, "Emp_A", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        ' Both T_NumRec and PassGo work as they do for the filter dialog. After the column setup
        ' changes, the column lists are reloaded before the grid is rebuilt.
        T_NumRec = 143
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        ' The report uses all columns under the stored SWhere and TSFilter, so it reflects the
        ' last refresh, not unapplied edits in the filter boxes.
        Read_To_DataSet("SELECT * FROM [Emp_A]" & SWhere & TSFilter & " Order By [Date], [CCode]", "Emp_A", DS)
        ClassReportE.Print_Crystal(DS, 393, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Imports clock times. With the "Excel File" setting, rows come from FrmExcelE's grid and are
    ''' processed here; otherwise FrmEIE3 does the import and this form only refreshes when it
    ''' returns OK.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_DailyFile = "Excel File" Then
            Dim FS As New FrmExcelE

            If FS.ShowDialog(Me) = DialogResult.Yes Then
                Dim TimeG1, TimeG2 As DateTime, SShift As Integer, SHour As String = "", CardG_MaxW As String = ""
                Dim Rate2 As Double = 1, Rate22 As Double = 1, Rate3 As Double = 1

                Me.Cursor = Cursors.WaitCursor
                Open_Net()
                Last_UUID_History = ""
                History_Check(152, "", "", "*")
                For I As Integer = 0 To FS.DG.RowCount - 1
                    CardG_Code = ""
                    CardG_Color = "" : CardG_Mensure = ""
                    Err.Clear()
                    ' The Users_Emp* settings are 1-based column numbers, hence the -1 for the
                    ' grid's 0-based index.
                    CardG_Code = FS.DG.Item(Users_EmpCode1 - 1, I).Value.ToString
                    CardG_Date1 = CDate(FS.DG.Item(Users_EmpDate1 - 1, I).Value.ToString).Date
                    ' When the in and out columns differ, each row is a complete record. When they
                    ' are the same, each row is a single punch formatted as HH:mm, and
                    ' CardG_Mensure stays empty so the pairing branch below handles it.
                    If Users_EmpHou3 <> Users_EmpHou1 Then
                        CardG_Color = FS.DG.Item(Users_EmpHou1 - 1, I).Value.ToString
                        CardG_Mensure = FS.DG.Item(Users_EmpHou3 - 1, I).Value.ToString
                    Else
                        CardG_Mensure = ""
                        CardG_Color = Format(CDate(FS.DG.Item(Users_EmpHou1 - 1, I).Value.ToString).Hour, "00") & ":" & _
                                      Format(CDate(FS.DG.Item(Users_EmpHou1 - 1, I).Value.ToString).Minute, "00")
                    End If
                    ' A row whose code, date or time cell cannot be read is passed over.
                    If Err.Number <> 0 Then DS.Clear() : Continue For
                    ' Only codes with an Allow = 1 row in ACC_B are imported; other rows are
                    ' passed over silently.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CardG_Code.Replace("'", "''") & "' And [Allow] = 1", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        tNumInv = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        CardG_Name = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & CardG_Code.Replace("'", "''") & "'", "Employee", DS)
                        ' Phone3 gives the rate used when the employee has no shift for that day;
                        ' Val turns non-numeric text into 0.
                        Rate3 = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString)
                        ' Picks the day's shift name from Text01 to Text07, running Saturday to
                        ' Friday.
                        If CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                            CardG_MaxW = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                            CardG_MaxW = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                            CardG_MaxW = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                            CardG_MaxW = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                            CardG_MaxW = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                            CardG_MaxW = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                            CardG_MaxW = DS.Tables("Employee").Rows(0).Item("Text07").ToString
                        End If
                        ' After this call, SShift is compared with worked minutes as the shift
                        ' length, Rate2 scales minutes over the shift, and Rate22 scales minutes
                        ' short of it.
                        Read_Shift(CardG_MaxW, SShift, Rate2, Rate22)
                        If CardG_Mensure <> "" Then
                            Err.Clear()
                            TimeG1 = CDate(CardG_Date1 & " " & CardG_Color) : TimeG2 = CDate(CardG_Date1 & " " & CardG_Mensure)
                            If Err.Number <> 0 Then DS.Clear() : Continue For
                            ' An end time earlier than the start is taken as crossing midnight.
                            ' For example, 22:00 to 06:00 gives 360 + 1440 - 1320 = 480 minutes.
                            If (TimeG2.Hour * 60 + TimeG2.Minute) < (TimeG1.Hour * 60 + TimeG1.Minute) Then
                                CardG_SolM = (TimeG2.Hour * 60 + TimeG2.Minute) + (24 * 60) - _
                                             (TimeG1.Hour * 60 + TimeG1.Minute) - (2 * 0)
                            Else
                                CardG_SolM = (TimeG2.Hour * 60 + TimeG2.Minute) - _
                                             (TimeG1.Hour * 60 + TimeG1.Minute) - (2 * 0)
                            End If
                            ' With no shift for the day, CardG_Maden is the extra beyond 1:1 at
                            ' Rate3, so Rate3 = 1 gives 0. With a shift of 480, 540 worked minutes
                            ' at Rate2 = 1.5 give 60 * 1.5 - 60 = 30. With 420 worked at Rate22 =
                            ' 2, CardG_Daen = 60 * 2 - 60 = 60.
                            If CardG_MaxW = "" Then
                                CardG_Maden = Math.Round(CardG_SolM * Rate3 - CardG_SolM, 0)
                                CardG_Daen = 0
                            Else
                                If CardG_SolM > SShift Then
                                    CardG_Maden = Math.Round(((CardG_SolM - SShift) * Rate2) - (CardG_SolM - SShift), 0)
                                    CardG_Daen = 0
                                Else
                                    CardG_Daen = Math.Round(((SShift - CardG_SolM) * Rate22) - (SShift - CardG_SolM), 0)
                                    CardG_Maden = 0
                                End If
                            End If
                            ' Same minutes-to-h.mm conversion as the totals, applied to worked,
                            ' overtime and shortfall minutes.
                            CardG_Money = Format$(Math.Round((CLng(CardG_SolM) \ 60) + (((CardG_SolM / 60) - Fix(CardG_SolM / 60)) * 0.6), 2), "0.00")
                            CardG_Note = Format$(Math.Round((CLng(CardG_Maden) \ 60) + (((CardG_Maden / 60) - Fix(CardG_Maden / 60)) * 0.6), 2), "0.00")
                            CardG_RMoney = Format$(Math.Round((CLng(CardG_Daen) \ 60) + (((CardG_Daen / 60) - Fix(CardG_Daen / 60)) * 0.6), 2), "0.00")

                            ' Creates a blank Emp_A row first; Add_Empty_Rec is given T_UUID,
                            ' which the WHERE clause below then uses to fill in that new row.
                            T_UUID = "" : T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, CardG_Code, Format$(CardG_Date1, S_Date), T_UUID)
                            DataUpDate("Emp_A", "[Hour1] = '" & CardG_Color.Replace("'", "''") & "', [Hour2] = '" & CardG_Mensure.Replace("'", "''") & "', " & _
                                                "[Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', " & _
                                                "[Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', " & _
                                                "[Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "', " & _
                                                "[Shift] = '" & CardG_MaxW.Trim.Replace("'", "''") & "', " & _
                                                "[CCode] = '" & CardG_Code.Replace("'", "''") & "', [Customer] = '" & CardG_Name.Replace("'", "''") & "', " & _
                                                "[Date] = '" & Format$(CardG_Date1, S_Date) & "', " & _
                                                "[UserName] = '" & Replace(Users_PartName, "'", "''") & "', " & _
                                                "[LastDate] = '" & Format$(Now.Date, S_Date) & "'", _
                                        " Where [UUID] = '" & T_UUID & "'", CardG_Code, _
                                        Format$(CardG_Date1, R_Date), 0, False)
                        Else
                            ' Single-punch pairing: first look for an open record of this code and
                            ' date, meaning one with an empty Hour2 and a different Hour1. The
                            ' punch closes that record as its end time.
                            SHour = CardG_Color
                            If DatabaseType = 1 Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code.Replace("'", "''") & _
                                                "' And [Date] = #" & Format$(CardG_Date1, R_Date) & "# And [Hour2] = '' And [Hour1] <> '" & SHour.Replace("'", "''") & "'", _
                                                "Emp_A", DS)
                            Else
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code.Replace("'", "''") & _
                                                "' And [Date] = '" & Format$(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & SHour.Replace("'", "''") & "'", _
                                                "Emp_A", DS)
                            End If
                            If DS.Tables("Emp_A").Rows.Count > 0 Then
                                TimeG2 = CDate(CardG_Date1 & " " & SHour)
                                T_UUID = DS.Tables("Emp_A").Rows(0).Item("UUID").ToString
                                ' The open record's Hour1 becomes the start time, so the worked
                                ' minutes run from the earlier punch to this one, using the same
                                ' midnight rule.
                                TimeG1 = CDate(CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString)
                                If (TimeG2.Hour * 60 + TimeG2.Minute) < _
                                   (TimeG1.Hour * 60 + TimeG1.Minute) Then
                                    CardG_SolM = (TimeG2.Hour * 60 + TimeG2.Minute) + (24 * 60) - _
                                                 (TimeG1.Hour * 60 + TimeG1.Minute) - (2 * 0)
                                Else
                                    CardG_SolM = (TimeG2.Hour * 60 + TimeG2.Minute) - _
                                                 (TimeG1.Hour * 60 + TimeG1.Minute) - (2 * 0)
                                End If
                                If CardG_MaxW = "" Then
                                    CardG_Maden = Math.Round(CardG_SolM * Rate3 - CardG_SolM, 0)
                                    CardG_Daen = 0
                                Else
                                    If CardG_SolM > SShift Then
                                        CardG_Maden = Math.Round(((CardG_SolM - SShift) * Rate2) - (CardG_SolM - SShift), 0)
                                        CardG_Daen = 0
                                    Else
                                        CardG_Daen = Math.Round(((SShift - CardG_SolM) * Rate22) - (SShift - CardG_SolM), 0)
                                        CardG_Maden = 0
                                    End If
                                End If
                                CardG_Money = Format$(Math.Round((CLng(CardG_SolM) \ 60) + (((CardG_SolM / 60) - Fix(CardG_SolM / 60)) * 0.6), 2), "0.00")
                                CardG_Note = Format$(Math.Round((CLng(CardG_Maden) \ 60) + (((CardG_Maden / 60) - Fix(CardG_Maden / 60)) * 0.6), 2), "0.00")
                                CardG_RMoney = Format$(Math.Round((CLng(CardG_Daen) \ 60) + (((CardG_Daen / 60) - Fix(CardG_Daen / 60)) * 0.6), 2), "0.00")

                                DataUpDate("Emp_A", "[Hour2] = '" & SHour.Replace("'", "''") & "', " & _
                                                    "[Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', " & _
                                                    "[Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', " & _
                                                    "[Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "'", _
                                            " Where [UUID] = '" & T_UUID & "'", CardG_Code, _
                                            Format$(CardG_Date1, R_Date), 0, False)
                            Else
                                ' No open record was found. A new record starting at this punch is
                                ' added only if no record of that day already holds this time as
                                ' Hour1 or Hour2, so an identical punch read twice adds nothing.
                                If DatabaseType = 1 Then
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code.Replace("'", "''") & _
                                                    "' And [Date] = #" & Format$(CardG_Date1, R_Date) & "# And ([Hour1] = '" & SHour.Replace("'", "''") & "' Or [Hour2] = '" & SHour.Replace("'", "''") & "')", _
                                                    "Emp_A", DS)
                                Else
                                    Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code.Replace("'", "''") & _
                                                    "' And [Date] = '" & Format$(CardG_Date1, R_Date) & "' And ([Hour1] = '" & SHour.Replace("'", "''") & "' Or [Hour2] = '" & SHour.Replace("'", "''") & "')", _
                                                    "Emp_A", DS)
                                End If
                                If DS.Tables("Emp_A").Rows.Count = 0 Then
                                    T_UUID = "" : T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, CardG_Code, Format$(CardG_Date1, S_Date), T_UUID)
                                    DataUpDate("Emp_A", "[Hour1] = '" & SHour.Replace("'", "''") & "', " & _
                                                        "[Shift] = '" & CardG_MaxW.Trim.Replace("'", "''") & "', " & _
                                                        "[CCode] = '" & CardG_Code.Replace("'", "''") & "', [Customer] = '" & CardG_Name.Replace("'", "''") & "', " & _
                                                        "[Date] = '" & Format$(CardG_Date1, S_Date) & "', " & _
                                                        "[UserName] = '" & Replace(Users_PartName, "'", "''") & "', " & _
                                                        "[LastDate] = '" & Format$(Now.Date, S_Date) & "'", _
                                            " Where [UUID] = '" & T_UUID & "'", CardG_Code, _
                                            Format$(CardG_Date1, R_Date), 0, False)
                                End If
                            End If
                        End If
                    End If
                    ' Clearing the shared DataSet each pass keeps one employee's rows from being
                    ' read as the next one's.
                    DS.Clear()
                    Application.DoEvents()
                Next
                Close_Net()
                Me.Cursor = Cursors.Default
                MessageBox.Show(LMessage(32), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Resets the date range and refreshes, so the imported records are listed.
                Get_Dates(FDate.Value, TDate.Value, "Emp_A", 0)
                Flex_Ref()
            End If
        Else
            Dim FS As New FrmEIE3

            If FS.ShowDialog(Me) = DialogResult.OK Then
                Get_Dates(FDate.Value, TDate.Value, "Emp_A", 0)
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                    Handles CCode.KeyDown, Customer.KeyDown, TDate.KeyDown, FDate.KeyDown, _
                                            UserName.KeyDown
        ' Enter in any of these filter boxes applies the filter at once.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                    Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged
        ' The options refresh even during Load; Flex_Ref itself returns while Is_SP is False.
        Flex_Ref()
    End Sub

    Private Sub Shift_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                     Handles Shift.SelectedIndexChanged
        ' Is_SP keeps the blank-shift insert and list filling during Load from starting a query.
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so CurrentRow is
            ' still the row the user chose when the editor opens.
            e.SuppressKeyPress = True
            Dim FS As New FrmENE3

            New_Edit(24) = P04.Enabled
            Is_Save(24) = False
            tNoInv = Shift.Text
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            ' Unlike P04, the modal form is not disposed here; as there, the Is_Save check only
            ' reflects a save made in the modal case.
            If Users_Check(10) = True Then FS.Show(Me) Else FS.ShowDialog(Me)
            If Is_Save(24) = True Then Flex_Ref()
        End If
    End Sub
End Class
