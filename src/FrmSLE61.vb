' Searches the Stock_F table and shows the matches in a grid, so the user can pick one record,
' open it in FrmVELLANO61 for editing, or start a new one. Settings arrive through shared globals
' such as tNoInv, tCodeInv, tCode and gStr, which Me_Load copies into fields. Every filter control
' calls Flex_Ref, which asks Reading_Record for the WHERE clause, appends any TSFilter, loads DT
' and binds it to DG. The Is_SP flag holds back those refreshes until Me_Load has filled every
' control. The LastDataBase selector switches the open connection, and FormClosing switches back
' unless the form closes with OK.
Imports System.Drawing.Printing
Imports ACCOUNT.MdlConnection
Public Class FrmSLE61
    ''' <summary>
    ''' Sets captions from the TInvoices08 and LCommand text tables. CodeInv 24 or 26 picks one pair
    ''' of texts for Label4 and Label1, and 23 or 25 picks another; any other value leaves those two
    ''' labels unchanged. Sum_Rec must already be read, because the window title comes from it.
    ''' </summary>
    Private Sub C_Labels()

        Call SetDoubleBuffered(DG)
        Me.Text = Sum_Rec.Description2 & " ..."
        Label8.Text = TInvoices08(1) & " : "
        Label7.Text = TInvoices08(2) & " : "
        If CodeInv = 24 Or CodeInv = 26 Then
            Label4.Text = TInvoices08(3) & " : "
            Label1.Text = TInvoices08(8) & " : "
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            Label4.Text = TInvoices08(23) & " : "
            Label1.Text = TInvoices08(63) & " : "
        End If
        Label5.Text = TInvoices08(4) & " : "
        Label3.Text = TInvoices08(5) & " : "
        Label9.Text = TInvoices08(6) & " : "
        Label2.Text = TInvoices08(7) & " : "

        CheckBox1.Text = TInvoices08(9)
        CheckBox2.Text = TInvoices08(10)
        CheckBox3.Text = TInvoices08(11)
        CheckBox4.Text = TInvoices08(12)
        CheckBox6.Text = TInvoices08(13)
        CheckBox5.Text = TInvoices08(14)

        TQty.ToolTipText = TInvoices08(15)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(11)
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
#Disable Warning IDE1006 ' تنسيق التسمية
    ''' <summary>
    ''' Scratch DataSet used only by Write_DG, which clears it after each use.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Filled by Read_Sum_Rec in Me_Load; supplies the title, Shortcut1 (which replaces NoInv) and
    ''' Color2 for the grid colour.
    ''' </summary>
    Private Sum_Rec As Sum_Recs
    ''' <summary>
    ''' Holds the current search result bound to DG.
    ''' </summary>
    Private DT As New DataTable
#Enable Warning IDE1006 ' تنسيق التسمية
    ''' <summary>
    ''' UUID of the record last opened by P04; Write_DG reloads that single row by it.
    ''' </summary>
    Private Ni As String
    ''' <summary>
    ''' Caller's value of Users_Check(10), saved while the form clears that flag and restored in
    ''' FormClosing.
    ''' </summary>
    Private Ek As Boolean
    ''' <summary>
    ''' Stays False while Me_Load fills the controls, so their change events do not query; Flex_Ref
    ''' also exits at once while it is False.
    ''' </summary>
    Private Is_SP As Boolean = False
#Disable Warning IDE1006 ' تنسيق التسمية
    Private CodeInv As Byte
    Private NoInv As String
    'SearchDatabase 
    Private Limit As String = " Top 200"
    ''' <summary>
    ''' Extra SQL from the filter dialog, appended after the WHERE clause built by Reading_Record.
    ''' </summary>
    Private TSFilter As String
    Private SWhere As String
#Enable Warning IDE1006 ' تنسيق التسمية
    ''' <summary>
    ''' The column order here fixes the grid indexes: 0 UUID, 1 NumB, 2 NumInv, 3 Name, 4 Customer,
    ''' 5 Note, 6 SolNet, 7 Balance, 8 Date. Flex_Ref and Write_DG both depend on this order.
    ''' </summary>
    Private STable As String
    ''' <summary>
    ''' Must run after Read_Sum_Rec, since it replaces NoInv with Sum_Rec.Shortcut1. It places the
    ''' form 60 px inside the main window: a main window 800 px high gives a form 680 px high.
    ''' </summary>
    Private Sub Auto_Size()
        Call Read_TInvoices(8)
        Call C_Labels()
        NoInv = Sum_Rec.Shortcut1

        Me.Top = 60
        Me.Left = 60
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120
        Me.CheckBox5.Visible = Users_CheckL(126)

        ' With one database the selector is hidden; otherwise it lists every name.
        If DataBasesList.Length = 1 Then
            Me.LastDataBase.Visible = False
            Me.ToolStripSeparator0.Visible = False
        Else
            Me.LastDataBase.Items.AddRange(DataBasesList)
        End If

    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' The Double result is rounded on assignment: a SubTotal 301 px wide gives 100.33, so TQty
        ' becomes 100 px.
        Me.TQty.Width = Me.SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Refreshes only the current grid row after an edit, with no full requery. Column 7 repeats
    ''' the Balance formula: SolNet 500 and SolPay 200 give 300. If the UUID is no longer found, the
    ''' row keeps its old values.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Sql_Text(Ni) & "'", "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then

            Me.DG.Item(1, Me.DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            Me.DG.Item(2, Me.DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            Me.DG.Item(3, Me.DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            Me.DG.Item(5, Me.DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            Me.DG.Item(6, Me.DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
            Me.DG.Item(7, Me.DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            Me.DG.Item(8, Me.DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString

        End If

        ' Emptied so the next call starts from an empty Stock_F table.
        DS.Clear()

    End Sub

    ''' <summary>
    ''' P05 depends on permission 123 but is switched off whenever another database is selected. P03
    ''' and P04 need at least one row, and permission 125 controls copying the grid to the
    ''' clipboard.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(123)

        If Me.DG.RowCount > 0 Then

            P03.Enabled = True
            P04.Enabled = Users_CheckL(122)

        Else

            P03.Enabled = False
            P04.Enabled = False

        End If

        If Me.LastDataBase.Text <> "" Then
            P05.Enabled = False
        End If

        If Users_CheckL(125) Then
            Me.DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            Me.DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference. DatabaseType 1 gets #-delimited dates and bare
    ''' True/False; other types get quoted values and then pass through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(Me.FDate.Value, R_Date) & "# And [Date] <= #" & Format(Me.TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(Me.FDate.Value, R_Date) & "' And [Date] <= '" & Format(Me.TDate.Value, R_Date) & "'"
        End If

#Disable Warning IDE1005 ' استخدم الدالة الموسعة
        ' Each text box becomes a Like '%text%' test, so an empty box gives '%%' and narrows
        ' nothing except rows where the column is NULL. The NumInv box matches either NumInv or
        ' NumOrder, while NoInv and CodeInv must match exactly.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(Me.SCode.Text) & "%' And [Name] Like '%" & Sql_Text(Me.SName.Text) & "%' And [Note] Like '%" & Sql_Text(Me.Note.Text) & "%' And [CCode] Like '%" & Sql_Text(Me.CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Me.Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(Me.SalesMan.Text) & "%' And ([NumInv] Like '%" & Sql_Text(Me.NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(Me.NumInv.Text) & "%') And [NoInv] = '" & Sql_Text(NoInv) & "' And [CodeInv] = " & CodeInv & SSP(12)
#Enable Warning IDE1005 ' استخدم الدالة الموسعة

        If TPayE.Text <> "" Then
#Disable Warning IDE1005 ' استخدم الدالة الموسعة
            S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
#Enable Warning IDE1005 ' استخدم الدالة الموسعة
        End If

        ' Without permission 130, an empty Filter_Parts(7) limits rows to the user's own part name
        ' or a blank TPayE, and a non-empty one is appended as it stands; with permission 130, no
        ' part restriction is added.
        If Filter_Parts(7) = "" And Users_CheckL(130) = False Then
#Disable Warning IDE1005 ' استخدم الدالة الموسعة
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
#Enable Warning IDE1005 ' استخدم الدالة الموسعة
        Else
            If Users_CheckL(130) = False Then
#Disable Warning IDE1005 ' استخدم الدالة الموسعة
                S1 = S1 & Filter_Parts(7)
#Enable Warning IDE1005 ' استخدم الدالة الموسعة
            End If
        End If

        ' All conditions are joined with And. With permissions 127 and 128 both off, or CheckBox1
        ' and CheckBox2 both checked, Send must be both True and False, so no rows come back.
        If Users_CheckL(127) = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If

        If Users_CheckL(127) = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If Users_CheckL(128) = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If

        If Users_CheckL(128) = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox1.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If

        If CheckBox1.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If

        If CheckBox2.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If CheckBox3.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'True'"
        End If

        If CheckBox3.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = True"
        End If

        If CheckBox4.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'False'"
        End If

        If CheckBox4.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = False"
        End If

        If CheckBox5.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox5.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If

        ' Keeps only records whose net amount differs from the amount paid.
        If CheckBox6.Checked = True Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If

        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If

    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal: a'b becomes a''b.
    ''' </summary>
    Private Shared Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Full reload of the grid. The old binding is removed first so that the new DataTable is bound
    ''' freshly.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        Me.DG.DataBindings.Clear()
        Me.DG.DataMember = ""
        Me.DG.ClearSelection()
        Me.DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        STable = "[NumB], [NumInv], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
#Disable Warning IDE1006 ' تنسيق التسمية
        Call Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' Stores the same selection and order, with only the UUID column, in GSearch(18).
        GSearch(18) = "SELECT" & Limit & " [UUID] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(18) = Replace_Sql(GSearch(18))
#Enable Warning IDE1006 ' تنسيق التسمية
        Me.DG.DataSource = DT

        Call S_Enabled()

        Me.DG.Columns(1).HeaderText = TInvoices08(62)
        Me.DG.Columns(2).HeaderText = TInvoices08(7)

        If CodeInv = 24 Or CodeInv = 26 Then
            Me.DG.Columns(3).HeaderText = TInvoices08(3)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            Me.DG.Columns(3).HeaderText = TInvoices08(23)
        End If

        Me.DG.Columns(4).HeaderText = TInvoices08(4)
        Me.DG.Columns(5).HeaderText = TInvoices08(5)
        Me.DG.Columns(6).HeaderText = TInvoices08(20)
        Me.DG.Columns(7).HeaderText = TInvoices08(54)
        Me.DG.Columns(8).HeaderText = TInvoices08(24)

        ' The UUID column is hidden but kept, because P04 reads it from column 0.
        Me.DG.Columns(0).Visible = False

        Me.DG.Columns(1).Width = 70
        Me.DG.Columns(2).Width = 90
        Me.DG.Columns(3).Width = 150
        Me.DG.Columns(4).Width = 150
        Me.DG.Columns(6).Width = 80
        Me.DG.Columns(7).Width = 80
        Me.DG.Columns(8).Width = 80 'Date

        Me.DG.Columns(6).DefaultCellStyle.Format = Users_Format
        Me.DG.Columns(7).DefaultCellStyle.Format = Users_Format

        ' The Note column takes whatever width the fixed-width columns leave over.
        Me.DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If Me.DG.RowCount > 0 Then
            Me.TQty.Text = TInvoices08(15) & " : " & Me.DG.Rows.Count
        Else
            Me.TQty.Text = TInvoices08(15) & " : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Parses Color2 by fixed positions: "200, 220, 240" gives red from characters 0-2, green from
    ''' 5-7 and blue from 10-12. Each part must convert to 0-255, or FromArgb throws. This runs for
    ''' every cell that is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        Me.DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Me.Sum_Rec.Color2.Substring(0, 3)), CInt(Me.Sum_Rec.Color2.Substring(5, 3)), CInt(Me.Sum_Rec.Color2.Substring(10, 3)))
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Escape closes with Cancel; F5 runs the same reload as the filter controls.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Order matters. Is_SP stays False until every control is filled, and Users_Check(10) is saved
    ''' in Ek before it is cleared. With an empty Tag the first load runs at once. Otherwise Tag is
    ''' written into LastDataBase; if it matches an item, that raises SelectedIndexChanged, which
    ''' switches the connection and loads the grid.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Is_SP = False

        Call Get_Dates(Me.FDate.Value, Me.TDate.Value, "Stock_F", 0)
        Me.NoInv = tNoInv
        Me.CodeInv = tCodeInv
        Me.Ek = Users_Check(10)
        Me.TSFilter = ""
        Call Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec)
        Users_Check(10) = False
        Call Read_PartName(Me.TPayE, "Stock_F", "TPayE")
        Me.NumInv.Text = gStr
        Call Read_FSalesMan(Me.SalesMan, CodeInv)
        Me.SCode.Text = tCode
        Me.SName.Text = tName
        Me.CCode.Text = tGroup
        Me.Customer.Text = tCodeR
        Call Auto_Size()
        Me.Is_SP = True

        If Me.Tag = "" Then
            Call Flex_Ref()
        Else
            Me.LastDataBase.Text = Me.Tag
        End If

    End Sub

    ''' <summary>
    ''' Closing with OK keeps the connection to the selected database; any other close returns to
    ''' DataName.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If Me.LastDataBase.Text <> "" And Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            Call GeneralConnection(DataName, False)
        End If

        Users_Check(10) = Ek

    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Picks record number 129 or 130 for the filter dialog by CodeInv. PassGo and SFilter, set by
    ''' that dialog, decide whether the new filter is kept and the grid reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        If CodeInv = 24 Or CodeInv = 26 Then
            T_NumRec = 129
            FrmFilterE.ShowDialog(Me)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            T_NumRec = 130
            FrmFilterE.ShowDialog(Me)
        End If

        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Closes with OK only when the grid has rows.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Passes the current row to the editor through the globals tNoInv, tCodeInv and T_UUID.
    ''' Is_Save(13) is reset first so that afterwards it reflects only this dialog. The Tag "Freeze"
    ''' is set when another database is selected.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If Me.DG.RowCount = 0 Then Exit Sub

        Dim POF As New FrmVELLANO61
        If Me.LastDataBase.Text <> "" Then POF.Tag = "Freeze"
        Call Me.DG.Focus()
        tNoInv = Me.NoInv
        tCodeInv = Me.CodeInv
        Is_Save(13) = False
        New_Edit(13) = Me.P04.Enabled
        T_UUID = Me.DG.Item(0, Me.DG.CurrentRow.Index).Value
        Ni = T_UUID
        POF.ShowDialog(Me)
        ' A save refreshes only this row, through Ni, in Write_DG.
        If Is_Save(13) Then
            Call Write_DG()
        End If

    End Sub

    ''' <summary>
    ''' Opens the editor with an empty T_UUID and New_Edit(13) True. After a save the whole grid is
    ''' reloaded, so the new record appears in date order.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim POF As New FrmVELLANO61
        Is_Save(13) = False
        New_Edit(13) = True
        T_UUID = ""
        tNoInv = Me.NoInv
        tCodeInv = Me.CodeInv
        POF.ShowDialog(Me)
        If Is_Save(13) Then
            Call Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Drops the Top 200 cap for the rest of the form's life, resets the dates and reloads.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Me.Limit = ""
        Call Get_Dates(Me.FDate.Value, Me.TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Me.Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, Note.TextChanged, CCode.TextChanged, Customer.TextChanged, NumInv.TextChanged
        If Me.Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Me.Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged, CheckBox5.CheckedChanged
        If Me.Is_SP = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' An empty choice goes back to DataName. Dates are read again, with flag 1, from the newly
    ''' connected database before reloading.
    ''' </summary>
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        If Me.LastDataBase.Text = "" And Me.Is_SP = True Then
            Call GeneralConnection(DataName, False)
        ElseIf Me.Is_SP = True Then
            Call GeneralConnection(Me.LastDataBase.Text, False)
        End If
        If Me.Is_SP = True Then
            Call Get_Dates(Me.FDate.Value, Me.TDate.Value, "Stock_F", 1)
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' SuppressKeyPress keeps the grid from moving to the next row before the form closes with OK.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Double-click confirms the current row the same way as Enter.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
