''' <summary>
''' Lets the user filter Stock_F rows into a grid and pick one, closing with OK, or leave with
''' Cancel. Me_Load holds Is_SP at False while it fills the date pickers, combo boxes and captions,
''' then sets it True and runs Flex_Ref once. After that, every filter control's change event calls
''' Flex_Ref. Flex_Ref builds a WHERE clause through Reading_Record, reloads DT and rebinds the
''' grid. Enter, double-click or P03 closes with OK when rows exist. Escape or P01 closes with
''' Cancel. If another database was chosen in LastDataBase, closing without OK reconnects to
''' DataName.
''' </summary>
Public Class FrmSLE00
    ''' <summary>
    ''' Reused on every refresh: Read_To_DataTable fills it and it is rebound as the grid's data
    ''' source.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for automatic queries: change events fired while controls are being filled in Me_Load
    ''' do nothing until this becomes True.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Inserted right after SELECT to cap results at 200 rows; once P06 clears it, the cap stays
    ''' off for the rest of the form's life.
    ''' </summary>
    Dim Limit As String = " Top 200"
    '--------------------------------------------------------------------
    Private Sub C_Labels()

        Call SetDoubleBuffered(DG)
        ' Captions are taken by index from TInvoices12; Auto_Size calls Read_TInvoices(12)
        ' immediately before this, so keep that order.
        Me.Text = TInvoices12(0) & " ..."
        Label8.Text = TInvoices12(1) & " : "
        Label7.Text = TInvoices12(2) & " : "
        Label6.Text = TInvoices12(3) & " : "
        Label4.Text = TInvoices12(4) & " : "
        Label5.Text = TInvoices12(5) & " : "
        Label3.Text = TInvoices12(6) & " : "
        Label9.Text = TInvoices12(7) & " : "
        Label2.Text = TInvoices12(8) & " : "
        Label1.Text = TInvoices12(9) & " : "

        CheckBox1.Text = TInvoices12(10)
        CheckBox2.Text = TInvoices12(11)
        CheckBox3.Text = TInvoices12(12)
        CheckBox4.Text = TInvoices12(13)
        CheckBox6.Text = TInvoices12(14)
        CheckBox5.Text = TInvoices12(15)
        '
        TQty.ToolTipText = TInvoices12(16)
        '
        Me.GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P03.Text = LCommand(30)
        P03.ToolTipText = LCommand(30)
        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)

    End Sub
    Private Sub Auto_Size()

        Call Read_TInvoices(12)
        Call C_Labels()

        ' Leaves a 60-pixel margin on each side, e.g. a toolbar 1400 wide gives a form 1280 wide.
        Me.Top = 60
        Me.Left = 60
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120

        ' The database chooser is hidden when only one database is listed.
        If DataBasesList.Length = 1 Then
            Me.LastDataBase.Visible = False
            Me.ToolStripSeparator0.Visible = False
        Else
            Me.LastDataBase.Items.AddRange(DataBasesList)
        End If

    End Sub
    '------------------------------------------------------------------- 

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        ' Width is an Integer, so the Double quotient is rounded, e.g. 301 / 3 = 100.33 gives 100.
        TQty.Width = SubTotal.Width / 3

    End Sub
    Private Sub S_Enabled()

        ' Any failing line is skipped silently and the remaining lines still run.
        On Error Resume Next

        If DG.RowCount > 0 Then P03.Enabled = True Else P03.Enabled = False

        ' Users_CheckL(0) governs both copying grid rows to the clipboard and whether the TPayE
        ' filter can be changed.
        If Users_CheckL(0) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

        TPayE.Enabled = Users_CheckL(0)

    End Sub
    ''' <summary>
    ''' Doubles single quotes so typed text stays inside its SQL literal, e.g. O'Neil becomes
    ''' O''Neil; Nothing yields an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String

        If S Is Nothing Then Return ""
        Return S.Replace("'", "''")

    End Function
    Private Sub Reading_Record(ByRef S1 As String)

        On Error Resume Next

        ' DatabaseType 1 takes #-delimited dates and bare True/False; every other type uses quoted
        ' values. Both date ends are inclusive.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box is a contains-match with % on both sides, and the NumInv box is matched
        ' against NumInv or NumOrder. NoInvE must equal NoInv exactly on every query.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & _
        "%' And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And [NoInvE] = '" & Sql_Text(NoInv.Text) & "'"

        ' TPayE filters only when it is non-empty.
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"

        ' Checking both CheckBox1 and CheckBox2 requires Send to be True and False at once, so no
        ' rows match. CheckBox3 and CheckBox4 behave the same way on Audit.
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If CheckBox3.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"

        If CheckBox4.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"

        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"

        ' Keeps rows whose SolNet differs from SolPay, i.e. rows with a nonzero Balance.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)

    End Sub
    Private Sub Flex_Ref()

        On Error Resume Next

        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)
        ' Column positions follow this list after UUID: 0 UUID, 1 NumB, 2 NumInv, 3 NoInvE, 4
        ' Name, 5 Customer, 6 Note, 7 SolNet, 8 Balance, 9 Date. The header, width and format
        ' indexes below depend on this order.
        STable = "[NumB], [NumInv], [NoInvE], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"

        ' With the cap on, this reads "SELECT Top 200 [UUID], ... Order By [Date], [NumB]", so the
        ' earliest 200 matching rows are kept.
        Call Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & " Order By [Date], [NumB]", DT)

        DG.DataSource = DT
        Call S_Enabled()

        DG.Columns(1).HeaderText = TInvoices12(17)
        DG.Columns(2).HeaderText = TInvoices12(8)
        DG.Columns(3).HeaderText = TInvoices12(3)
        DG.Columns(4).HeaderText = TInvoices12(4)
        DG.Columns(5).HeaderText = TInvoices12(5)
        DG.Columns(6).HeaderText = TInvoices12(6)
        DG.Columns(7).HeaderText = TInvoices12(18)
        DG.Columns(8).HeaderText = TInvoices12(19)
        DG.Columns(9).HeaderText = TInvoices12(20)

        ' UUID stays in each row as column 0 but is not shown.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 90
        DG.Columns(4).Width = 150
        DG.Columns(5).Width = 150
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 80

        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).DefaultCellStyle.Format = Users_Format

        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Shows the row count in TQty, or 0 for an empty result.
        If DG.RowCount > 0 Then TQty.Text = TInvoices12(16) & " : " & DG.Rows.Count Else TQty.Text = TInvoices12(16) & " : 0"

        ' Because errors resume, this reset is reached even when an earlier step fails.
        Me.Cursor = Cursors.Default

    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Sets grid-wide colours, alternating cyan and white rows, on every formatting event.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Escape cancels; F5 re-queries, which does nothing while Is_SP is False.
        If (e.KeyCode = Keys.Escape) Then

            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()

        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If

    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        On Error Resume Next

        ' Suppresses queries from the change events raised while the controls below are filled.
        Is_SP = False

        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 50)
        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 15")
        Call Add_Invoices_Type(NoInv)
        Call Auto_Size()

        ' NoInv takes whatever the form's Tag holds at load, and TPayE defaults to Users_PartName.
        NoInv.Text = Me.Tag
        TPayE.Text = Users_PartName

        Is_SP = True

        ' A single query runs only after every filter holds its starting value.
        Call Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' A DialogResult of OK leaves the chosen database connected; any other close reconnects to
        ' DataName.
        If LastDataBase.Text <> "" And Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then Call GeneralConnection(DataName, False)

    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click

        ' OK is returned only when the grid has rows.
        If DG.RowCount > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If

    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        ' Removes the row cap, re-reads the date range with argument 0, then reloads.
        Limit = ""
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        Call Flex_Ref()

    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged, TPayE.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        ' Each of these handlers re-queries on any filter change once loading has finished.
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles NumInv.TextChanged, SCode.TextChanged, SName.TextChanged, Note.TextChanged, CCode.TextChanged, Customer.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged

        ' An empty selection returns to DataName; otherwise the named database is connected.
        If LastDataBase.Text = "" And Is_SP Then
            Call GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            Call GeneralConnection(LastDataBase.Text, False)
        End If


        If Is_SP Then

            ' The date range is re-read for the newly connected database before reloading.
            Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
            Call Flex_Ref()

        End If

    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row before the form
            ' closes with OK.
            e.SuppressKeyPress = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick

        ' A double-click picks the current row only when rows exist.
        If DG.RowCount > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub
End Class
