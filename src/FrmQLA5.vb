' Searches voucher records in the ACC_K table and shows them in a grid, where the user can pick
' one (OK), open it for editing, or create a new one through FrmQNA5. Me_Load copies shared
' globals into fields, loads Doc_Rec and the captions, presets the filter boxes, then sets Is_SP
' and loads the grid. From then on, every filter control's change handler calls Flex_Ref, which
' gets its WHERE clause from Reading_Record and binds DT to the grid. After an edit, Write_DG
' refreshes only the current row. Choosing another database reconnects, and closing without OK
' returns to DataName.
Option Explicit On
Imports System.Data.OleDb
Public Class FrmQLA5
#Region "Dim"
    ''' <summary>
    ''' C holds FoFo from load time; only the values 1 and 2 add extra status conditions in
    ''' Reading_Record. Ek keeps Users_Check(10) so it can be restored on close.
    ''' </summary>
    Dim C As Integer, CodeInv As Byte, Ek As Boolean
    Dim DS As New DataSet, Doc_Rec As Doc_Recs, DT As New DataTable
    ''' <summary>
    ''' Is_SP gates every reload, so presetting the filter boxes during load runs no queries. Limit
    ''' caps the result at 200 rows until P06 clears it. TSFilter holds extra SQL from FrmFilterA,
    ''' appended after the WHERE clause.
    ''' </summary>
    Dim NoInv, Ni As String, Is_SP As Boolean = False, Limit As String = " Top 200", TSFilter As String
    Dim SWhere, STable As String
    ''' <summary>
    ''' Set by the caller before showing the form; when C = 2 it picks the extra filter in
    ''' Reading_Record and the Code2 preset in Me_Load.
    ''' </summary>
    Public ACC_S_CodeInv As Byte = 0
#End Region
    ''' <summary>
    ''' Captions come from the TVoucher04 and LCommand text arrays, so Read_TVoucher(4) and
    ''' Read_Doc_Rec must run first. The status boxes use DocumentStatus1(0..5), the same order as
    ''' the NumCode3 values tested in Reading_Record.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = Doc_Rec.Description1 & " ..."
        Label3.Text = TVoucher04(1) & " : "
        Label4.Text = TVoucher04(2) & " : "
        Label9.Text = TVoucher04(3) & " : "
        Label10.Text = TVoucher04(4) & " : "
        Label8.Text = TVoucher04(5) & " : "
        Label1.Text = TVoucher04(6) & " : "
        Label2.Text = TVoucher04(7) & " : "
        Label6.Text = TVoucher04(8) & " : "
        Label11.Text = TVoucher04(9) & " : "
        Label12.Text = TVoucher04(10) & " : "
        CheckBox1.Text = TVoucher04(11)
        CheckBox2.Text = TVoucher04(12)
        CheckBox3.Text = TVoucher04(13)
        CheckBox4.Text = TVoucher04(14)
        CheckBox5.Text = TVoucher04(15)
        CheckBox6.Text = TVoucher04(16)
        Label7.Text = TVoucher04(17)
        CheckBox7.Text = DocumentStatus1(0)
        CheckBox8.Text = DocumentStatus1(1)
        CheckBox9.Text = DocumentStatus1(2)
        CheckBox10.Text = DocumentStatus1(3)
        CheckBox11.Text = DocumentStatus1(4)
        CheckBox12.Text = DocumentStatus1(5)
        TQty.ToolTipText = TVoucher04(18)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12) : P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15) : P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub
    ''' <summary>
    ''' Read_TVoucher(4) must precede C_Labels. NoInv is replaced here by Doc_Rec.Shortcut1, so
    ''' queries filter on that value rather than on the tNoInv used to load Doc_Rec. The form fills
    ''' the main window with a 60 pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(4)
        C_Labels()
        NoInv = Doc_Rec.Shortcut1
        Top = 60
        Left = 60
        Width = FrmMain.ToolStrip1.Width - 120
        Height = FrmMain.Height - 120
        CheckBox5.Visible = Users_CheckL(46)
        ' With a single database the picker and its separator are hidden, so LastDataBase.Text
        ' stays empty.
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Rereads the record whose UUID is Ni and rewrites cells 1 to 10 of the current row, in the
    ''' same column order as Flex_Ref's SELECT (column 0 is the UUID). If no record is found the row
    ''' is left unchanged.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Ni & "'", "ACC_K", DS)
        If DS.Tables("ACC_K").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0)("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0)("Type").ToString
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0)("Name1").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0)("Customer").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0)("Name2").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString)
            ' Balance is Amount minus SolPay; for example, 500 and 200 give 300, the same value
            ' the SQL computes as Balance.
            DG.Item(8, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString)
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0)("TDate").ToString
            DG.Item(10, DG.CurrentRow.Index).Value = DocumentStatus1(Val(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString))
        End If
        ' Clearing DS keeps stale ACC_K rows out of the next call.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' P05 (new) follows its permission but is turned off while another database is shown. P03
    ''' (select) and P04 (edit) need at least one row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(42)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If LastDataBase.Text <> "" Then P05.Enabled = False
        If Users_CheckL(45) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else : DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes so that text stays inside an SQL literal; for example, O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference. DatabaseType 1 delimits dates with # and
    ''' compares booleans bare; other types quote both.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [TDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [TDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' An empty box gives Like '%%', which matches any non-null value, so blank fields do not
        ' narrow the result. NumDoc's text matches either NumDoc or SPayE.
        S1 = S1 & " And [Code1] Like '%" & Sql_Text(Code1.Text) & "%' And [Name1] Like '%" & Sql_Text(Name1.Text) & "%' And [Code2] Like '%" & Sql_Text(Code2.Text) & "%' And [Name2] Like '%" & Sql_Text(Name2.Text) & "%' And [Code3] Like '%" & Sql_Text(Code3.Text) & "%' And [Name3] Like '%" & Sql_Text(Name3.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [Type] Like '%" & Sql_Text(SType.Text) & "%' And ([NumDoc] Like '%" & Sql_Text(NumDoc.Text) & "%' Or [SPayE] Like '%" & Sql_Text(NumDoc.Text) & "%') And [NoInv] = '" & NoInv & "'" & SSP(4)
        ' SPay is matched exactly, and only when a value is chosen.
        If SPay.Text <> "" Then S1 = S1 & " And [SPay] = '" & Sql_Text(SPay.Text) & "'"
        ' Without permission 50, rows are limited to the user's part name or a blank SPay, unless
        ' Filter_Parts(3) supplies its own clause.
        If Filter_Parts(3) = "" And Users_CheckL(50) = False Then
            S1 = S1 & " And (SPay = '" & Replace(Users_PartName, "'", "''") & "' Or SPay = '')"
        ElseIf Users_CheckL(50) = False Then : S1 = S1 & Filter_Parts(3)
        End If
        ' Each missing permission (47 or 48) hides one Send value.
        If Users_CheckL(47) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(47) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(48) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(48) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        ' The checkbox conditions are joined with And, so checking both boxes of a pair (1 and 2,
        ' or 3 and 4) returns no rows.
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
        ' CheckBox6 keeps rows whose status is neither 0 nor 3 and whose date is today or earlier.
        If CheckBox6.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= '" & Format(Now.Date, R_Date) & "'"
        If CheckBox6.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= #" & Format(Now.Date, R_Date) & "#"
        ' Each status box adds an equality test. Because they are joined with And, checking two of
        ' 7 to 11 returns nothing.
        If CheckBox7.Checked = True Then S1 = S1 & " And [NumCode3] = 0"
        If CheckBox8.Checked = True Then S1 = S1 & " And [NumCode3] = 1"
        If CheckBox9.Checked = True Then S1 = S1 & " And [NumCode3] = 2"
        If CheckBox10.Checked = True Then S1 = S1 & " And [NumCode3] = 3"
        If CheckBox11.Checked = True Then S1 = S1 & " And [NumCode3] = 4"
        If CheckBox12.Checked = True Then S1 = S1 & " And [EmDate] <> ''"
        ' With C = 1, statuses are limited to 1, 2 and 4. With C = 2, ACC_S_CodeInv selects the
        ' rule: 0 or 4 gives the same status rule, 1 requires EnDate and EmDate both blank, 2
        ' requires EmDate blank with EnDate set, and 3 requires status 4.
        If C = 1 Then
            S1 = S1 & " And ([NumCode3] = 4 OR [NumCode3] = 2 OR [NumCode3] = 1)"
        ElseIf C = 2 Then
            If ACC_S_CodeInv = 0 Or ACC_S_CodeInv = 4 Then S1 = S1 & " And ([NumCode3] = 4 OR [NumCode3] = 2 OR [NumCode3] = 1)"
            If ACC_S_CodeInv = 1 Then S1 = S1 & " And [EnDate] = '' And [EmDate] = ''"
            If ACC_S_CodeInv = 2 Then S1 = S1 & " And [EmDate] = '' And [EnDate] <> ''"
            If ACC_S_CodeInv = 3 Then S1 = S1 & " And [NumCode3] = 4"
        End If
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Non-Access SQL passes through Replace_Sql, which rewrites the finished clause for the
        ' other database type.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Returns at once until Is_SP is set. The grid is unbound before reloading and rebound to DT
    ''' after.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Return
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The status label is computed in SQL: a nested IIf for type 1, a CASE otherwise. Any
        ' NumCode3 outside 0 to 4 shows DocumentStatus1(5).
        If DatabaseType = 1 Then
            STable = "[NumB], [NumDoc], [Type], [Name1], [Customer], [Name2], [Amount], [Amount] - [SolPay] AS Balance, [Tdate], IIf ([NumCode3] = 0, '" & DocumentStatus1(0) & "', IIf([NumCode3] = 1, '" & DocumentStatus1(1) & "', IIf([NumCode3] = 2,  '" & DocumentStatus1(2) & "', IIf([NumCode3] = 3, '" & DocumentStatus1(3) & "', IIf([NumCode3] = 4, '" & DocumentStatus1(4) & "', '" & DocumentStatus1(5) & "'))))) AS SNumCode3"
        Else
            STable = "[NumB], [NumDoc], [Type], [Name1], [Customer], [Name2], [Amount], [Amount] - [SolPay] AS Balance, [Tdate], CASE [NumCode3] WHEN 0 THEN '" & DocumentStatus1(0) & "' WHEN 1 THEN '" & DocumentStatus1(1) & "' WHEN 2 THEN '" & DocumentStatus1(2) & "' WHEN 3 THEN '" & DocumentStatus1(3) & "' WHEN 4 THEN '" & DocumentStatus1(4) & "' ELSE '" & DocumentStatus1(5) & "' END AS SNumCode3"
        End If
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM ACC_K" & SWhere & TSFilter & " Order By [TDate], [NumB]", DT)
        ' GSearch(15) keeps the same filter and order but selects only UUIDs, for use elsewhere.
        GSearch(15) = "SELECT" & Limit & " [UUID] FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]"
        If DatabaseType <> 1 Then GSearch(15) = Replace_Sql(GSearch(15))
        DG.DataSource = DT
        S_Enabled()
        ' These indexes depend on the SELECT order: 0 is the hidden UUID, 7 and 8 are the two
        ' amounts formatted with Users_Format.
        DG.Columns(1).HeaderText = TVoucher04(28)
        DG.Columns(2).HeaderText = TVoucher04(3)
        DG.Columns(3).HeaderText = TVoucher04(4)
        DG.Columns(4).HeaderText = TVoucher04(6)
        DG.Columns(5).HeaderText = TVoucher04(9)
        DG.Columns(6).HeaderText = TVoucher04(7)
        DG.Columns(7).HeaderText = TVoucher04(40)
        DG.Columns(8).HeaderText = TVoucher04(65)
        DG.Columns(9).HeaderText = TVoucher04(33)
        DG.Columns(10).HeaderText = TVoucher04(66)
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 70
        DG.Columns(5).Width = 200
        DG.Columns(6).Width = 150
        DG.Columns(7).Width = 70
        DG.Columns(8).Width = 70
        DG.Columns(9).Width = 90
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).DefaultCellStyle.Format = Users_Format
        DG.Columns(10).Width = 80
        DG.Columns(0).Visible = False
        DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        If DG.RowCount > 0 Then TQty.Text = TVoucher04(18) & " : " & DG.Rows.Count Else TQty.Text = TVoucher04(18) & " : " & "0"
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Color2 is read as three 3-digit parts at offsets 0, 5 and 10. For example, "200, 220,
        ' 240" gives RGB(200, 220, 240). This runs on every cell-formatting event.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Doc_Rec.Color2.Substring(0, 3)), CInt(Doc_Rec.Color2.Substring(5, 3)), CInt(Doc_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Esc cancels and closes the form, and F5 reloads with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Users_Check(10) is saved in Ek and cleared for the form's lifetime. The boxes are preset
    ''' from globals while Is_SP is False, so their change handlers stay idle.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Get_Dates_K(FDate.Value, TDate.Value, 0)
        C = FoFo : NoInv = tNoInv : CodeInv = tCodeInv : Ek = Users_Check(10)
        TSFilter = ""
        Read_Doc_Rec(0, NoInv, CodeInv, Doc_Rec)
        Users_Check(10) = False
        Read_PartName(SPay, "ACC_K", "SPay")
        Read_Text(SType, "ACC_K", "Type")
        Code1.Text = tCode : Code2.Text = tMensure : Name1.Text = tName : Name2.Text = tColor : NumDoc.Text = gStr
        CCode.Text = tGroup : Customer.Text = tCodeR
        Auto_Size()
        If C = 2 And ACC_S_CodeInv = 2 Then Code2.Text = CardG_Code
        If C = 2 And ACC_S_CodeInv <> 2 Then Code2.Text = CardG_Mensure
        ' An empty Tag loads at once. Otherwise the Tag names a database, which is placed in
        ' LastDataBase instead of loading directly.
        If Me.Tag = "" Then : Is_SP = True : Flex_Ref()
        Else : Is_SP = True : LastDataBase.Text = Me.Tag
        End If
    End Sub
    ''' <summary>
    ''' If another database is shown and the dialog was not confirmed, the connection returns to
    ''' DataName. Users_Check(10) gets back its saved value.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If LastDataBase.Text <> "" And Me.DialogResult <> Windows.Forms.DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec = 21 tells FrmFilterA which filter set to use. The returned SFilter is applied only
    ''' when PassGo is set.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 21
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then DialogResult = Windows.Forms.DialogResult.OK : DG.Focus() : Me.Close()
    End Sub
    ''' <summary>
    ''' Passes the current row's UUID and the NoInv/CodeInv pair through globals. Another database
    ''' opens the editor with the "Freeze" tag, and New_Edit(14) mirrors whether editing is allowed.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Return
        Dim Rg As New FrmQNA5
        If LastDataBase.Text <> "" Then Rg.Tag = "Freeze"
        DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(14) = False : New_Edit(14) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : Ni = T_UUID : Rg.ShowDialog(Me)
        ' Is_Save(14) is reset before the dialog, so a True here means the editor saved. Only this
        ' row is then reread, by its UUID in Ni.
        If Is_Save(14) Then Write_DG()
    End Sub
    ''' <summary>
    ''' Starts a new record with an empty T_UUID. A full reload follows a save, because the new
    ''' record is not yet in DT.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Rg As New FrmQNA5
        Is_Save(14) = False : New_Edit(14) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv : Rg.ShowDialog(Me)
        If Is_Save(14) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Removes the 200-row cap for the rest of the form's life and resets the date range before
    ''' reloading.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Limit = ""
        Get_Dates_K(FDate.Value, TDate.Value, 0)
        Flex_Ref()
    End Sub
    Private Sub SType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SType.SelectedIndexChanged, SPay.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Every keystroke in any of these boxes runs a new query once Is_SP is set.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Name3.TextChanged, Name2.TextChanged, NumDoc.TextChanged, Note.TextChanged, SPay.TextChanged, CCode.TextChanged, Customer.TextChanged, Code3.TextChanged, Code2.TextChanged, Code1.TextChanged, Name1.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDate.ValueChanged, FDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged, CheckBox9.CheckedChanged, CheckBox10.CheckedChanged, CheckBox11.CheckedChanged, CheckBox12.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empty text returns to the main database, and any other text connects to the named one. The
    ''' dates are then reset with mode 1 and the grid reloaded.
    ''' </summary>
    Private Sub LastDataBase_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        If LastDataBase.Text = "" And Is_SP Then GeneralConnection(DataName, False) Else If Is_SP Then GeneralConnection(LastDataBase.Text, False)
        If Is_SP Then Get_Dates_K(FDate.Value, TDate.Value, 1) : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter confirms the selection; suppressing the key stops the grid from moving to the next row
    ''' first.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
    End Sub
    ''' <summary>
    ''' A double-click confirms like Enter, but only when the grid has rows.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
    End Sub
End Class
