''' <summary>
''' Lists records from Emp_B joined to Emp_C for a date range and optional filters, shows the sum of
''' Emp_C.SPaid, and lets the user delete, open, add or print rows. Me_Load fills the filter lists
''' while Is_SP is False, so their change handlers do not query, then sets it True and calls
''' Flex_Ref. Flex_Ref has Reading_Record build the shared Where clause into SWhere, which the grid
''' query, GSearch(26) and the sum query all use; P03 reuses it for the total after deleting.
''' Editing and adding go through FrmENE6 via the shared T_UUID, New_Edit(28) and Is_Save(28), and
''' the grid reloads only when Is_Save(28) comes back True.
''' </summary>
Public Class FrmEAE6
    ''' <summary>
    ''' Holds the Where clause from the last Flex_Ref, so the total that P03 recomputes reflects the
    ''' filters at the last refresh, not the current control values.
    ''' </summary>
    Private SWhere As String
    Private DS As New DataSet
    Private DT As New DataTable
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Captions come from TEmployees06 and LCommand by index, so Read_TEmployees(6) must run first,
    ''' as Me_Load does.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TEmployees06(0) & " ..."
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
    ''' Builds the clause into S1 by reference. DatabaseType 1 delimits dates with #, and other
    ''' types use quotes and pass the result through Replace_Sql. With On Error Resume Next, a
    ''' failing step is skipped and the clause built so far is kept.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where Emp_B.Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Emp_B.NumRec1 = 1"
        Else
            S1 = " Where Emp_B.Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Emp_B.NumRec1 = 1"
        End If
        ' Single quotes in user text are doubled before being placed inside the SQL string
        ' literal.
        If NoInv.Text <> "" Then S1 &= " And Emp_B.NoInv = '" & NoInv.Text.Replace("'", "''") & "'"
        ' If Filter_Parts(10) is empty and Users_EmpChk(50) is False, rows are limited to the
        ' user's own part name or a blank NoInv. If Filter_Parts(10) has text and the flag is
        ' False, that text is appended. If the flag is True, no part restriction is added.
        If Filter_Parts(10) = "" And Users_EmpChk(50) = False Then
            S1 &= " And (Emp_B.NoInv = '" & Replace(Users_PartName, "'", "''") & "' Or Emp_B.NoInv = '')"
        Else
            If Users_EmpChk(50) = False Then S1 &= Filter_Parts(10)
        End If
        ' Index 0 is the blank entry added in Me_Load, so the stored code is one less than the
        ' index: SalaryType2(1) at index 1 filters on 0, and index 3 filters on 2.
        If NumCode2.Text <> "" Then
            S1 &= " And Emp_B.NumCode2 = " & NumCode2.SelectedIndex - 1
        End If
        ' Code and name are always filtered with Like. Empty boxes give '%%', which matches any
        ' non-null value.
        S1 &= " And Emp_C.CCode Like '%" & SCode.Text.Replace("'", "''") & "%' And Emp_C.Customer Like '%" & SName.Text.Replace("'", "''") & "%'"
        ' Year, week, month and NumCode1 are inserted unquoted as numbers. Me_Load fills their
        ' lists with 1–12, 1–53 and 1–366 after a blank entry.
        If SYear.Text <> "" Then S1 &= " And Emp_B.SYear = " & SYear.Text
        If SWeek.Text <> "" Then S1 &= " And Emp_B.SWeek = " & SWeek.Text
        If SMonth.Text <> "" Then S1 &= " And Emp_B.SMonth = " & SMonth.Text
        If NumCode1.Text <> "" Then S1 &= " And Emp_B.NumCode1 = " & NumCode1.Text
        If Not Is_SP Then S1 &= " And Emp_B.Number = 0"

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Adding needs permission 43 and a chosen NumCode2 type. Delete, edit and print need at least
    ''' one row plus permissions 44, 42 and 45. The print permission also decides whether grid cells
    ''' can be copied to the clipboard.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(43)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(44)
            P04.Enabled = Users_EmpChk(42)
            P06.Enabled = Users_EmpChk(45)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If
        If NumCode2.SelectedIndex < 1 Then P05.Enabled = False
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' The grid is detached before DT is reloaded. Column setup below relies on the SELECT column
    ''' order: 0 UUID is hidden, 7 SPaid is formatted, 8 is Date and 9 is NoInv. P03 and the edit
    ''' handlers read columns 0, 8 and 9 by index, so any change to the SELECT order must be
    ''' mirrored there.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        Read_To_DataTable("SELECT Emp_B.UUID, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.NumCode1, Emp_C.CCode, Emp_C.Customer, Emp_C.SPaid, Emp_B.Date, Emp_B.NoInv, Emp_C.Note FROM Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere & " Order By Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.NumCode1", DT)

        ' Uses the same filter as the grid but orders by Date first, and is stored in GSearch(26)
        ' for use outside this form.
        GSearch(26) = "SELECT Emp_B.UUID FROM Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere & " Order By Emp_B.Date, Emp_B.SYear, Emp_B.SMonth, Emp_B.SWeek, Emp_B.NumCode1"
        If DatabaseType <> 1 Then GSearch(26) = Replace_Sql(GSearch(26))

        DG.DataSource = DT
        S_Enabled()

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

        If DG.RowCount > 0 Then
            ' The total comes from a separate Sum query with the same SWhere. Val turns a null sum
            ' into 0, which is rounded to Users_Digits and formatted with Users_Format.
            Read_To_DataSet("Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere, "Emp_B", DS)
            If DS.Tables("Emp_B").Rows.Count > 0 Then
                TPaid.Text = TEmployees06(11) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
            Else
                TPaid.Text = TEmployees06(11) & " : 0"
            End If
            DS.Clear()
        Else
            TPaid.Text = TEmployees06(11) & " : 0"
        End If
        TPaid.Width = SubTotal.Width / 3

        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Each list gets a blank first item so that index 0 means no filter. Is_SP stays False while
    ''' lists are filled, so SelectedIndexChanged does not reload the grid once per item.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TEmployees(6)
        C_Labels()

        Is_SP = False
        Read_Text(SYear, "Emp_B", "SYear")
        Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Read_PartName(NoInv, "Emp_B", "NoInv")
        NumCode1.Items.Add("")
        SWeek.Items.Add("")
        NumCode2.Items.Add("")
        SMonth.Items.Add("")
        For I As Integer = 1 To 12
            SMonth.Items.Add(I)
        Next
        For I As Integer = 1 To 53
            SWeek.Items.Add(I)
        Next
        For I As Integer = 1 To 366
            NumCode1.Items.Add(I)
        Next
        NumCode2.Items.Add(SalaryType2(1))
        NumCode2.Items.Add(SalaryType2(2))
        NumCode2.Items.Add(SalaryType2(3))

        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' A Yes answer from MsgBox returns 6, the same value set when Users_Check(1) skips
    ''' confirmation. Each selected row is skipped with a message if Check_For_Quarter returns True
    ''' for its date or Check_For_PartName rejects its NoInv.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each Row As DataGridViewRow In DG.SelectedRows
                If Check_For_Quarter(CDate(DG.Item(8, Row.Index).Value)) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                ElseIf Not Check_For_PartName(CStr(DG.Item(9, Row.Index).Value), True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    T_UUID = DG.Item(0, Row.Index).Value
                    Last_UUID_History = DG.Item(0, Row.Index).Value
                    ' Err is cleared here so that the test after the two lookups reflects only
                    ' their failures. If either record cannot be read, DS is cleared and the row
                    ' is left in the grid.
                    Err.Clear()
                    Read_To_DataSet("SELECT * FROM Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID Where UUID = '" & T_UUID & "'", "Emp_B", DS)
                    tTPay = DS.Tables("Emp_B").Rows(0)("Name1").ToString
                    Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & T_UUID & "'", "ACC_D", DS)
                    tNoInv = DS.Tables("ACC_D").Rows(0)("NoInvE").ToString
                    If Err.Number <> 0 Then DS.Clear() : Continue For
                    ' The history entry is written before the deletes, while the customer name and
                    ' the ACC_D amount and money fields can still be read.
                    History_Check(165, tTPay, tNoInv, DS.Tables("Emp_B").Rows(0)("Customer").ToString & " - " & DS.Tables("ACC_D").Rows(0)("Maden").ToString & " " & DS.Tables("ACC_D").Rows(0)("Money").ToString)
                    ' RemoveVouchersAccountsBalance is called before the related rows are removed
                    ' from ACC_D, Emp_B, Emp_C, Stock_D and Stock_I, all keyed by this UUID.
                    RemoveVouchersAccountsBalance(T_UUID, 0, "")
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Emp_B", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Emp_C", " Where C_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    Application.DoEvents()
                    ' The grid row is removed directly instead of reloading the query, so the
                    ' remaining rows keep their order and selection.
                    DG.Rows.RemoveAt(Row.Index)
                    Close_History()
                    DS.Clear()
                End If
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The total is recomputed with the SWhere saved at the last refresh.
            If DG.RowCount > 0 Then
                Read_To_DataSet("Select Sum(Emp_C.SPaid) AS SMaden From Emp_B INNER JOIN Emp_C ON Emp_B.UUID = Emp_C.C_UUID" & SWhere, "Emp_B", DS)
                If DS.Tables("Emp_B").Rows.Count > 0 Then
                    TPaid.Text = TEmployees06(11) & " : " & Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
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
    ''' Double-clicking the grid also lands here. New_Edit(28) takes P04's enabled state, so without
    ''' edit permission the form is told not to allow editing. When Users_Check(10) opens FrmENE6
    ''' modelessly, Show returns at once, Is_Save(28) is still False, and no refresh happens here.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Child As New FrmENE6
        DG.Focus()
        New_Edit(28) = P04.Enabled
        Is_Save(28) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            Child.Show(Me)
        Else
            Child.ShowDialog(Me)
        End If
        If Is_Save(28) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' A new record starts with an empty T_UUID and takes the current filter values through tCode,
    ''' tCodeR, tNoInv and tName. tTPay gets the NumCode2 index minus one, the same mapping the
    ''' filter uses.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Child As New FrmENE6
        T_UUID = ""
        New_Edit(28) = True
        tCode = SYear.Text
        tCodeR = SWeek.Text
        Is_Save(28) = False
        tNoInv = SMonth.Text
        tName = NumCode1.Text
        tTPay = NumCode2.SelectedIndex - 1

        If Users_Check(10) Then
            Child.Show(Me)
        Else
            Child.ShowDialog(Me)
        End If
        If Is_Save(28) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer must be set before Print_DataGridView; the footer carries the displayed
    ''' total.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TEmployees06(0) & " *"
        Footer = TPaid.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any change to a filter list reloads the grid, but only after Me_Load has set Is_SP.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SYear.SelectedIndexChanged, SMonth.SelectedIndexChanged, SWeek.SelectedIndexChanged, NumCode1.SelectedIndexChanged, NoInv.SelectedIndexChanged, NumCode2.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Text and date boxes reload only on Enter, not on every change.
    ''' </summary>
    Private Sub NoInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NoInv.KeyDown, SName.KeyDown, SCode.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' SuppressKeyPress stops the grid from also moving to the next row. The current row then
        ' opens exactly as in P04_Click.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Child As New FrmENE6
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            New_Edit(28) = P04.Enabled
            Is_Save(28) = False
            If Users_Check(10) Then
                Child.Show(Me)
            Else
                Child.ShowDialog(Me)
            End If
            If Is_Save(28) Then Flex_Ref()
        End If
    End Sub
End Class
