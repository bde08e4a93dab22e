''' <summary>
''' Lists Emp_B rows in the DG grid, filtered by a date range and by optional year, month, week,
''' NumCode1, NoInv and NumCode2 selectors, and shows the total of their SSum column. Me_Load fills
''' the selectors while Is_SP is False, then sets it True and calls Flex_Ref. After that every
''' selector change, Enter in a filter field, F5 or P07 reruns Flex_Ref. Flex_Ref builds the shared
''' WHERE text into SWhere through Reading_Record, binds the result to DG and calls S_Enabled to set
''' which buttons are available. P04, P05 and Enter in the grid open FrmENE4 through the shared
''' T_UUID, New_Edit(26) and Is_Save(26) values, while P03 deletes the selected rows and their
''' linked records.
''' </summary>
Public Class FrmEAE4

    ''' <summary>
    ''' Keeps the WHERE clause from the last Flex_Ref run, so P03 totals rows under the filters as
    ''' they were at the last reload, not as currently shown in the selectors.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' DT stays bound to DG between reloads; DS is reused for one-off queries and cleared after
    ''' each use so the next Read_To_DataSet starts empty.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref exits at once and the selector change handler does nothing, so filling
    ''' the combo boxes in Me_Load does not trigger queries against half-built filters.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Called from Me_Load after Read_TEmployees(4); the TEmployees04 indexes used here must line
    ''' up with the grid header indexes in Flex_Ref.
    ''' </summary>
    Private Sub C_Labels()

        '************************************
        SetDoubleBuffered(DG) '*** Stop flickering !
        '************************************

        Text = TEmployees04(0) & " ..."

        Label3.Text = TEmployees04(1) & " : "
        Label4.Text = TEmployees04(2) & " : "
        Label1.Text = TEmployees04(3) & " : "

        Label6.Text = TEmployees04(4) & " : "
        Label7.Text = TEmployees04(5) & " : "
        Label16.Text = TEmployees04(6) & " : "

        Label5.Text = TEmployees04(7) & " : "
        Label2.Text = TEmployees04(8) & " : "

        TSum.ToolTipText = TEmployees04(9)

        '********************************
        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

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

    End Sub
    ''' <summary>
    ''' Builds the clause into S1 by reference. It always limits rows to the FDate..TDate range and
    ''' NumRec1 = 0, then adds one AND condition for each non-empty filter. DatabaseType 1 delimits
    ''' dates with #; other types use quoted dates, and the finished text goes through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)

        On Error Resume Next

        If DatabaseType = 1 Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [NumRec1] = 0"
        Else
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [NumRec1] = 0"
        End If

        If NoInv.Text <> "" Then
            ' Doubling single quotes lets the typed name sit inside the quoted SQL literal.
            S1 = S1 & " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"
        End If

        ' With no Filter_Parts(10) text and Users_EmpChk(29) off, rows are limited to the user's
        ' own part name or a blank NoInv. With text present and the flag off, that text is
        ' appended as is. With the flag on, no part restriction is added.
        If Filter_Parts(10) = "" And Not Users_EmpChk(29) Then
            S1 = S1 & " And ([NoInv] = '" & Replace(Users_PartName, "'", "''") & "' Or [NoInv] = '')"
        Else
            If Not Users_EmpChk(29) Then
                S1 = S1 & Filter_Parts(10)
            End If

        End If

        If NumCode2.Text <> "" Then
            ' Index 0 is the blank item, so the stored code is the index minus one: choosing
            ' SalaryType2(2), at index 2, gives [NumCode2] = 1.
            S1 = S1 & " And [NumCode2] = " & NumCode2.SelectedIndex - 1
        End If

        ' These values come from numeric item lists and are appended without quotes.
        If SYear.Text <> "" Then
            S1 = S1 & " And [SYear] = " & SYear.Text
        End If
        If SWeek.Text <> "" Then
            S1 = S1 & " And [SWeek] = " & SWeek.Text
        End If
        If SMonth.Text <> "" Then
            S1 = S1 & " And [SMonth] = " & SMonth.Text
        End If
        If NumCode1.Text <> "" Then
            S1 = S1 & " And [NumCode1] = " & NumCode1.Text
        End If

        '***************************
        If Not Is_SP Then
            S1 = S1 & " And [Number] = 0"
        End If
        '***************************

        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If

    End Sub
    ''' <summary>
    ''' P03, P04 and P06 need at least one row as well as their permission flag. P05 needs its flag
    ''' and a real NumCode2 choice, because the new record takes its type from that selector.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next

        P05.Enabled = Users_EmpChk(33)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(34)
            P04.Enabled = Users_EmpChk(32)
            P06.Enabled = Users_EmpChk(35)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If

        ' An index below 1 is either the blank item (0) or no selection at all (-1).
        If NumCode2.SelectedIndex < 1 Then
            P05.Enabled = False
        End If

        ' Clipboard copying follows the same permission as printing.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Reloads the grid and the total; F5, P07, Enter in a filter field, selector changes and a
    ''' save reported by FrmENE4 all lead here.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next

        '************************************
        If Not Is_SP Then Exit Sub
        '************************************

        DG.DataBindings.Clear()
        DG.DataMember = ""
        ' The binding is removed before the reload so the grid does not keep the old columns and
        ' selection.
        DG.ClearSelection()

        '************************************
        DG.DataSource = Nothing '*** Clear The Table First
        '************************************

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' The column order matters: later code reads UUID at index 0, SSum at 5, Date at 6 and
        ' NoInv at 7 by position.
        Read_To_DataTable("SELECT [UUID], [SYear], [SMonth], [SWeek], [NumCode1], [SSum], [Date], [NoInv], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek], [NumCode1]", DT)

        ' Stores the same filter and order, selecting only UUIDs, in the shared GSearch array.
        GSearch(24) = "SELECT [UUID] FROM [Emp_B]" & SWhere & " Order By [SYear], [SMonth], [SWeek], [NumCode1]"

        If DatabaseType <> 1 Then
            GSearch(24) = Replace_Sql(GSearch(24))
        End If

        '******************************************
        '*** We Need This Code For The Binding/View
        DG.DataSource = DT
        '******************************************
        S_Enabled()
        '*************

        DG.Columns(1).HeaderText = TEmployees04(11)
        DG.Columns(2).HeaderText = TEmployees04(6)
        DG.Columns(3).HeaderText = TEmployees04(5)
        DG.Columns(4).HeaderText = TEmployees04(7)
        DG.Columns(5).HeaderText = TEmployees04(10)
        DG.Columns(6).HeaderText = TEmployees04(12)
        DG.Columns(7).HeaderText = TEmployees04(4)
        DG.Columns(8).HeaderText = TEmployees04(13)

        ' UUID stays in the data but is hidden; P03, P04 and the Enter key read it to find the
        ' record.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 90
        DG.Columns(7).Width = 100

        DG.Columns(5).DefaultCellStyle.Format = Users_Format

        DG.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then

            ' The total comes from a separate SUM query over the same SWhere, not from the rows in
            ' DT.
            Read_To_DataSet("Select Sum([SSum]) AS SMaden From [Emp_B]" & SWhere, "Emp_B", DS)

            If DS.Tables("Emp_B").Rows.Count > 0 Then
                ' Val turns an empty sum into 0; the value is rounded to Users_Digits and shown in
                ' Users_Format.
                TSum.Text = TEmployees04(9) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
            Else
                TSum.Text = TEmployees04(9) & " : 0"
            End If
            DS.Clear()

        Else
            TSum.Text = TEmployees04(9) & " : 0"
        End If
        ' The total label is kept at one third of the SubTotal strip's width.
        TSum.Width = SubTotal.Width / 3

        Cursor = Cursors.Default

    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the colours for the whole grid on every formatting event, giving cyan and white
        ' alternating rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Key 27 is Escape and closes the form; key 116 is F5 and reloads.
        If e.KeyCode = 27 Then Close()
        If e.KeyCode = 116 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TEmployees(4)
        C_Labels()

        Is_SP = False

        Read_Text(SYear, "Emp_B", "SYear")
        Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Read_PartName(NoInv, "Emp_B", "NoInv")

        ' A blank first item in each selector means that filter is not applied.
        NumCode1.Items.Add("")
        SWeek.Items.Add("")
        NumCode2.Items.Add("")
        SMonth.Items.Add("")
        For I = 1 To 12
            SMonth.Items.Add(I)
        Next
        For I = 1 To 53
            SWeek.Items.Add(I)
        Next
        For I = 1 To 366
            NumCode1.Items.Add(I)
        Next
        NumCode2.Items.Add(SalaryType2(1))
        NumCode2.Items.Add(SalaryType2(2))
        NumCode2.Items.Add(SalaryType2(3))

        ' Only now do selector changes start triggering reloads.
        Is_SP = True

        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        '******************************************************************************
        DT.Clear()
        '******************************************************************************

    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click

        On Error Resume Next
        ' A True result from Check_Sync stops the delete before anything is touched.
        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            ' Without the confirmation setting, 6 (the Yes result) is assumed.
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then

            Cursor = Cursors.WaitCursor

            '*********************
            Open_Net()
            '*********************

            For Each row As DataGridViewRow In DG.SelectedRows

                '************************************************
                If Check_For_Quarter(DG.Item(6, row.Index).Value) Then
                    ' Rows in a period that Check_For_Quarter rejects are skipped with a message
                    ' and left in place.
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                '************************************************

                '*****************************************************************
                If Not Check_For_PartName(DG.Item(7, row.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                '*****************************************************************

                T_UUID = DG.Item(0, row.Index).Value
                Last_UUID_History = DG.Item(0, row.Index).Value

                ' Errors are cleared here so that only a failed read of this row's records skips
                ' it at the check below.
                Err.Clear()
                Read_To_DataSet("SELECT * FROM Emp_B Where UUID = '" & T_UUID & "'", "Emp_B", DS)
                tTPay = DS.Tables("Emp_B").Rows(0).Item("Name1").ToString

                '********************************************************************
                Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & T_UUID & "'", "ACC_D", DS)
                tNoInv = DS.Tables("ACC_D").Rows(0).Item("NoInvE").ToString
                If Err.Number <> 0 Then DS.Clear() : Continue For
                ' After logging the history, the voucher with the row's UUID is removed with its
                ' balances and stock lines, then the one named by NumRec2.
                History_Check(157, tTPay, tNoInv, DS.Tables("ACC_D").Rows(0).Item("Maden").ToString & " " & DS.Tables("ACC_D").Rows(0).Item("Money").ToString)
                RemoveVouchersAccountsBalance(T_UUID, 0, "")
                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                '********************************************************************
                tNoInv = DS.Tables("Emp_B").Rows(0).Item("Name3").ToString
                T_UUID = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
                RemoveVouchersAccountsBalance(T_UUID, 0, "")
                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                '********************************************************************

                T_UUID = DS.Tables("Emp_B").Rows(0).Item("UUID").ToString
                tNoInv = DS.Tables("Emp_B").Rows(0).Item("Name2").ToString
                ' The Emp_B row is deleted last, along with its Emp_C and Stock_I children keyed
                ' on the same UUID.
                DataDelete("Emp_B", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Emp_C", " Where C_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                Application.DoEvents()
                ' The row is removed from the grid directly, without a reload.
                DG.Rows.RemoveAt(row.Index)

                Close_History()

                DS.Clear()
                '************************************************************************
            Next

            Cursor = Cursors.Default

            S_Enabled()

            '************************************
            Close_Net()
            '************************************

            If DG.RowCount > 0 Then

                ' The total is recomputed with the saved SWhere, after the deletions.
                Read_To_DataSet("Select Sum([SSum]) AS SMaden From [Emp_B]" & SWhere, "Emp_B", DS)

                If DS.Tables("Emp_B").Rows.Count > 0 Then
                    TSum.Text = TEmployees04(9) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Else
                    TSum.Text = TEmployees04(9) & " : 0"
                End If
                DS.Clear()

            Else
                TSum.Text = TEmployees04(9) & " : 0"
            End If


        End If
    End Sub
    ''' <summary>
    ''' Also handles double-clicking the grid. New_Edit(26) follows P04.Enabled, so a user without
    ''' edit permission gets the record for viewing.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim Frm As New FrmENE4

        DG.Focus()
        New_Edit(26) = P04.Enabled
        Is_Save(26) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        If Users_Check(10) Then
            ' Show returns immediately, so the Is_Save(26) check below sees the child's result
            ' only after ShowDialog.
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(26) Then
            Flex_Ref()
        End If

    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click

        On Error Resume Next

        Dim Frm As New FrmENE4

        ' An empty T_UUID marks a new record; the current filter values are passed as defaults,
        ' with the type converted exactly as in Reading_Record.
        T_UUID = ""
        New_Edit(26) = True
        tCode = SYear.Text
        tCodeR = SWeek.Text
        Is_Save(26) = False
        tNoInv = SMonth.Text
        tName = NumCode1.Text
        tTPay = NumCode2.SelectedIndex - 1

        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

        If Is_Save(26) Then
            Flex_Ref()
        End If

    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        ' Header and Footer are set before Print_DataGridView runs, so the printout carries the
        ' title and the current total.
        Header = "* " & TEmployees04(0) & " *"
        Footer = TSum.Text

        ClassPrinterE.Print_DataGridView(DG)

    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range for Emp_B before reloading.
        Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Flex_Ref()
    End Sub
    Private Sub SYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SYear.SelectedIndexChanged, SWeek.SelectedIndexChanged, SMonth.SelectedIndexChanged, NumCode1.SelectedIndexChanged, NoInv.SelectedIndexChanged, NumCode2.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub NoInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NoInv.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Enter reloads from typed part names and dates, which do not raise SelectedIndexChanged.
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown

        On Error Resume Next

        If e.KeyCode = 13 And DG.RowCount > 0 Then

            ' Suppressing the key keeps the grid from moving to the next row before CurrentRow is
            ' read.
            e.SuppressKeyPress = True

            Dim Frm As New FrmENE4

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            New_Edit(26) = P04.Enabled
            Is_Save(26) = False

            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
            If Is_Save(26) Then
                Flex_Ref()
            End If

        End If
    End Sub
End Class
