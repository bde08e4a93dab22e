Imports System.Windows.Forms
Public Class FrmEAA5
    ''' <summary>
    ''' Filter text that Reading_Record builds during each Flex_Ref. P03_Click reuses it to
    ''' recompute the totals, so they match the last query that was loaded.
    ''' </summary>
    Dim SWhere As String

    ''' <summary>
    ''' Scratch DataSet for single lookups and sum queries. It is cleared after each use so the next
    ''' Read_To_DataSet starts with empty "Emp_B" and "ACC_D" tables.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref exits at once, and SYear_SelectedIndexChanged skips reloading. Me_Load
    ''' keeps it False while it fills the combo boxes, so adding items does not fire queries.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Fills the captions and tooltips from TEmployees05 and LCommand. Me_Load calls it right after
    ''' Read_TEmployees(5).
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Me.Text = TEmployees05(0) & " ..."
        Label3.Text = TEmployees05(1) & " : "
        Label4.Text = TEmployees05(2) & " : "
        Label1.Text = TEmployees05(3) & " : "
        Label6.Text = TEmployees05(4) & " : "
        Label7.Text = TEmployees05(5) & " : "
        Label16.Text = TEmployees05(6) & " : "
        Label5.Text = TEmployees05(7) & " : "
        Label2.Text = TEmployees05(8) & " : "

        TSum.ToolTipText = TEmployees05(9)
        TPaid.ToolTipText = TEmployees05(24)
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
    ''' Builds the WHERE clause into S1 from the filter controls. It always restricts to the
    ''' FDate..TDate range on [LastDate] and to [NumRec1] = 0, then appends one "And" term per
    ''' non-empty control.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            ' Date literals differ by database type: DatabaseType 1 wraps them in # marks, all
            ' others in single quotes.
            S1 = " Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [NumRec1] = 0"
        Else
            S1 = " Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [NumRec1] = 0"
        End If

        ' Single quotes are doubled, so an entry such as A'B becomes 'A''B' in the clause.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"

        ' When Users_EmpChk(30) is False, rows are limited either to the user's own part name or
        ' blank NoInv (if Filter_Parts(10) is empty) or by the Filter_Parts(10) text appended as
        ' is. When it is True, NoInv is not restricted here.
        If Filter_Parts(10) = "" And Users_EmpChk(30) = False Then
            S1 = S1 & " And ([NoInv] = '" & Replace(Users_PartName, "'", "''") & "' Or [NoInv] = '')"
        Else
            If Users_EmpChk(30) = False Then S1 = S1 & Filter_Parts(10)
        End If

        ' Item 0 of NumCode2 is the blank entry added in Me_Load, so the index is shifted down by
        ' one. Choosing SalaryType1(3), at index 3, gives "[NumCode2] = 2".
        If NumCode2.Text <> "" Then S1 = S1 & " And [NumCode2] = " & NumCode2.SelectedIndex - 1
        ' The year, week, month and NumCode1 values are appended unquoted as numbers.
        If SYear.Text <> "" Then S1 = S1 & " And [SYear] = " & SYear.Text
        If SWeek.Text <> "" Then S1 = S1 & " And [SWeek] = " & SWeek.Text
        If SMonth.Text <> "" Then S1 = S1 & " And [SMonth] = " & SMonth.Text
        If NumCode1.Text <> "" Then S1 = S1 & " And [NumCode1] = " & NumCode1.Text
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Replace_Sql runs on the finished clause, and only for databases other than type 1.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Sets the command buttons from user rights in Users_EmpChk. P03, P04 and P06 need at least
    ''' one grid row, and P05 also needs a real NumCode2 choice (index 1 or more).
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
        P05.Enabled = Users_EmpChk(38)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(39)
            P04.Enabled = Users_EmpChk(37)

            P06.Enabled = Users_EmpChk(40)
        Else
            P03.Enabled = False
            P04.Enabled = False

            P06.Enabled = False
        End If

        If NumCode2.SelectedIndex < 1 Then
            P05.Enabled = False
        End If

        ' Copying from the grid to the clipboard is allowed only when printing (P06) is enabled.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid and the totals from Emp_B using the current filters. The bindings are
    ''' cleared first so the new DataTable can be bound again.
    ''' </summary>
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)

        ' Column order here fixes the grid indexes used below and in P03_Click. 0 is UUID
        ' (hidden), 7 is LastDate and 8 is NoInv.
        Call Read_To_DataTable("SELECT [UUID], [SYear], [SMonth], [SWeek], [NumCode1], [SSum], [SPaid], [LastDate], [NoInv], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek], [NumCode1]", DT)
        ' Keeps a UUID-only query with the same filter and order in GSearch(25).
        GSearch(25) = "SELECT [UUID] FROM [Emp_B]" & SWhere & " Order By [SYear], [SMonth], [SWeek], [NumCode1]"
        If DatabaseType <> 1 Then GSearch(25) = Replace_Sql(GSearch(25))
        DG.DataSource = DT
        ' Must follow binding, because S_Enabled depends on DG.RowCount.
        Call S_Enabled()
        DG.Columns(1).HeaderText = TEmployees05(11)
        DG.Columns(2).HeaderText = TEmployees05(6)
        DG.Columns(3).HeaderText = TEmployees05(5)
        DG.Columns(4).HeaderText = TEmployees05(7)
        DG.Columns(5).HeaderText = TEmployees05(10)
        DG.Columns(6).HeaderText = TEmployees05(25)
        DG.Columns(7).HeaderText = TEmployees05(12)
        DG.Columns(8).HeaderText = TEmployees05(4)
        DG.Columns(9).HeaderText = TEmployees05(13)

        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 100
        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 100

        DG.Columns(5).DefaultCellStyle.Format = Users_Format
        DG.Columns(6).DefaultCellStyle.Format = Users_Format

        DG.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            ' The sums use the same SWhere as the grid. Val of an empty (null) sum gives 0, and
            ' the result is rounded to Users_Digits places before formatting.
            Call Read_To_DataSet("Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere, "Emp_B", DS)
            If DS.Tables("Emp_B").Rows.Count > 0 Then
                TSum.Text = TEmployees05(9) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                TPaid.Text = TEmployees05(24) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                TSum.Text = TEmployees05(9) & " : 0"
                TPaid.Text = TEmployees05(24) & " : 0"
            End If
            DS.Clear()
        Else
            TSum.Text = TEmployees05(9) & " : 0"
            TPaid.Text = TEmployees05(24) & " : 0"
        End If

        ' Each total label takes a third of the SubTotal width.
        TSum.Width = (SubTotal.Width / 3)
        TPaid.Width = (SubTotal.Width / 3)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid-wide colors (light blue rows alternating with white) on every cell format
    ''' event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Loads captions, fills the filter lists and sets the default date range, then turns on Is_SP
    ''' and loads the grid. Each combo starts with a blank item meaning "no filter". It is followed
    ''' by 1–12 months, 1–53 weeks, 1–366 for NumCode1, and three salary types.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_TEmployees(5)
        Call C_Labels()

        Is_SP = False
        Call Read_Text(SYear, "Emp_B", "SYear")
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "LastDate", "")
        Call Read_PartName(NoInv, "Emp_B", "NoInv")
        NumCode1.Items.Add("")
        SWeek.Items.Add("")
        NumCode2.Items.Add("")
        SMonth.Items.Add("")
        For ix = 1 To 12
            SMonth.Items.Add(ix)
        Next
        For ix = 1 To 53
            SWeek.Items.Add(ix)
        Next
        For ix = 1 To 366
            NumCode1.Items.Add(ix)
        Next
        NumCode2.Items.Add(SalaryType1(1))
        NumCode2.Items.Add(SalaryType1(2))
        NumCode2.Items.Add(SalaryType1(3))

        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Removes the payment linked to each selected row. Rows in a locked quarter, or whose part
    ''' name check fails, are skipped with a message.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        'On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            ' A confirmation box appears only when Users_Check(1) is set. Otherwise the answer is
            ' treated as 6 (Yes).
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            For Each r As DataGridViewRow In DG.SelectedRows
                If Check_For_Quarter(CDate(DG.Item(7, r.Index).Value)) = True Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                ElseIf Check_For_PartName(DG.Item(8, r.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                Else
                    T_UUID = DG.Item(0, r.Index).Value
                    Last_UUID_History = DG.Item(0, r.Index).Value

                    Call Read_To_DataSet("SELECT * FROM Emp_B Where UUID = '" & Replace(T_UUID, "'", "''") & "'", "Emp_B", DS)
                    tTPay = DS.Tables("Emp_B").Rows(0).Item("Name1").ToString
                    ' NumRec2 of the Emp_B row holds the UUID of the linked ACC_D voucher. If no
                    ' voucher is found, the row is left unchanged.
                    T_UUID = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString

                    Call Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & Replace(T_UUID, "'", "''") & "'", "ACC_D", DS)
                    If DS.Tables("ACC_D").Rows.Count = 0 Then
                        DS.Clear()
                        Continue For
                    End If
                    tNoInv = DS.Tables("ACC_D").Rows(0).Item("NoInv").ToString
                    Call History_Check(161, tTPay, tNoInv, DS.Tables("ACC_D").Rows(0).Item("Maden").ToString & " " & DS.Tables("ACC_D").Rows(0).Item("Money").ToString)

                    ' Voucher balances are undone before the ACC_D lines and the Stock_D lines
                    ' with NumInv equal to that voucher UUID are deleted.
                    Call RemoveVouchersAccountsBalance(T_UUID, 0, "")
                    Call DataDelete("ACC_D", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)
                    Call DataDelete("Stock_D", " Where NumInv = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)

                    ' T_UUID is switched back from the voucher UUID to the Emp_B UUID for the two
                    ' updates below.
                    T_UUID = DS.Tables("Emp_B").Rows(0).Item("UUID").ToString
                    ' Emp_C must be updated before Emp_B. Its Rased2 is reduced by its own SPaid,
                    ' and then both SPaid values are zeroed and the voucher link cleared.
                    Call DataUpDate("Emp_C", "[Rased2] = [Rased2] - [SPaid], [SPaid] = 0", " Where C_UUID = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)
                    Call DataUpDate("Emp_B", "[SPaid] = 0, [Name3] = '', [NumRec2] = ''", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)
                    Application.DoEvents()
                    ' The row is dropped from the grid directly instead of running a full reload.
                    DG.Rows.RemoveAt(r.Index)
                    Call Close_History()
                    DS.Clear()
                End If
            Next
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()

            ' Totals are recomputed with the SWhere saved by the last Flex_Ref.
            If DG.RowCount > 0 Then
                Call Read_To_DataSet("Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere, "Emp_B", DS)
                If DS.Tables("Emp_B").Rows.Count > 0 Then
                    TSum.Text = TEmployees05(9) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                    TPaid.Text = TEmployees05(24) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    TSum.Text = TEmployees05(9) & " : 0"
                    TPaid.Text = TEmployees05(24) & " : 0"
                End If
                DS.Clear()
            Else
                TSum.Text = TEmployees05(9) & " : 0"
                TPaid.Text = TEmployees05(24) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmENA5 for the current row, passing it through T_UUID and New_Edit(27), which carries
    ''' the edit permission. Is_Save(27) is reset first, and the grid reloads only if it is True
    ''' afterwards. With Show, that check runs as soon as the form opens, not when it closes.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        'On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FVou As New FrmENA5
        DG.Focus()
        New_Edit(27) = P04.Enabled
        Is_Save(27) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            FVou.Show(Me)
        Else
            FVou.ShowDialog(Me)
        End If
        If Is_Save(27) = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are set before printing, so the printout carries the title and the current
    ''' totals.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TEmployees05(0) & " *"
        Footer = TSum.Text & "    " & TPaid.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets FDate/TDate to the default range, then reloads.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "LastDate", "")
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler covers every filter combo, so any new selection reloads the grid once loading is
    ''' finished.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SYear.SelectedIndexChanged, SMonth.SelectedIndexChanged, SWeek.SelectedIndexChanged, NumCode1.SelectedIndexChanged, NumCode2.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter in the NoInv box or either date box applies the filters.
    ''' </summary>
    Private Sub NoInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NoInv.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so the edit form
            ' opens on the selected row.
            e.SuppressKeyPress = True
            Dim FVou As New FrmENA5

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            New_Edit(27) = P04.Enabled
            Is_Save(27) = False
            If Users_Check(10) = True Then
                FVou.Show(Me)
            Else
                FVou.ShowDialog(Me)
            End If
            If Is_Save(27) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
