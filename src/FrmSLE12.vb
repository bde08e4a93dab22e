' Lists records of the Stock_F table for one invoice kind (NoInv, CodeInv) and lets the user pick,
' edit or add one. Me_Load copies shared values into the filter controls while Is_SP is False, so
' filling them runs no query, then sets Is_SP to True so every later control change calls
' Flex_Ref. Flex_Ref gets its WHERE clause from Reading_Record, binds the rows to DG and stores a
' UUID-only copy of the query in GSearch(6). Enter, double-click or P03 closes the form with
' DialogResult.OK on the current row. LastDataBase can switch the connection, and closing without
' OK switches it back to DataName.
Imports MySql.Data.MySqlClient
Imports ADODB
Imports Microsoft.SqlServer.Management.Smo
Imports Analog
Public Class FrmSLE12
    ''' <summary>
    ''' UUID of the row opened for editing in P04_Click; Write_DG uses it to reload that row.
    ''' </summary>
    Private Ni As String
    ''' <summary>
    ''' Holds the value Users_Check(10) had at load; Me_Load sets the flag to False and
    ''' Me_FormClosing puts this value back.
    ''' </summary>
    Private Ek As Boolean
    Private CodeInv As Byte
    Private NoInv As String
    Private DS As New DataSet
    Private Inv_Rec As Inv_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Gate for Flex_Ref and the change handlers; False until Me_Load has filled the controls.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Put right after SELECT; P06 sets it to "", so every query after that in this form is
    ''' unlimited.
    ''' </summary>
    Private Limit As String = " Top 200"
    ''' <summary>
    ''' TSFilter is the extra clause from FrmFilterE, added after SWhere; SWhere is rebuilt on each
    ''' refresh and STable is the column list.
    ''' </summary>
    Private TSFilter, SWhere, STable As String

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        ' Inv_Rec is filled by Read_Inv_Rec in Me_Load before Auto_Size calls this.
        Me.Text = Inv_Rec.Description2 + " ..."
        Label8.Text = TInvoices02(1) + " : "
        Label7.Text = TInvoices02(2) + " : "
        Label6.Text = TInvoices02(3) + " : "
        Label4.Text = TInvoices02(24) + " : "
        Label5.Text = TInvoices02(5) + " : "
        Label3.Text = TInvoices02(6) + " : "
        Label9.Text = TInvoices02(7) + " : "
        Label2.Text = TInvoices02(8) + " : "
        Label1.Text = TInvoices02(9) + " : "
        CheckBox1.Text = TInvoices02(10)
        CheckBox2.Text = TInvoices02(11)
        CheckBox3.Text = TInvoices02(12)
        CheckBox4.Text = TInvoices02(13)
        CheckBox6.Text = TInvoices02(14)
        CheckBox5.Text = TInvoices02(15)

        TQty.ToolTipText = TInvoices02(16)

        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        ' This tooltip takes index 12 while the text takes 11.
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30)
        P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)
    End Sub

    Private Sub Auto_Size()
        ' Runs before C_Labels, which reads its captions from TInvoices02.
        Read_TInvoices(2)
        C_Labels()
        ' Replaces the tNoInv value set in Me_Load, so queries filter on Shortcut1.
        NoInv = Inv_Rec.Shortcut1

        Me.Top = 60
        Me.Left = 60
        ' Leaves a 60-pixel margin on each side: Left is 60 and Width is 120 less than the main
        ' tool strip.
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120

        CheckBox5.Visible = Users_CheckL(56)
        ' With only one database there is nothing to switch to, so the selector and its separator
        ' are hidden.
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

    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" + Ni.Replace("'", "''") + "'", "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' Cells 1 to 9 follow the same order as STable in Flex_Ref, with cell 0 as the hidden
            ' UUID, so both must change together.
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = ProductStatus2(Val(DS.Tables("Stock_F").Rows(0).Item("Ssend").ToString))
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
            ' Balance is SolNet minus SolPay, the same sum as the Balance column in Flex_Ref;
            ' SolNet 500 and SolPay 200 give 300.
            DG.Item(8, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
        End If

        ' Empties DS so the next read starts with no rows.
        DS.Clear()
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(53)

        If DG.RowCount > 0 Then
            P03.Enabled = True
            ' Editing needs a row and flag 52; choosing (P03) needs only a row.
            P04.Enabled = Users_CheckL(52)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If

        ' When another database is selected, adding is always off, whatever flag 53 says.
        If LastDataBase.Text <> "" Then
            P05.Enabled = False
        End If

        If Users_CheckL(55) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole WHERE clause into S1. DatabaseType 1 puts dates in # and compares booleans
    ''' without quotes; other types quote both.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) + "# And [Date] <= #" & Format(TDate.Value, R_Date) + "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) + "' And [Date] <= '" & Format(TDate.Value, R_Date) + "'"
        End If
        ' Each text box adds Like '%text%', so an empty box matches any non-null value. The NumInv
        ' box matches either NumInv or NumOrder.
        S1 = S1 + " And [Code] Like '%" + SCode.Text.Replace("'", "''") + "%' And [Name] Like '%" + SName.Text.Replace("'", "''") + "%' And [Note] Like '%" + Note.Text.Replace("'", "''") + "%' And [CCode] Like '%" + CCode.Text.Replace("'", "''") + "%' And [Customer] Like '%" + Customer.Text.Replace("'", "''") + "%' And [SalesMan] Like '%" + SalesMan.Text.Replace("'", "''") + "%' And ([NumInv] Like '%" + NumInv.Text.Replace("'", "''") + "%' Or [NumOrder] Like '%" + NumInv.Text.Replace("'", "''") + "%') And [NoInv] = '" + NoInv + "' And [CodeInv] = " & CodeInv & SSP(5)

        If SSend.SelectedIndex > 0 Then
            ' Index 0 means no status filter. Index n filters on status n-1, so index 3 gives
            ' [SSend] = '2'.
            S1 = S1 + " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        End If
        If TPayE.Text <> "" Then
            S1 = S1 + " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"
        End If

        ' With flag 60 off, rows are limited either to the user's part name or a blank TPayE, or
        ' to the clause in Filter_Parts(7) when that is not empty. With flag 60 on, neither is
        ' added.
        If Filter_Parts(7) = "" And Not Users_CheckL(60) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(60) Then S1 = S1 + Filter_Parts(7)
        End If

        If Not Users_CheckL(57) And Not DatabaseType = 1 Then
            S1 = S1 + " And [Send] = 'False'"
        End If
        If Not Users_CheckL(57) And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = False"
        End If
        If Not Users_CheckL(58) And Not DatabaseType = 1 Then
            S1 = S1 + " And [Send] = 'True'"
        End If
        If Not Users_CheckL(58) And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = True"
        End If

        If CheckBox1.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [Send] = 'True'"
        End If
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = True"
        End If
        If CheckBox2.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [Send] = 'False'"
        End If
        If CheckBox2.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = False"
        End If
        If CheckBox3.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = True"
        End If
        If CheckBox4.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = False"
        End If

        If CheckBox5.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [SP] = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [SP] = True"
        End If

        ' Keeps only rows with a balance left to pay.
        If CheckBox6.Checked Then
            S1 = S1 + " And [SolNet] <> [SolPay]"
        End If

        If Not Is_SP Then
            S1 = S1 + " And [Number] = 0"
        End If

        If Not DatabaseType = 1 Then
            ' Runs last, so Replace_Sql gets the complete clause.
            S1 = Replace_Sql(S1)
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        ' Unbinds the grid before DT is reloaded and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        If DatabaseType = 1 Then
            ' Both forms map Ssend codes 0 to 3 to ProductStatus2(0..3) and any other value to
            ' ProductStatus2(4), matching what Write_DG shows for one row.
            STable = "[NumB], [NumInv], IIf ([Ssend] = '0', '" + ProductStatus2(0) + "', IIf([Ssend] = '1', '" + ProductStatus2(1) + "', IIf([Ssend] = '2', '" + ProductStatus2(2) + "', IIf([Ssend] = '3', '" + ProductStatus2(3) + "', '" + ProductStatus2(4) + "')))) AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        Else
            STable = "[NumB], [NumInv], CASE [Ssend] WHEN '0' THEN '" + ProductStatus2(0) + "' WHEN '1' THEN '" + ProductStatus2(1) + "' WHEN '2' THEN '" + ProductStatus2(2) + "' WHEN '3' THEN '" + ProductStatus2(3) + "' ELSE '" + ProductStatus2(4) + "' END AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        End If
        ' [UUID] comes first so it is column 0, which is hidden below and read by P04_Click.
        Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM Stock_F" + SWhere + TSFilter + " Order By [Date], [NumB]", DT)

        ' Same filter and order as the grid query, but selects only UUIDs.
        GSearch(6) = "SELECT" + Limit + " [UUID] FROM Stock_F" + SWhere + TSFilter + " Order By [Date], [NumB]"
        If Not DatabaseType = 1 Then
            GSearch(6) = Replace_Sql(GSearch(6))
        End If

        DG.DataSource = DT
        S_Enabled()
        DG.Columns(1).HeaderText = TInvoices02(45)
        DG.Columns(2).HeaderText = TInvoices02(8)
        DG.Columns(3).HeaderText = TInvoices02(3)
        DG.Columns(4).HeaderText = TInvoices02(24)
        DG.Columns(5).HeaderText = TInvoices02(5)
        DG.Columns(6).HeaderText = TInvoices02(6)
        DG.Columns(7).HeaderText = TInvoices02(21)
        DG.Columns(8).HeaderText = TInvoices02(19)
        DG.Columns(9).HeaderText = TInvoices02(25)

        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 150
        DG.Columns(5).Width = 150

        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 80

        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).DefaultCellStyle.Format = Users_Format

        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The count is of loaded rows, so it is at most 200 while Limit is set.
        If DG.RowCount > 0 Then TQty.Text = TInvoices02(16) + " : " & DG.Rows.Count Else TQty.Text = TInvoices02(16) + " : 0"
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Reads Color2 at fixed places, 0, 5 and 10, three digits each; "200, 220, 240" gives red
        ' 200, green 220, blue 240.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        NoInv = tNoInv
        CodeInv = tCodeInv
        Ek = Users_Check(10)
        TSFilter = ""
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        ' Kept False while this form is open; Ek holds the old value.
        Users_Check(10) = False

        Read_PartName(TPayE, "Stock_F", "TPayE")
        NumInv.Text = gStr
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)
        SCode.Text = tCode : SName.Text = tName : CCode.Text = tGroup : Customer.Text = tCodeR
        Auto_Size()
        Is_SP = True
        ' An empty Tag loads rows at once. Otherwise the Tag text goes into LastDataBase, and if
        ' it selects an item, that handler switches connection and refreshes, since Is_SP is
        ' already True.
        If Me.Tag = "" Then
            Flex_Ref()
        Else
            LastDataBase.Text = Me.Tag
        End If
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' After OK the connection stays on the chosen database for the caller; otherwise it goes
        ' back to DataName.
        If LastDataBase.Text <> "" And DialogResult <> DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 109
        FrmFilterE.ShowDialog(Me)
        ' PassGo and SFilter are read after FrmFilterE closes; SFilter replaces any earlier filter
        ' and is not added to it.
        If PassGo Then
            TSFilter = SFilter

            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        ' This local shadows the P03 button inside this method.
        Dim P03 As New FrmVELLANO12
        ' "Freeze" is set only when another database is selected.
        If LastDataBase.Text <> "" Then P03.Tag = "Freeze"
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(8) = False
        ' The dialog gets the same edit right that enabled this button.
        New_Edit(8) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        P03.ShowDialog(Me)
        ' Only the current row is refreshed, with no new query, so a row that no longer fits the
        ' filters stays in the grid.
        If Is_Save(8) Then Write_DG()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim P03 As New FrmVELLANO12
        Is_Save(8) = False
        New_Edit(8) = True
        ' An empty UUID opens FrmVELLANO12 for a new record; after a save the whole grid is
        ' reloaded to show it.
        T_UUID = ""

        tNoInv = NoInv
        tCodeInv = CodeInv

        P03.ShowDialog(Me)

        If Is_Save(8) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Removes the 200-row limit and resets the date range, then reloads.
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        Flex_Ref()
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each keystroke in these boxes runs a new query.
    ''' </summary>
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, CCode.TextChanged, Customer.TextChanged, Note.TextChanged, NumInv.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        ' An empty selection goes back to the main database DataName; otherwise it connects to the
        ' chosen one. Dates are then reset for that database before reloading.
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If

        If Is_SP Then
            Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid from moving to the next row on Enter, so the row the caller gets is
            ' the one the user saw selected.
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
