''' <summary>
''' Lets the user search the Stock_F table and pick one invoice, then closes with OK so the caller
''' can read the selected row of DG. Each filter control's change event calls Flex_Ref, which has
''' Reading_Record build a WHERE clause from every control and loads the result into DT as the
''' grid's source. Is_SP stays False while Me_Load fills the controls, so those events do not query;
''' Load then sets it True and runs one refresh. The query is capped by Limit until P06 removes it.
''' LastDataBase can point the shared connection at another database; closing without OK reconnects
''' to DataName.
''' </summary>
Public Class FrmSLA00
    ''' <summary>
    ''' Shared by every refresh as the grid's DataSource; column indexes used in Flex_Ref assume its
    ''' layout: UUID, NumB, NumInv, NoInv, Name, Customer, Note, SolNet, Balance, Date.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate checked by every change handler and by Flex_Ref; it is False only until the end of
    ''' Me_Load, so filling the filter controls does not fire a query per control.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Filled through the ByRef parameter of Reading_Record on each refresh and appended straight
    ''' after the table name.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' The leading space matters: the SELECT becomes "SELECT Top 200 [UUID], ..." or, once P06
    ''' empties it, "SELECT [UUID], ...".
    ''' </summary>
    Dim Limit As String = " Top 200"
    '*******************************************************************************
    ' FrmSLA00 : فاتورة المبيعات |
    '*******************************************************************************
    Private Sub C_Labels()
        ' Captions are looked up by index; TInvoices12(3), (4), (5), (6), (8) and (16) are reused
        ' by Flex_Ref as grid headers and the row-count prefix.
        SetDoubleBuffered(DG)
        '********************
        Text = TInvoices12(0) & " ..."
        Label8.Text = TInvoices12(1) & " : "
        Label7.Text = TInvoices12(2) & " : "
        Label6.Text = TInvoices12(3) & " : "
        Label4.Text = TInvoices12(4) & " : "
        Label5.Text = TInvoices12(5) & " : "
        Label3.Text = TInvoices12(6) & " : "
        Label9.Text = TInvoices12(7) & " : "
        Label2.Text = TInvoices12(8) & " : "
        Label1.Text = TInvoices12(9) & " : "
        '********************
        CheckBox1.Text = TInvoices12(10)
        CheckBox2.Text = TInvoices12(11)
        CheckBox3.Text = TInvoices12(12)
        CheckBox4.Text = TInvoices12(13)
        CheckBox6.Text = TInvoices12(14)
        CheckBox5.Text = TInvoices12(15)
        '********************
        TQty.ToolTipText = TInvoices12(16)
        '********************
        GroupBox1.Text = " " & LCommand(24) & " "
        '********************
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        '********************
        P03.Text = LCommand(30)
        P03.ToolTipText = LCommand(30)
        '********************
        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)
        '********************
    End Sub
    Private Sub Auto_Size()
        ' Called before C_Labels reads TInvoices12.
        Read_TInvoices(12)
        '***************************
        C_Labels()
        '**************
        Top = 60
        Left = 60
        ' Leaves a 60-pixel margin on every side, because Width and Height subtract twice the 60
        ' used for Top and Left.
        Width = My.Forms.FrmMain.ToolStrip1.Width - 120
        Height = My.Forms.FrmMain.Height - 120
        '**************
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        '*****************************
        If DG.RowCount > 0 Then P03.Enabled = True Else P03.Enabled = False
        '*****************************
        If Users_CheckL(0) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
        '*****************************
        TPayE.Enabled = Users_CheckL(0)
    End Sub
    Private Sub Reading_Record(ByRef S1 As String)
        ' Builds the whole WHERE clause into S1 from the current control values; errors are
        ' skipped silently.
        On Error Resume Next
        '*********************************
        If DatabaseType = 1 Then
            ' DatabaseType 1 takes dates wrapped in # and unquoted True/False below; other types
            ' get quoted text.
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Every text filter is a Like '%text%' match with single quotes doubled, so SName "O'Neil"
        ' gives [Name] Like '%O''Neil%' and an empty box gives '%%'. NumInv is checked against
        ' both NumInv and NumOrder. NoInv is an exact match, so it must hold the invoice type set
        ' from the form's Tag.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%') And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"
        '*********************************
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        '*********************************
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        '*********************************
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        '*********************************
        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        '*********************************
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        '*********************************
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        '*********************************
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"
        '*********************************
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        '*********************************
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    Private Sub Flex_Ref()
        ' Because of Resume Next, a failed query still reaches the final Cursor reset.
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is detached from DT before DT is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Balance is computed in the query as SolNet minus SolPay; UUID is selected first and
        ' hidden as column 0.
        STable = "[NumB], [NumInv], [NoInv], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        '*******************************
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & " Order By [Date], [NumB]", DT)
        '******************
        DG.DataSource = DT
        '*******************************
        S_Enabled()
        '*******************************
        DG.Columns(1).HeaderText = TInvoices12(17)
        DG.Columns(2).HeaderText = TInvoices12(8)
        DG.Columns(3).HeaderText = TInvoices12(3)
        DG.Columns(4).HeaderText = TInvoices12(4)
        DG.Columns(5).HeaderText = TInvoices12(5)
        DG.Columns(6).HeaderText = TInvoices12(6)
        DG.Columns(7).HeaderText = TInvoices12(18)
        DG.Columns(8).HeaderText = TInvoices12(19)
        DG.Columns(9).HeaderText = TInvoices12(20)
        '*******************************
        DG.Columns(0).Visible = False
        '*******************************
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 90
        DG.Columns(4).Width = 150
        DG.Columns(5).Width = 150
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 80
        '*******************************
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).DefaultCellStyle.Format = Users_Format
        '*******************************
        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '*******************************
        If DG.RowCount > 0 Then TQty.Text = TInvoices12(16) & " : " & DG.Rows.Count Else TQty.Text = TInvoices12(16) & " : 0"
        '*******************************
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            '*****************
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        '*****************************
        Is_SP = False
        '*****************************
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 50)
        '*****************************
        Read_PartName(TPayE, "Stock_F", "TPayE")
        '********
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 15")
        '*****************************
        Add_Invoices_Type(NoInv)
        '*****************************
        Auto_Size()
        '*****************************
        NoInv.Text = Me.Tag
        '*****************************
        TPayE.Text = Users_PartName
        '*****************************
        Is_SP = True
        '*****************************
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When another database was chosen and no row was picked, the connection goes back to
        ' DataName; with OK it stays on the chosen database.
        If LastDataBase.Text <> "" And DialogResult <> Windows.Forms.DialogResult.OK Then GeneralConnection(DataName, False)
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        '*****************************
        DialogResult = Windows.Forms.DialogResult.Cancel
        '*****************************
        Me.Close()
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        '*****************************
        If DG.RowCount > 0 Then
            ' Closing with OK is allowed only when the grid has rows, the same rule as Enter and
            ' double-click.
            DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Removes the row cap for the rest of this form's life, and refreshes the date range
        ' through Get_Dates before querying.
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged, TPayE.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        ' One handler for all three combo boxes; every filter handler below follows the same Is_SP
        ' check.
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged, NumInv.TextChanged, Note.TextChanged, Customer.TextChanged, SCode.TextChanged, SName.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        '*********************************
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
            '*************************
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        '*********************************
        If Is_SP Then
            Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid from also handling the Enter key before the form closes with OK.
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
