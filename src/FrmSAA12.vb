' Lists Stock_F records of one invoice kind for a date range, narrowed by text boxes, combos,
' checkboxes and an optional dialog filter, and lets the user add, open, delete, print, export,
' report and renumber them. Me_Load copies shared globals and the invoice record into form fields,
' builds captions and column lists, then turns Is_SP on and loads the grid once. Flex_Ref is the
' single reload path: Reading_Record builds SWhere, TSFilter is appended, DT feeds the grid and a
' sum query fills the totals. Editor and dialog forms exchange data through shared globals such as
' T_UUID, tNoInv, tCodeInv, Is_Save(8) and PassGo, and a reload follows when they report success.
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridView
Public Class FrmSAA12
    ''' <summary>
    ''' Copied from Inv_Rec.Shortcut1 at load; every grid query requires an exact [NoInv] match on
    ''' it, and it is handed to the editor through tNoInv.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' Copied from tColor; DG_CellFormatting reads characters 0-2, 5-7 and 10-12 as red, green and
    ''' blue, so the string needs at least 13 characters laid out like "200, 220, 255".
    ''' </summary>
    Dim SColor As String
    Dim MeText As String
    ''' <summary>
    ''' Scratch DataSet shared by the sum query, the delete lookup, the report and renumbering; each
    ''' user clears it so the next Read_To_DataSet starts from empty tables.
    ''' </summary>
    Dim DS As New DataSet
    Dim CodeInv As Integer
    ''' <summary>
    ''' Filled by Read_Inv_Rec in Me_Load; Shortcut1, NumInv and SInvQty drive the filter and the
    ''' numbers built by P11.
    ''' </summary>
    Dim Inv_Rec As Inv_Recs
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills the combos, so the change events they raise do not reload;
    ''' Flex_Ref also returns at once while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five list boxes are parallel column lists (serial, field, width, two captions) read by
    ''' Get_Fields and passed to Flex_Size_Caption; the same index refers to the same grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL text taken from the filter dialog (SFilter) and appended after SWhere in every
    ''' query; Auto_Size resets it only at load.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause built by Reading_Record; P03 and P10 reuse it so their totals and report match
    ''' the rows in the grid.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Passed to Read_Records and then used as the column list after [UUID] in the grid SELECT.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Fills captions and tooltips from the TInvoices02 and LCommand text arrays; some buttons
    ''' deliberately use a different index for the tooltip than for the text.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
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
        STotal.ToolTipText = TInvoices02(17)
        SPaid.ToolTipText = TInvoices02(18)
        SBalance.ToolTipText = TInvoices02(19)
        GroupBox1.Text = " " + LCommand(24) + " "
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
        P11.Text = LCommand(75)
        P11.ToolTipText = LCommand(87)
        P12.Text = LCommand(25)
        P12.ToolTipText = LCommand(102)
    End Sub
    ''' <summary>
    ''' Writes the whole WHERE clause into S1 from the filter controls, user flags and form fields;
    ''' errors are skipped by On Error Resume Next, so a failing step leaves S1 partly built.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 takes Access date literals between # signs; other types take quoted
        ' strings, and the same split applies to Boolean literals below.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes Like '%text%' with single quotes doubled, so an empty box adds
        ' '%%' and filters nothing; NumInv text matches either [NumInv] or [NumOrder]. NoInv and
        ' CodeInv are always exact matches.
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") & "%' And ([NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' Or [NumOrder] Like '%" & NumInv.Text.Replace("'", "''") & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(5)
        ' Index 0 of SSend means no filter; higher indexes map to the stored value one lower, e.g.
        ' index 2 compares [SSend] to '1'.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"

        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"
        End If

        ' Without a Filter_Parts(7) clause and with flag 60 off, rows are limited to the user's
        ' own TPayE or a blank one; with flag 60 on no TPayE restriction is added here.
        If Filter_Parts(7) = "" And Users_CheckL(60) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_CheckL(60) = False Then
            S1 = S1 & Filter_Parts(7)
        End If

        ' Clauses are all joined with And, so when flags 57 and 58 are both False, or opposite
        ' checkboxes are both ticked, [Send] or [Audit] must equal both values and no row matches.
        If Users_CheckL(57) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(57) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(58) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(58) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox1.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        ' Keeps only rows whose [SolNet] and [SolPay] differ, i.e. not settled in full.
        If CheckBox6.Checked = True Then S1 = S1 & " And [SolNet] <> [SolPay]"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Only non-Access databases get the finished string passed through Replace_Sql; the Access
        ' form is used as built.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists; must run before Flex_Ref, since STable and the list contents
    ''' decide which columns the grid SELECT returns and how they are sized.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        ' Index 0 is a hidden UUID entry with width 0, matching grid column 0 that Flex_Ref always
        ' selects first; Read_Records appends the remaining columns after it.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 9)
    End Sub
    ''' <summary>
    ''' Read_TInvoices(2) runs first because C_Labels reads TInvoices02; the form is then placed 20
    ''' pixels inside the main window on each side.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(2)
        Call C_Labels()
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        TSFilter = ""
        CheckBox5.Visible = Users_CheckL(56)
    End Sub
    ''' <summary>
    ''' Splits SubTotal's width evenly among the four total labels, e.g. 800 pixels gives 200 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Sets button rights after each load or delete from the Users_CheckL flags; with no rows,
    ''' buttons that act on a record are turned off.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(53)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(54)
            P04.Enabled = Users_CheckL(52)
            P06.Enabled = Users_CheckL(55)
            P09.Enabled = Users_CheckL(55)
            P10.Enabled = Users_CheckL(55)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Runs after both branches, so P08 follows flag 0 even when the grid is empty, overriding
        ' the False set above.
        P08.Enabled = Users_CheckL(0)
        ' Grid copy to the clipboard follows P06, so copying needs the same right as printing.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Single reload path: rebuilds SWhere, refills DT, rebinds the grid, resets button states and
    ''' column layout, then recomputes the four total labels.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before DT is refilled so it does not react to the table changing
        ' underneath it.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' GSearch(6) keeps a UUID-only query with the same filter and order as the grid for use
        ' outside this form.
        GSearch(6) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(6) = Replace_Sql(GSearch(6))
        DG.DataSource = DT
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices02(16) & " : " & DG.Rows.Count
            ' Totals come from a separate Sum query with the same filter; Sum over nothing gives
            ' DBNull, whose ToString is "" and Val("") is 0. Balance is STotal minus SSolPay, e.g.
            ' 1500 - 1200 = 300, rounded to Users_Digits and formatted with Users_Format.
            Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices02(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices02(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices02(19) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices02(17) + " : 0"
                SPaid.Text = TInvoices02(18) + " : 0"
                SBalance.Text = TInvoices02(19) + " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices02(16) + " : 0"
            STotal.Text = TInvoices02(17) + " : 0"
            SPaid.Text = TInvoices02(18) + " : 0"
            SBalance.Text = TInvoices02(19) + " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for each formatted cell and reapplies the form color to normal rows and white to
    ''' alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: Read_Inv_Rec must fill Inv_Rec before NoInv is taken from it, and Is_SP stays
    ''' False until the dates, TPayE, SalesMan and SSend lists are filled, so only the final
    ''' Flex_Ref queries.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_Inv_Rec(0, tNoInv, tCodeInv, Inv_Rec)
        MeText = gStr
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Inv_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Auto_Size()
        Call Read_FSalesMan(SalesMan, CodeInv)
        Call Read_ProductStatus(SSend, True)
        Me.Text = MeText & " ..."
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' T_NumRec is set before the filter dialog opens; when it sets PassGo, its SFilter becomes
    ''' TSFilter and stays in force for later reloads.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 9
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected records and their linked rows after Check_Sync and, if Users_Check(1)
    ''' is set, a Yes/No prompt; without the prompt T_NumRec is set to 6, the Yes result.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each Row_Aus As DataGridViewRow In DG.SelectedRows
                ' Columns 25 and 24 are positions in the layout from Get_Fields; a row failing
                ' either check is skipped with a message and the loop moves on.
                If Check_For_Quarter(DG.Item(25, Row_Aus.Index).Value) = True Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                ElseIf Check_For_PartName(DG.Item(24, Row_Aus.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    T_UUID = DG.Item(0, Row_Aus.Index).Value
                    Last_UUID_History = DG.Item(0, Row_Aus.Index).Value
                    ' The record is reread so the history entry gets NumInv, NoInv, name, amount
                    ' and currency; a UUID no longer in Stock_F is skipped.
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                    tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                    tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                    Call History_Check(73, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
                    Call RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                    Call RemoveContractLink(T_UUID, "")
                    ' Removes every table row keyed by this UUID, each table using its own key
                    ' column.
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    Application.DoEvents()
                    DG.Rows.RemoveAt(Row_Aus.Index)
                    Call Close_History()
                    DS.Clear()
                End If
            Next Row_Aus
            Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()
            ' The count comes from the rows left in the grid, while the sums are requeried with
            ' the same SWhere and TSFilter as in Flex_Ref.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices02(16) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices02(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices02(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices02(19) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices02(17) + " : 0"
                    SPaid.Text = TInvoices02(18) + " : 0"
                    SBalance.Text = TInvoices02(19) + " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices02(16) + " : 0"
                STotal.Text = TInvoices02(17) + " : 0"
                SPaid.Text = TInvoices02(18) + " : 0"
                SBalance.Text = TInvoices02(19) + " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmSNA12 on the current row from the button or a grid double-click; New_Edit(8) copies
    ''' P04.Enabled, so a double-click still opens the record when P04 is disabled, but with that
    ''' flag False.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmSNA12 As New FrmSNA12
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(8) = False
        New_Edit(8) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' With Show the call returns at once and the Is_Save check below runs while the editor is
        ' still open; only the ShowDialog path checks after the user closes it.
        If Users_Check(10) = True Then
            FrmSNA12.Show(Me)
        Else
            FrmSNA12.ShowDialog(Me)
            FrmSNA12.Dispose()
        End If
        If Is_Save(8) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Same flow as P04, but T_UUID is cleared and New_Edit(8) forced True instead of using the
    ''' current row.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmSNA12 As New FrmSNA12
        Is_Save(8) = False
        New_Edit(8) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            FrmSNA12.Show(Me)
        Else
            FrmSNA12.ShowDialog(Me)
            FrmSNA12.Dispose()
        End If
        If Is_Save(8) = True Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read when printing; the footer repeats the four
        ' total labels.
        Header = "* " + MeText + " *"
        Footer = TQty.Text + "    " + STotal.Text + "    " + SPaid.Text + "    " + SBalance.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets FDate and TDate through Get_Dates, then reloads.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column dialog reports PassGo, the lists and STable are rebuilt before reloading so
    ''' the new columns are selected.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 9
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' The report reads Stock_F_G with the grid's SWhere and TSFilter; the date range goes through
    ''' F_Date and T_Date.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        ClassReportA.Print_Crystal(DS, 69, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers records in date then Number order, starting at 1, and writes the new number to
    ''' Stock_F, ACC_D and ACC_E, creating a missing ACC_D row first.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
            Call History_Check(74, "", "", "")
            Dim NumB As Integer = 1
            Dim NumRec As Integer
            Dim NumInv As String
            Dim RowNoInv As String
            Dim Count_Inv As String
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            If Inv_Rec.NumInv = "" Then
                ' With no NumInv prefix in Inv_Rec, rows of a fixed CodeInv set are taken;
                ' otherwise rows whose NoInv or NoInvE equals this form's NoInv. Both are limited
                ' to the user's TPayE.
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [TPayE] = '" + Replace(Users_PartName, "'", "''") + "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" + Replace(Users_PartName, "'", "''") + "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For R As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                ' Errors are skipped, so Err is cleared each pass and checked before every write;
                ' the first error shows its text and ends the loop, leaving earlier rows already
                ' renumbered.
                Err.Clear()
                T_UUID = DS.Tables("Stock_F").Rows(R).Item("UUID").ToString
                RowNoInv = DS.Tables("Stock_F").Rows(R).Item("NoInv").ToString
                Count_Inv = DS.Tables("Stock_F").Rows(R).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(R).Item("Number").ToString
                ' The number joins the year when non-zero, part code, prefix and NumB, padded by
                ' SInvQty when set; e.g. year 0, part code "A", prefix "S", NumB 7 and SInvQty
                ' "000" give "AS007".
                If Users_Year <> 0 And Inv_Rec.SInvQty <> "" Then
                    NumInv = Users_Year & Users_PartCode & Inv_Rec.NumInv & NumB.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year = 0 And Inv_Rec.SInvQty <> "" Then
                    NumInv = Users_PartCode & Inv_Rec.NumInv & NumB.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Inv_Rec.SInvQty = "" Then
                    NumInv = Users_Year & Users_PartCode & Inv_Rec.NumInv & NumB
                Else
                    NumInv = Users_PartCode & Inv_Rec.NumInv & NumB
                End If
                Last_UUID_History = T_UUID
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    ' CodeInv picks the ACC_D record type passed to Read_NumB_ACC_D and
                    ' Add_Empty_Rec: 0 or 2 uses 16, 23 or 25 uses 14, 33 or 36 uses 13.
                    If DS.Tables("Stock_F").Rows(R).Item("CodeInv").ToString = 0 Or DS.Tables("Stock_F").Rows(R).Item("CodeInv").ToString = 2 Then
                        Call Read_NumB_ACC_D(16, "", "", "", NumRec, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 16, NumInv, RowNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(R).Item("CodeInv").ToString = 23 Or DS.Tables("Stock_F").Rows(R).Item("CodeInv").ToString = 25 Then
                        Call Read_NumB_ACC_D(14, "", "", "", NumRec, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 14, NumInv, RowNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(R).Item("CodeInv").ToString = 33 Or DS.Tables("Stock_F").Rows(R).Item("CodeInv").ToString = 36 Then
                        Call Read_NumB_ACC_D(13, "", "", "", NumRec, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 13, NumInv, RowNoInv, T_UUID)
                    End If
                    ' Copies the Stock_F row's values into the new ACC_D row; SolM is written with
                    ' the invariant culture so its decimal separator is always a dot, e.g. 12.5.
                    If Err.Number = 0 Then DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumRec & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(R).Item("Date").ToString), S_Date) & "', [NoInv] = '" & DS.Tables("Stock_F").Rows(R).Item("NoInv").ToString.Replace("'", "''") & "', [NoInvE] = '" & DS.Tables("Stock_F").Rows(R).Item("NoInvE").ToString.Replace("'", "''") & "', [Money] = '" & DS.Tables("Stock_F").Rows(R).Item("Money").ToString.Replace("'", "''") & "', [SolM] = " & Val(DS.Tables("Stock_F").Rows(R).Item("SolM").ToString).ToString(Globalization.CultureInfo.InvariantCulture) & ", [Note] = '" & DS.Tables("Stock_F").Rows(R).Item("Note").ToString.Replace("'", "''") & "', [NameD] = '" & DS.Tables("Stock_F").Rows(R).Item("TPayE").ToString.Replace("'", "''") & "', [SP] = " & Change_To_String(CType(DS.Tables("Stock_F").Rows(R).Item("SP").ToString, Boolean)), " Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", NumInv, RowNoInv, 0, False)
                Else
                    ' An existing ACC_D row keeps its Number, which becomes the new [NumRec] in
                    ' Stock_F below.
                    tNumInv = CInt(DS.Tables("ACC_D").Rows(0).Item("Number").ToString)
                    If Err.Number = 0 Then DataUpDate("ACC_D", "NumRec = '" & NumInv.Replace("'", "''") & "', NumInv = " & T_NumRec & ", [Note] = '" & DS.Tables("Stock_F").Rows(R).Item("Note").ToString.Replace("'", "''") & "'", " Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", Count_Inv, RowNoInv, 0, False)
                End If
                If Err.Number = 0 Then DataUpDate("ACC_E", "[SNumDoc] = '" & NumInv.Replace("'", "''") & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID.Replace("'", "''") & "'", Count_Inv, RowNoInv, 0, False)
                If Err.Number = 0 Then DataUpDate("Stock_F", "[NumB] = " & NumB & ", [NumInv] = '" & NumInv.Replace("'", "''") & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", Count_Inv, RowNoInv, 0, False)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Exit For
                End If
                ' The ACC_D table is emptied so the next row's lookup does not see this row's
                ' match.
                DS.Tables("ACC_D").Clear()
                NumB += 1
                Application.DoEvents()
            Next R
            DS.Clear()
            Call Flex_Ref()
            Call Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Runs the backup for this NoInv unless Check_Sync stops it.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) Then Exit Sub
        BackUp_Database_Invoices_Access(NoInv)
    End Sub
    ''' <summary>
    ''' Combo changes reload at once, but only after load has set Is_SP.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Filter boxes reload only on Enter, not on each keystroke.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SalesMan.KeyDown, FDate.KeyDown, TDate.KeyDown, SSend.KeyDown, Note.KeyDown, NumInv.KeyDown, TPayE.KeyDown, Customer.KeyDown, CCode.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current record like P04; SuppressKeyPress keeps the grid from acting on the
    ''' Enter itself, so CurrentRow stays on the chosen row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmSNA12 As New FrmSNA12
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(8) = False
            New_Edit(8) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmSNA12.Show(Me)
            Else
                FrmSNA12.ShowDialog(Me)
                FrmSNA12.Dispose()
            End If
            If Is_Save(8) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
