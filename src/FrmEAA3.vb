''' <summary>
''' Lists rows of the Emp_A table in a grid for a date range and a set of filters, shows a code
''' count and minute totals below it, and lets the user add, edit, delete, print, export and import
''' rows. Every refresh goes through Flex_Ref. It has Reading_Record build the WHERE text into
''' SWhere, appends any extra condition held in TSFilter, loads DT and binds it, then recomputes the
''' totals with the same clauses. Load keeps Is_SP False while it fills the controls, so the change
''' events they raise do not query early, then sets it and refreshes once. The Excel branch of
''' P11_Click turns punch times into minute counts and stores them in Emp_A, pairing single punches
''' into in/out records.
''' </summary>
Public Class FrmEAA3
    ''' <summary>
    ''' Scratch DataSet shared by the count, sum, report and import queries; each use ends with
    ''' DS.Clear() so the next Read_To_DataSet starts from empty tables.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the rows bound to DG; Flex_Ref refills it and FormClosing empties it.
    ''' </summary>
    Dim DT As New DataTable
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Gate for Flex_Ref: while False, refresh calls return at once, which keeps events raised
    ''' during Load from querying before the dates and lists are filled.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Column lists filled by Get_Fields and handed to Flex_Size_Caption; index 0 in each is the
    ''' UUID entry that Get_Fields adds.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text from the filter dialog, appended after SWhere in every query; it is
    ''' empty until P02 sets it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause last built by Reading_Record; P03 and P10 reuse it, so they act on the
    ''' conditions of the last refresh rather than on filter boxes edited since.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list placed after [UUID] in the grid's SELECT; it is also passed to Read_Records in
    ''' Get_Fields.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Fills captions and tooltips from the TEmployees03, DailyWorking1 and LCommand text arrays,
    ''' so those arrays must be loaded before it runs.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TEmployees03(15) + " ..."

        Label3.Text = TEmployees03(16) + " : "
        Label4.Text = TEmployees03(17) + " : "
        Label1.Text = TEmployees03(1) + " : "
        Label2.Text = TEmployees03(2) + " : "
        Label12.Text = TEmployees03(3) + " : "
        Label7.Text = TEmployees03(18) + " : "

        Option1.Text = DailyWorking1(0)
        Option2.Text = DailyWorking1(1)
        Option3.Text = DailyWorking1(2)


        TQty.ToolTipText = TEmployees03(19)
        Maden.ToolTipText = TEmployees03(20)
        Daen.ToolTipText = TEmployees03(21)

        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(48) : P11.ToolTipText = LCommand(49)
    End Sub
    ''' <summary>
    ''' Builds the WHERE text into S1 from the form's filters. Empty text boxes still add a Like
    ''' '%%' clause, which matches any non-null value, so blank filters do not narrow the list.
    ''' Quotes in user text are doubled before they go into the SQL.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 takes date literals between # signs; the other types take them between
        ' single quotes.
        If DatabaseType = 1 Then
            S1 = " Where [Date] Between #" + Format(FDate.Value, R_Date) + "# And #" + Format(TDate.Value, R_Date) + "#"
        Else
            S1 = " Where [Date] Between '" + Format(FDate.Value, R_Date) + "' And '" + Format(TDate.Value, R_Date) + "'"
        End If
        S1 = S1 + " And [CCode] Like '%" + CCode.Text.Replace("'", "''") + "%' And [Customer] Like '%" + Customer.Text.Replace("'", "''") + "%'" +
              " And [Shift] Like '%" + Shift.Text.Replace("'", "''") + "%'"

        ' A chosen user name narrows the list to exact matches only.
        If UserName.Text <> "" Then
            S1 = S1 + " And [UserName] = '" + UserName.Text.Replace("'", "''") + "'"
        End If

        ' Unless Users_EmpChk(28) is set, rows are restricted: with no Filter_Parts(9) text, to
        ' the current user's rows or rows with an empty UserName; otherwise to the Filter_Parts(9)
        ' condition. When Users_EmpChk(28) is set, neither restriction is added.
        If Filter_Parts(9) = "" And Not Users_EmpChk(28) Then
            S1 = S1 + " And ([UserName] = '" + Replace(Users_PartName, "'", "''") + "' Or [UserName] = '')"
        Else
            If Not Users_EmpChk(28) Then S1 = S1 + Filter_Parts(9)
        End If

        ' Each checked option adds its NCustomer value (0, 1 or 2); if none is checked, that
        ' column is not filtered.
        If Option1.Checked = True Then
            S1 = S1 + " And [NCustomer] = 0"
        End If

        If Option2.Checked = True Then
            S1 = S1 + " And [NCustomer] = 1"
        End If

        If Option3.Checked = True Then
            S1 = S1 + " And [NCustomer] = 2"
        End If


        If Not Is_SP Then
            S1 = S1 + " And [Number] = 0"
        End If
        ' Replace_Sql is applied to the finished clause for database types other than 1.
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal; Nothing becomes an
    ''' empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If S Is Nothing Then Return ""
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Seeds each column list with a UUID entry at index 0, width 0 and blank captions, then lets
    ''' Read_Records append the configured columns for 43. This order matches the SELECT in
    ''' Flex_Ref, whose first column is [UUID], which the edit and delete code reads back as column
    ''' 0.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")

        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 43)
    End Sub
    ''' <summary>
    ''' Loads the TEmployees03 texts before C_Labels reads them and fills the column lists. It then
    ''' places the form at 20,20 and makes it 40 pixels narrower than the main toolbar and 40 pixels
    ''' shorter than the main form.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TEmployees(3)
        C_Labels()
        Get_Fields()

        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Splits SubTotal's width evenly among the three total items; for a 900-pixel bar each gets
    ''' 300.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Sets button availability from user rights, and disables the row-dependent buttons when the
    ''' grid is empty. P08 is finally set from Users_CheckL(0) in either case, so the earlier False
    ''' lasts only until that line. Clipboard copy follows P06: when P06 is enabled, copying
    ''' includes headers; otherwise it is off.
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

        P08.Enabled = Users_CheckL(0)
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid and the totals. The data source is detached first so DT is refilled while
    ''' unbound. GSearch(23) receives a query for the UUIDs of the same rows, with the same
    ''' conditions and ordering.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)

        ' The grid's first column is [UUID], which P03, P04 and DG_KeyDown read as column 0.
        Call Read_To_DataTable("SELECT [UUID], " + STable + " FROM Emp_A" + SWhere + TSFilter + " Order By [Date], [CCode]", DT)

        GSearch(23) = "SELECT [UUID] FROM [Emp_A]" + SWhere + TSFilter + " Order By [Date], [CCode]"
        If DatabaseType <> 1 Then GSearch(23) = Replace_Sql(GSearch(23))

        DG.DataSource = DT
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' TQty shows the number of distinct CCode values, taken as the row count of a Group By
            ' query.
            Call Read_To_DataSet("Select [CCode] From [Emp_A]" + SWhere + TSFilter + " Group By [CCode]", "Emp_A", DS)
            TQty.Text = TEmployees03(19) & " : " & DS.Tables("Emp_A").Rows.Count

            ' Only NCustomer = 0 rows are summed. With no matching rows, Sum returns one null row,
            ' whose ToString is empty and whose Val is 0.
            Call Read_To_DataSet("Select Sum([Times]) AS STimes From [Emp_A]" + SWhere + TSFilter + " And [NCustomer] = 0", "Emp_A", DS)
            If DS.Tables("Emp_A").Rows.Count > 0 Then
                ' Daen briefly holds the raw minute sum. Maden shows it as minutes, then Daen is
                ' overwritten with the same figure as hours.minutes. For 135 minutes: 135 \ 60 =
                ' 2, 135 / 60 = 2.25, and the fraction 0.25 times 0.6 = 0.15, so it shows 2.15,
                ' read as 2 h 15 min.
                Daen.Text = DS.Tables("Emp_A").Rows(0).Item("STimes").ToString
                Maden.Text = TEmployees03(20) & " : " & Val(Daen.Text)
                Daen.Text = TEmployees03(21) & " : " & Format(Math.Round(Val(Daen.Text) \ 60 + ((Val(Daen.Text) / 60) - Fix(Val(Daen.Text) / 60)) * 0.6, 2), "0.00")
            Else
                Maden.Text = TEmployees03(20) + " : 0"
                Daen.Text = TEmployees03(21) + " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TEmployees03(19) + " : 0"
            Maden.Text = TEmployees03(20) + " : 0"
            Daen.Text = TEmployees03(21) + " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the row and alternating row colours on every formatting event; the values do not depend
    ''' on the cell being formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 refreshes the list.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Get_Dates, Read_Text and Read_PartName fill the date boxes and the Shift and UserName lists
    ''' before the first refresh.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""

        Call Auto_Size()

        Call Get_Dates(FDate.Value, TDate.Value, "Emp_A", 1)
        Call Read_Text(Shift, "Emp_S", "Shift")
        Call Read_PartName(UserName, "Emp_A", "UserName")

        ' A blank first Shift entry lets the user clear the shift filter, since an empty value
        ' becomes Like '%%'.
        Shift.Items.Insert(0, "")

        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Sets T_NumRec to 43, the same number Get_Fields passes to Read_Records, before opening the
    ''' filter dialog. When PassGo comes back True, SFilter becomes the extra condition for all
    ''' later queries.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 43
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows. The confirmation question is asked only when Users_Check(1) is
    ''' True; otherwise the answer is taken as Yes. A True result from Check_Sync(1) stops the whole
    ''' delete.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(1) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()

            For Each dr As DataGridViewRow In DG.SelectedRows()
                ' Rows whose column 13 fails Check_For_PartName are reported and kept; the others
                ' are deleted.
                If Not Check_For_PartName(DG.Item(13, dr.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If

                ' Column 0 holds the UUID; it is kept in Last_UUID_History and used as the delete
                ' key, with columns 1, 12 and 2 passed along to the history call.
                Last_UUID_History = DG.Item(0, dr.Index).Value
                Call History_Check(154, DG.Item(1, dr.Index).Value, DG.Item(12, dr.Index).Value, DG.Item(2, dr.Index).Value)

                Call DataDelete("Emp_A", " Where [UUID] = '" + Last_UUID_History + "'", DG.Item(1, dr.Index).Value, DG.Item(12, dr.Index).Value, 0, False)
                ' The row is also removed from the grid, so the list matches the table without a
                ' full reload.
                DG.Rows.RemoveAt(dr.Index)
                Application.DoEvents()
                Call Close_History()
            Next
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()

            ' The totals are recomputed from the stored SWhere and TSFilter, the same way Flex_Ref
            ' does it.
            If DG.RowCount > 0 Then
                Call Read_To_DataSet("Select [CCode] From [Emp_A]" + SWhere + TSFilter + " Group By [CCode]", "Emp_A", DS)
                TQty.Text = TEmployees03(19) & " : " & DS.Tables("Emp_A").Rows.Count

                Call Read_To_DataSet("Select Sum([Times]) AS STimes From [Emp_A]" + SWhere + TSFilter + " And [NCustomer] = 0", "Emp_A", DS)
                If DS.Tables("Emp_A").Rows.Count > 0 Then
                    Daen.Text = DS.Tables("Emp_A").Rows(0).Item("STimes").ToString
                    Maden.Text = TEmployees03(20) & " : " & Val(Daen.Text)
                    Daen.Text = TEmployees03(21) & " : " & Format(Math.Round(Val(Daen.Text) \ 60 + ((Val(Daen.Text) / 60) - Fix(Val(Daen.Text) / 60)) * 0.6, 2), "0.00")
                Else
                    Maden.Text = TEmployees03(20) + " : 0"
                    Daen.Text = TEmployees03(21) + " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TEmployees03(19) + " : 0"
                Maden.Text = TEmployees03(20) + " : 0"
                Daen.Text = TEmployees03(21) + " : 0"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Opens the edit form for the current row, from either the button or a grid double-click. The
    ''' inputs travel in shared variables: T_UUID from column 0, tNoInv from the Shift box, and
    ''' New_Edit(24) from whether P04 is enabled. Is_Save(24) is reset first, so a refresh follows
    ''' only when the flag is True after the form is shown.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim IN1 As New FrmENA3

        DG.Focus()
        New_Edit(24) = P04.Enabled
        Is_Save(24) = False

        tNoInv = Shift.Text
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) chooses a modeless window; otherwise the form is shown modally and
        ' disposed after it closes.
        If Users_Check(10) Then
            IN1.Show(Me)
        Else
            IN1.ShowDialog(Me)
            IN1.Dispose()
        End If
        If Is_Save(24) Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Same flow as P04 for a new record: T_UUID is empty and New_Edit(24) is True.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim IN1 As New FrmENA3

        T_UUID = ""
        Is_Save(24) = False
        New_Edit(24) = True
        tNoInv = Shift.Text
        If Users_Check(10) Then
            IN1.Show(Me)
        Else
            IN1.ShowDialog(Me)
        End If
        If Is_Save(24) Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing; the footer repeats the three totals shown under
    ''' the grid.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " + TEmployees03(15) + " *"
        Footer = TQty.Text + "    " + Maden.Text + "    " + Daen.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Calls Get_Dates with last argument 0, as after an import, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Emp_A", 0)
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmFixedA for 43. When PassGo is True, the column lists are reloaded before the
    ''' refresh, so the SELECT and the captions change together.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 43
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands DG to the export form before showing it.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Passes the date range through F_Date and T_Date, then prints every column of the rows
    ''' matching the last refresh's conditions as report 193.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        Call Read_To_DataSet("SELECT * FROM [Emp_A]" + SWhere + TSFilter + " Order By [Date], [CCode]", "Emp_A", DS)
        ClassReportA.Print_Crystal(DS, 193, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Imports punch rows. When Users_DailyFile is "Excel File", rows come from the grid of
    ''' FrmExcelA; otherwise FrmEIA3 handles it and only the refresh happens here. Either way, a
    ''' confirmed import resets the dates and reloads the list.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(1) Then Exit Sub
        If Users_DailyFile = "Excel File" Then
            Dim Form1 As New FrmExcelA
            If Form1.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                Dim LShift, TS1 As String
                Dim TT_Date, NTT_Date As Date
                Dim TS1Cost, TCost, TPhone3 As Double
                Dim TComp_No, TCol, i As Integer

                ' The cost factors start at 1, so unless changed, the extra-time formulas below
                ' give 0, since n * 1 - n = 0.
                LShift = "" : TS1 = "" : TS1Cost = 1 : TCost = 1 : TPhone3 = 1

                Me.Cursor = Cursors.WaitCursor
                Call Open_Net()

                Last_UUID_History = ""
                Call History_Check(152, "", "", "*")

                ' Column settings such as Users_EmpCode1 are 1-based, hence TCol - 1. Under On
                ' Error Resume Next a bad cell does not stop the loop; Err is cleared for each row
                ' and checked after the reads.
                For i = 0 To Form1.DG.RowCount - 1
                    CardG_Code = "" : CardG_Color = "" : CardG_Mensure = ""
                    Err.Clear()
                    TCol = Users_EmpCode1
                    CardG_Code = Form1.DG.Item(TCol - 1, i).Value.ToString
                    TCol = Users_EmpDate1
                    CardG_Date1 = CDate(Form1.DG.Item(TCol - 1, i).Value.ToString).Date

                    ' When the in and out columns differ, each row carries both times as text.
                    ' When they are the same column, each row is a single punch whose time is
                    ' taken as HH:mm from a date value, and CardG_Mensure stays empty.
                    If Users_EmpHou3 <> Users_EmpHou1 Then
                        TCol = Users_EmpHou1
                        CardG_Color = Form1.DG.Item(TCol - 1, i).Value.ToString
                        TCol = Users_EmpHou3
                        CardG_Mensure = Form1.DG.Item(TCol - 1, i).Value.ToString
                    Else
                        TCol = Users_EmpHou1
                        CardG_Mensure = ""
                        CardG_Color = Format(CDate(Form1.DG.Item(TCol - 1, i).Value.ToString).Hour, "00") + ":" + Format(CDate(Form1.DG.Item(TCol - 1, i).Value.ToString).Minute, "00")
                    End If
                    ' A row whose code, date or time cell cannot be read is passed over.
                    If Err.Number <> 0 Then DS.Clear() : Continue For


                    ' Only codes found in ACC_B with Allow = 1 are imported; other rows are
                    ' skipped. Number, Name and Phone3 come from that ACC_B row.
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" + Sql_Text(CardG_Code) + "' And [Allow] = 1", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        tNumInv = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        CardG_Name = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                        Call Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" + Sql_Text(CardG_Code) + "'", "Employee", DS)
                        TPhone3 = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString)

                        ' The shift name for the day comes from the Employee row: Text01 for
                        ' Saturday through Text07 for Friday.
                        If CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                            LShift = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                            LShift = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                            LShift = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                            LShift = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                            LShift = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                            LShift = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                            LShift = DS.Tables("Employee").Rows(0).Item("Text07").ToString
                        End If

                        ' TComp_No, TS1Cost and TCost are read by the arithmetic below after this
                        ' call.
                        Call Read_Shift(LShift, TComp_No, TS1Cost, TCost)

                        ' A row holding both times becomes one complete record.
                        If CardG_Mensure <> "" Then
                            Err.Clear()
                            TT_Date = CardG_Date1 & " " & CardG_Color
                            NTT_Date = CardG_Date1 & " " & CardG_Mensure
                            If Err.Number <> 0 Then DS.Clear() : Continue For
                            ' An out time earlier than the in time is taken as crossing midnight:
                            ' in at 22:30 (1350) and out at 06:15 (375) give 1440 - 1350 + 375 =
                            ' 465 minutes.
                            If (NTT_Date.Hour * 60 + NTT_Date.Minute) < (TT_Date.Hour * 60 + TT_Date.Minute) Then
                                CardG_SolM = (1440 - (TT_Date.Hour * 60 + TT_Date.Minute)) + (NTT_Date.Hour * 60 + NTT_Date.Minute)
                            Else
                                CardG_SolM = (NTT_Date.Hour * 60 + NTT_Date.Minute) - (TT_Date.Hour * 60 + TT_Date.Minute)
                            End If
                            ' With no shift, the extra minutes are the worked minutes times Phone3
                            ' minus the worked minutes, so 480 at 1.5 gives 240. With a shift,
                            ' minutes beyond TComp_No go to CardG_Maden scaled by TS1Cost, and
                            ' minutes short of it go to CardG_Daen scaled by TCost. For example,
                            ' TComp_No 480, 540 worked and TS1Cost 1.5 give (60 * 1.5) - 60 = 30.
                            If LShift = "" Then
                                CardG_Maden = Math.Round((CardG_SolM * TPhone3) - CardG_SolM, 0) : CardG_Daen = 0
                            Else
                                If CardG_SolM > TComp_No Then
                                    CardG_Maden = Math.Round(((CardG_SolM - TComp_No) * TS1Cost) - (CardG_SolM - TComp_No), 0) : CardG_Daen = 0
                                Else
                                    CardG_Daen = Math.Round(((TComp_No - CardG_SolM) * TCost) - (TComp_No - CardG_SolM), 0) : CardG_Maden = 0
                                End If
                            End If
                            ' Each minute count is also stored as hours.minutes text, using the
                            ' same conversion as the totals.
                            CardG_Money = Format(Math.Round(CardG_SolM \ 60 + ((CardG_SolM / 60) - Fix(CardG_SolM / 60)) * 0.6, 2), "0.00")
                            CardG_Note = Format(Math.Round(CardG_Maden \ 60 + ((CardG_Maden / 60) - Fix(CardG_Maden / 60)) * 0.6, 2), "0.00")
                            CardG_RMoney = Format(Math.Round(CardG_Daen \ 60 + ((CardG_Daen / 60) - Fix(CardG_Daen / 60)) * 0.6, 2), "0.00")

                            ' T_UUID is cleared before Add_Empty_Rec, and the DataUpDate that
                            ' follows targets [UUID] = T_UUID, filling every field of that row.
                            T_UUID = "" : T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, CardG_Code, Format(CardG_Date1, S_Date), T_UUID)
                            Call DataUpDate("Emp_A", "[Hour1] = '" & Sql_Text(CardG_Color) & "', [Hour2] = '" & Sql_Text(CardG_Mensure) & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money &
                                            "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note &
                                            "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney &
                                            "', [Shift] = '" & Sql_Text(LShift.Trim) & "', [CCode] = '" & Sql_Text(CardG_Code) &
                                            "', [Customer] = '" & Sql_Text(CardG_Name) &
                                            "', [Date] = '" & Format(CardG_Date1, S_Date) &
                                            "', [UserName] = '" & Replace(Users_PartName, "'", "''") &
                                            "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                            " Where [UUID] = '" + T_UUID + "'", CardG_Code, Format(CardG_Date1, R_Date), 0, False)
                        Else
                            ' A single punch either closes an open record or opens a new one. An
                            ' open record has the same code and date, an empty Hour2 and a
                            ' different Hour1; the first one found gets this time as Hour2, with
                            ' its minutes computed as above.
                            TS1 = CardG_Color
                            If DatabaseType = 1 Then
                                Call Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" + Sql_Text(CardG_Code) + "' And [Date] = #" + Format(CardG_Date1, R_Date) + "# And [Hour2] = '' And [Hour1] <> '" + Sql_Text(TS1) + "'", "Emp_A", DS)
                            Else
                                Call Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" + Sql_Text(CardG_Code) + "' And [Date] = '" + Format(CardG_Date1, R_Date) + "' And [Hour2] = '' And [Hour1] <> '" + Sql_Text(TS1) + "'", "Emp_A", DS)
                            End If
                            If DS.Tables("Emp_A").Rows.Count > 0 Then
                                NTT_Date = CardG_Date1 & " " & TS1
                                T_UUID = DS.Tables("Emp_A").Rows(0).Item("UUID").ToString
                                TT_Date = CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString
                                If (NTT_Date.Hour * 60 + NTT_Date.Minute) < (TT_Date.Hour * 60 + TT_Date.Minute) Then
                                    CardG_SolM = (1440 - (TT_Date.Hour * 60 + TT_Date.Minute)) + (NTT_Date.Hour * 60 + NTT_Date.Minute)
                                Else
                                    CardG_SolM = (NTT_Date.Hour * 60 + NTT_Date.Minute) - (TT_Date.Hour * 60 + TT_Date.Minute)
                                End If

                                If LShift = "" Then
                                    CardG_Maden = Math.Round((CardG_SolM * TPhone3) - CardG_SolM, 0) : CardG_Daen = 0
                                Else
                                    If CardG_SolM > TComp_No Then
                                        CardG_Maden = Math.Round(((CardG_SolM - TComp_No) * TS1Cost) - (CardG_SolM - TComp_No), 0) : CardG_Daen = 0
                                    Else
                                        CardG_Daen = Math.Round(((TComp_No - CardG_SolM) * TCost) - (TComp_No - CardG_SolM), 0) : CardG_Maden = 0
                                    End If
                                End If
                                CardG_Money = Format(Math.Round(CardG_SolM \ 60 + ((CardG_SolM / 60) - Fix(CardG_SolM / 60)) * 0.6, 2), "0.00")
                                CardG_Note = Format(Math.Round(CardG_Maden \ 60 + ((CardG_Maden / 60) - Fix(CardG_Maden / 60)) * 0.6, 2), "0.00")
                                CardG_RMoney = Format(Math.Round(CardG_Daen \ 60 + ((CardG_Daen / 60) - Fix(CardG_Daen / 60)) * 0.6, 2), "0.00")

                                Call DataUpDate("Emp_A", "[Hour2] = '" & Sql_Text(TS1) & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money &
                                                "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note &
                                                "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "'",
                                                " Where [UUID] = '" + T_UUID + "'", CardG_Code, Format(CardG_Date1, R_Date), 0, False)
                            Else
                                ' With no open record, a new one holding only Hour1 is added,
                                ' unless this time is already stored as Hour1 or Hour2 for that
                                ' code and date; a repeated punch is therefore not added twice.
                                If DatabaseType = 1 Then
                                    Call Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" + Sql_Text(CardG_Code) + "' And [Date] = #" + Format(CardG_Date1, R_Date) + "# And ([Hour1] = '" + Sql_Text(TS1) + "' Or [Hour2] = '" + Sql_Text(TS1) + "')" _
                                                         , "Emp_A", DS)
                                Else
                                    Call Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" + Sql_Text(CardG_Code) + "' And [Date] = '" + Format(CardG_Date1, R_Date) + "' And ([Hour1] = '" + Sql_Text(TS1) + "' Or [Hour2] = '" + Sql_Text(TS1) + "')" _
                                                         , "Emp_A", DS)
                                End If

                                If DS.Tables("Emp_A").Rows.Count = 0 Then
                                    T_UUID = "" : T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, CardG_Code, Format(CardG_Date1, S_Date), T_UUID)
                                    Call DataUpDate("Emp_A", "[Hour1] = '" + Sql_Text(TS1) + "', [Shift] = '" + Sql_Text(LShift.Trim) + "', [CCode] = '" + Sql_Text(CardG_Code) +
                                                    "', [Customer] = '" + Sql_Text(CardG_Name) +
                                                    "', [Date] = '" + Format(CardG_Date1, S_Date) +
                                                    "', [UserName] = '" + Replace(Users_PartName, "'", "''") +
                                                    "', [LastDate] = '" + Format(Now.Date, S_Date) + "'",
                                                    " Where [UUID] = '" + T_UUID + "'", CardG_Code, Format(CardG_Date1, R_Date), 0, False)
                                End If
                            End If
                        End If
                    End If
                    ' DS is cleared after every row so the next lookup reads fresh tables.
                    DS.Clear()
                    Application.DoEvents()
                Next

                Call Close_Net()
                Me.Cursor = Cursors.Default
                MessageBox.Show(LMessage(32), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Call Get_Dates(FDate.Value, TDate.Value, "Emp_A", 0)
                Call Flex_Ref()
            End If
        Else
            Dim Form2 As New FrmEIA3
            If Form2.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Call Get_Dates(FDate.Value, TDate.Value, "Emp_A", 0)
                Call Flex_Ref()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Enter in any text filter or date box refreshes the list.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, UserName.KeyDown, FDate.KeyDown, TDate.KeyDown, Customer.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Every option change calls the refresh; Flex_Ref itself ignores the call while Is_SP is
    ''' False.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Is_SP is checked here, as in Flex_Ref, so selections made during Load do nothing.
    ''' </summary>
    Private Sub Shift_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Shift.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid opens the current row the same way as P04; SuppressKeyPress keeps the grid
    ''' from also moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim IN1 As New FrmENA3

            New_Edit(24) = P04.Enabled
            Is_Save(24) = False
            tNoInv = Shift.Text
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                IN1.Show(Me)
            Else
                IN1.ShowDialog(Me)
            End If
            If Is_Save(24) Then Call Flex_Ref()
        End If
    End Sub
End Class
