''' <summary>
''' Lists records from Emp_B joined to Emp_C in a grid. The list is filtered by a date range and by
''' optional year, week, month, code, invoice, customer and salary-type fields, and the footer shows
''' the summed Emp_C.SPaid. Reading_Record builds the shared WHERE clause into SWhere. Flex_Ref uses
''' that clause for the grid query, for GSearch(26) and for the total, and P03_Click reuses it after
''' deleting. Is_SP stays False while Me_Load fills the combo boxes, so their change events do not
''' query, and it is set True just before the first Flex_Ref. Add and edit open FrmENA6 through
''' shared variables (T_UUID, New_Edit(28)) and reload when Is_Save(28) comes back True.
''' </summary>
Public Class FrmEAA6

    ''' <summary>
    ''' WHERE clause from the most recent Flex_Ref, reused by P03_Click to recompute the total after
    ''' deletions.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Scratch dataset for totals and lookups, cleared after each use.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Bound to DG; its column order follows the SELECT in Flex_Ref.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' Refresh gate: while False, Flex_Ref returns at once and the combo-change handler skips
    ''' reloading.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' Fills captions from TEmployees06 and LCommand; Me_Load calls it right after
    ''' Read_TEmployees(6).
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = TEmployees06(0) + " ..."
        Label1.Text = TEmployees06(1) & " : "
        Label4.Text = TEmployees06(2) & " : "
        Label9.Text = TEmployees06(3) & " : "
        Label7.Text = TEmployees06(4) & " : "
        Label8.Text = TEmployees06(5) & " : "
        Label16.Text = TEmployees06(6) & " : "
        Label5.Text = TEmployees06(7) & " : "
        Label6.Text = TEmployees06(8) & " : "
        Label3.Text = TEmployees06(9) & " : "
        Label2.Text = TEmployees06(10) & " : "
        TPaid.ToolTipText = TEmployees06(11)
        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
    End Sub

    ''' <summary>
    ''' Writes the filter into the caller's string through ByRef, starting with a date range that is
    ''' always present.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' DatabaseType 1 wraps dates in # delimiters, and other types use quoted strings and are
        ' later passed through Replace_Sql.
        If DatabaseType = 1 Then
            S1 = " Where Emp_B.Date Between #" & Format(FDate.Value, R_Date) &
                 "# And #" & Format(TDate.Value, R_Date) & "# And Emp_B.NumRec1 = 1"
        Else
            S1 = " Where Emp_B.Date Between '" & Format(FDate.Value, R_Date) &
                 "' And '" & Format(TDate.Value, R_Date) & "' And Emp_B.NumRec1 = 1"
        End If
        ' Single quotes are doubled so the typed text stays inside the string literal.
        If NoInv.Text <> "" Then S1 &= " And Emp_B.NoInv = '" & Replace(NoInv.Text, "'", "''") & "'"
        ' With Filter_Parts(10) empty and Users_EmpChk(50) False, rows are limited to the user's
        ' own part name or a blank NoInv. With Filter_Parts(10) set and Users_EmpChk(50) False,
        ' that fragment is appended. When Users_EmpChk(50) is True, NoInv is not restricted here.
        If Filter_Parts(10) = "" And Users_EmpChk(50) = False Then
            S1 &= " And (Emp_B.NoInv = '" & Replace(Users_PartName, "'", "''") & "' Or Emp_B.NoInv = '')"
        Else : If Users_EmpChk(50) = False Then S1 &= Filter_Parts(10)
        End If
        ' Index 0 is the blank item added in Me_Load, so items 1 to 3 map to stored values 0 to 2;
        ' selecting index 2 gives NumCode2 = 1.
        If NumCode2.Text <> "" Then S1 &= " And Emp_B.NumCode2 = " & NumCode2.SelectedIndex - 1
        ' Always applied; with empty boxes the pattern is '%%', which matches any non-null value.
        S1 &= " And Emp_C.CCode Like '%" & Replace(SCode.Text, "'", "''") & "%' And Emp_C.Customer Like '%" & Replace(SName.Text, "'", "''") & "%'"
        If SYear.Text <> "" Then S1 &= " And Emp_B.SYear = " & SYear.Text
        If SWeek.Text <> "" Then S1 &= " And Emp_B.SWeek = " & SWeek.Text
        If SMonth.Text <> "" Then S1 &= " And Emp_B.SMonth = " & SMonth.Text
        If NumCode1.Text <> "" Then S1 &= " And Emp_B.NumCode1 = " & NumCode1.Text
        ' Only added while Is_SP is False.
        If Is_SP = False Then S1 &= " And Emp_B.Number = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' P05 needs permission 43 and a chosen salary type. P03, P04 and P06 need at least one row
    ''' plus permissions 44, 42 and 45. Clipboard copy follows P06.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_EmpChk(43)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(44)
            P04.Enabled = Users_EmpChk(42)
            P06.Enabled = Users_EmpChk(45)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False
        End If
        ' SelectedIndex below 1 means the blank item or nothing is selected.
        If NumCode2.SelectedIndex < 1 Then P05.Enabled = False

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        ' Skips queries while Me_Load is still populating the combo boxes.
        If Is_SP = False Then Return
        ' Unbinds the grid before DT is reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)
        Call Read_To_DataTable("SELECT Emp_B.UUID, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, " &
                               "Emp_B.NumCode1, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, " &
                               "Emp_B.Date, Emp_B.NoInv, Emp_C.Note " &
                               "FROM Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere &
                               " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.NumCode1", DT)

        ' Same filter ordered by Date first, stored for other code that reads GSearch(26).
        GSearch(26) = "SELECT Emp_B.UUID FROM Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere &
                      " Order By Emp_B.Date, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.NumCode1"
        If DatabaseType <> 1 Then GSearch(26) = Replace_Sql(GSearch(26))

        DG.DataSource = DT

        S_Enabled()

        ' Indexes follow the SELECT list: 0 UUID, 1 SYear, 2 SMonth, 3 SWeek, 4 NumCode1, 5 CCode,
        ' 6 Customer, 7 SPaid, 8 Date, 9 NoInv, 10 Note.
        DG.Columns(1).HeaderText = TEmployees06(12)
        DG.Columns(2).HeaderText = TEmployees06(6)
        DG.Columns(3).HeaderText = TEmployees06(5)
        DG.Columns(4).HeaderText = TEmployees06(7)
        DG.Columns(5).HeaderText = TEmployees06(9)
        DG.Columns(6).HeaderText = TEmployees06(10)
        DG.Columns(7).HeaderText = TEmployees06(13)
        DG.Columns(8).HeaderText = TEmployees06(14)
        DG.Columns(9).HeaderText = TEmployees06(4)
        DG.Columns(10).HeaderText = TEmployees06(15)
        DG.Columns(7).DefaultCellStyle.Format = Users_Format

        ' UUID is hidden but still read from column 0 by delete and edit.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 75
        DG.Columns(6).Width = 200
        DG.Columns(7).Width = 70
        DG.Columns(8).Width = 90
        DG.Columns(9).Width = 100
        DG.Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The sum query runs only when the grid has rows; otherwise the total shows 0.
        If DG.RowCount > 0 Then
            Call Read_To_DataSet("Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN " &
                                 "Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere, "Emp_B", DS)
            If DS.Tables("Emp_B").Rows.Count > 0 Then
                ' Val turns an empty or null sum into 0 before rounding; for example, 1234.567
                ' with Users_Digits 2 becomes 1234.57 before Users_Format is applied.
                TPaid.Text = TEmployees06(11) & " : " &
                             Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0)("SMaden").ToString), CInt(Users_Digits)),
                                    Users_Format)
            Else
                TPaid.Text = TEmployees06(11) & " : 0"
            End If
            DS.Clear()
        Else
            TPaid.Text = TEmployees06(11) & " : 0"
        End If

        ' Keeps the total label at one third of the SubTotal width.
        TPaid.Width = CInt(SubTotal.Width / 3)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Resets row and alternating colours on every cell-formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) _
        Handles DG.CellFormatting
        With DG
            .DefaultCellStyle.BackColor = Color.PaleTurquoise
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
        End With
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : Close()
            Case Keys.F5 : Call Flex_Ref()
        End Select
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Reading data
        Call Read_TEmployees(6)
        Call C_Labels()
        Me.Is_SP = False

        Call Read_Text(SYear, "Emp_B", "SYear")
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Call Read_PartName(NoInv, "Emp_B", "NoInv")

        ' The blank first item means "no filter" for each combo box.
        NumCode1.Items.Add("")
        SWeek.Items.Add("")
        NumCode2.Items.Add("")
        SMonth.Items.Add("")

        ' Months run 1 to 12, weeks 1 to 53 and NumCode1 1 to 366.
        For I As Integer = 1 To 12
            SMonth.Items.Add(I)
        Next I
        For I As Integer = 1 To 53
            SWeek.Items.Add(I)
        Next I
        For I As Integer = 1 To 366
            NumCode1.Items.Add(I)
        Next I

        NumCode2.Items.Add(SalaryType1(1))
        NumCode2.Items.Add(SalaryType1(2))
        NumCode2.Items.Add(SalaryType1(3))

        ' Enabling the gate only after all items are added means the first load happens here and
        ' not once per added item.
        Me.Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P01.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes the selected rows after a sync check and an optional confirmation. A row is skipped
    ''' when its Date (column 8) fails Check_For_Quarter, when its NoInv (column 9) fails
    ''' Check_For_PartName, or when its lookups raise an error.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P03.Click
        On Error Resume Next

        If Check_Sync(True) Then Return

        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            For Each I As DataGridViewRow In DG.SelectedRows
                If Check_For_Quarter(DG.Item(8, I.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                If Check_For_PartName(DG.Item(9, I.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                T_UUID = DG(0, I.Index).Value
                Last_UUID_History = DG(0, I.Index).Value
                ' Clears earlier errors so the check below reflects only the two lookups.
                Err.Clear()
                Call Read_To_DataSet("SELECT * FROM Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID " &
                                     "Where UUID = '" & T_UUID & "'", "Emp_B", DS)
                ' Name1 becomes tTPay, which is passed to History_Check and to each DataDelete.
                tTPay = DS.Tables("Emp_B").Rows(0)("Name1").ToString

                Call Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & T_UUID & "'", "ACC_D", DS)
                tNoInv = DS.Tables("ACC_D").Rows(0)("NoInv").ToString
                If Err.Number <> 0 Then
                    DS.Clear()
                    Continue For
                End If

                Call History_Check(165, tTPay, tNoInv, DS.Tables("Emp_B").Rows(0)("Customer").ToString + " - " +
                                   DS.Tables("ACC_D").Rows(0)("Maden").ToString + " " +
                                   DS.Tables("ACC_D").Rows(0)("Money").ToString)

                ' Balances are removed before the voucher rows are deleted.
                Call RemoveVouchersAccountsBalance(T_UUID, 0, "")

                ' The record is removed from ACC_D, Emp_B, Emp_C, Stock_D and Stock_I using the
                ' same UUID.
                Call DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Emp_B", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Emp_C", " Where C_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Application.DoEvents()

                ' The grid row is removed locally instead of re-running the query.
                DG.Rows.RemoveAt(I.Index)

                Call Close_History()

                DS.Clear()
            Next
            Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()

            ' Recomputes the footer with the saved SWhere, as Flex_Ref does.
            If DG.RowCount > 0 Then
                Call Read_To_DataSet("Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN " &
                                     "Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere, "Emp_B", DS)
                If DS.Tables("Emp_B").Rows.Count > 0 Then
                    TPaid.Text = TEmployees06(11) & " : " &
                        Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0)("SMaden").ToString), CInt(Users_Digits)), Users_Format)
                Else
                    TPaid.Text = TEmployees06(11) & " : 0"
                End If
                DS.Clear()
            Else
                TPaid.Text = TEmployees06(11) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the current row in FrmENA6, and New_Edit(28) follows P04's enabled state. With
    ''' ShowDialog, the Is_Save(28) check runs after the editor closes.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim FSF As New FrmENA6

        DG.Focus()

        New_Edit(28) = P04.Enabled
        Is_Save(28) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then
            FSF.Show(Me)
        Else
            FSF.ShowDialog(Me)
        End If

        If Is_Save(28) = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmENA6 for a new record and passes the current filter values as defaults; tTPay uses
    ''' the same SelectedIndex - 1 mapping as Reading_Record.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P05.Click
        On Error Resume Next

        Dim FSF As New FrmENA6

        T_UUID = ""
        New_Edit(28) = True
        tCode = SYear.Text
        tCodeR = SWeek.Text
        Is_Save(28) = False
        tNoInv = SMonth.Text
        tName = NumCode1.Text
        tTPay = NumCode2.SelectedIndex - 1

        If Users_Check(10) = True Then
            FSF.Show(Me)
        Else
            FSF.ShowDialog(Me)
        End If

        If Is_Save(28) = True Then Call Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P06.Click
        ' Header and Footer carry the title and the current total into the print routine.
        Header = "* " + TEmployees06(0) + " *"
        Footer = TPaid.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P07.Click
        ' Re-runs the same date lookup as Me_Load, then reloads.
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Call Flex_Ref()
    End Sub

    Private Sub SYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles NoInv.SelectedIndexChanged, SMonth.SelectedIndexChanged,
                SWeek.SelectedIndexChanged, SYear.SelectedIndexChanged, NumCode1.SelectedIndexChanged,
                NumCode2.SelectedIndexChanged
        ' Any filter combo change reloads once Is_SP is True.
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub NoInv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
        Handles NoInv.KeyDown, FDate.KeyDown, TDate.KeyDown, SName.KeyDown, SCode.KeyDown
        ' Enter in the text and date filters applies them.
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the current row like P04; SuppressKeyPress stops the grid from moving to the
        ' next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim FSF As New FrmENA6

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            New_Edit(28) = P04.Enabled
            Is_Save(28) = False

            If Users_Check(10) = True Then
                FSF.Show(Me)
            Else
                FSF.ShowDialog(Me)
            End If

            If Is_Save(28) = True Then Call Flex_Ref()
        End If
    End Sub

End Class
