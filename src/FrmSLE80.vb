' Lists stock-movement records from the Stock_L table so the user can pick one, add a new one or
' edit one through FrmVELLANO80. Me_Load copies preset filter values from shared globals and sizes
' the form, then Flex_Ref asks Reading_Record for a WHERE clause, loads the rows into DT and binds
' them to DG. Every filter control re-runs Flex_Ref, but only once Is_SP is True, so filling the
' presets during load starts no query. Closing with OK leaves the chosen row current for the
' caller, and FormClosing restores the database connection and the saved Users_Check(10).
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar

Imports System.Runtime.InteropServices.Marshal

Public Class FrmSLE80

    ''' <summary>
    ''' Fills captions from the TInvoices11 and LCommand text arrays, so Read_TInvoices(11) has to
    ''' run first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()

        Call SetDoubleBuffered(DG)

        Me.Text = Con_Rec.Description2 + " ..."
        Label8.Text = TInvoices11(1) + " : "
        Label7.Text = TInvoices11(2) + " : "

        ' When CodeInv is neither 1 nor 0, Label4 keeps its designer text.
        If CodeInv = 1 Then
            Label4.Text = TInvoices11(3) + " : "
        ElseIf CodeInv = 0 Then
            Label4.Text = TInvoices11(22) + " : "
        End If

        Label5.Text = TInvoices11(4) + " : "

        Label3.Text = TInvoices11(5) + " : "

        Label9.Text = TInvoices11(6) + " : "

        Label2.Text = TInvoices11(7) + " : "
        CheckBox1.Text = TInvoices11(8)

        CheckBox2.Text = TInvoices11(9)

        CheckBox3.Text = TInvoices11(10)

        CheckBox4.Text = TInvoices11(11)

        CheckBox6.Text = TInvoices11(12)

        CheckBox5.Text = TInvoices11(13)

        TQty.ToolTipText = TInvoices11(14)

        '   { "بحث", "بيانات"}
        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(11) '   { "رجوع", "فليتر"}
        P02.ToolTipText = LCommand(12)

        P03.Text = LCommand(30) '   {"اختيار", "قيود السداد"}
        P03.ToolTipText = LCommand(30)

        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)

        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)

        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)
    End Sub
    ''' <summary>
    ''' NoInv is replaced here by Con_Rec.Shortcut1, so that value, not the tNoInv copied in
    ''' Me_Load, feeds the [NoInv] condition of the query.
    ''' </summary>
    Private Sub Auto_Size()

        Call Read_TInvoices(11)

        Call C_Labels()
        NoInv = Con_Rec.Shortcut1

        Me.Top = 60
        Me.Left = 60
        ' Keeps a 60-pixel margin on each side, e.g. a 1400-pixel toolstrip gives a 1280-pixel
        ' form.
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120

        CheckBox5.Visible = Users_EmpChk(86)

        ' A single entry in DataBasesList hides the database switcher; otherwise it lists every
        ' database.
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Width is an Integer, so a 601-pixel SubTotal gives TQty 200 pixels.
        TQty.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Updates only the current grid row after an edit, reading the record whose UUID is in Ni;
    ''' cells 1 to 8 follow the column order of STable in Flex_Ref, and hidden cell 0 keeps the
    ''' UUID.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Ni.Replace("'", "''") & "'", "Stock_L", DS)

        If DS.Tables("Stock_L").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Name").ToString
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Customer").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Note").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_L").Rows(0)("SolNet").ToString)
            ' Balance is recomputed here the same way as in the query, e.g. SolNet 500 and SolD
            ' 200 give 300.
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_L").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_L").Rows(0)("SolD").ToString)
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Date").ToString
        End If
        ' Empties the shared DataSet so this lookup's rows don't linger into the next one.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Select and Edit need at least one row, and Edit also needs the flag in Users_EmpChk(82).
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_EmpChk(83)       '   الاضافة

        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(82)       '   التعديل
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If

        ' Must follow the first P05 assignment: browsing another database turns Add off whatever
        ' that flag gave.
        If LastDataBase.Text <> "" Then
            P05.Enabled = False
        End If

        If Users_CheckL(85) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' UUID of the record last opened for editing, which Write_DG reads back.
    ''' </summary>
    Dim Ni As String
    ''' <summary>
    ''' Holds the incoming Users_Check(10), which Me_Load clears and FormClosing puts back.
    ''' </summary>
    Dim Ek As Boolean
        Dim CodeInv As Byte
        Dim NoInv As String
        Dim DS As New DataSet
        Dim Con_Rec As Con_Recs
        Dim DT As New DataTable
        ''' <summary>
        ''' Gate for every refresh: False while Me_Load fills the filter boxes, True afterwards.
        ''' </summary>
        Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Caps each query at 200 rows until P06 empties it for the rest of the form's life.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra SQL from the filter dialog, appended after the WHERE clause.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Builds the WHERE clause into S1; DatabaseType 1 gets #-delimited dates and bare True/False,
    ''' other types get quoted values and a final pass through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes a contains-match with single quotes doubled, so an empty box gives
        ' Like '%%' and matches any non-null value.
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' And [NoInv] = '" & NoInv & "' And [NCustomer] = " & CodeInv & SSP(17)

        If SalesMan.Text <> "" Then
            S1 = S1 & " And [SalesMan] = '" & SalesMan.Text.Replace("'", "''") & "'"
        End If

        ' Without the Users_EmpChk(90) flag, an empty Filter_Parts(8) limits rows to the current
        ' user's salesman name or a blank one, otherwise Filter_Parts(8) is appended; with the
        ' flag neither is added.
        If Filter_Parts(8) = "" And Not Users_EmpChk(90) Then
            S1 = S1 & " And (SalesMan = '" & Replace(Users_PartName, "'", "''") & "' Or SalesMan = '')"
        Else
            If Not Users_EmpChk(90) Then
                S1 = S1 & Filter_Parts(8)
            End If
        End If

        ' Conditions join with And, so a user lacking both flags 87 and 88 gets Send = False and
        ' Send = True together and an empty list.
        If Not Users_EmpChk(87) And Not DatabaseType = 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If Not Users_EmpChk(87) And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If Not Users_EmpChk(88) And Not DatabaseType = 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If Not Users_EmpChk(88) And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        ' Likewise, ticking CheckBox1 and CheckBox2 together, or CheckBox4 and CheckBox6, returns
        ' no rows.
        If CheckBox1.Checked And Not DatabaseType = 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked And Not DatabaseType = 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If CheckBox5.Checked And Not DatabaseType = 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If

        ' Keeps only records whose Balance column is not zero.
        If CheckBox3.Checked Then
            S1 = S1 & " And [SolNet] <> [SolD]"
        End If

        If CheckBox4.Checked Then
            S1 = S1 & " And [SSend] = '1'"
        End If

        If CheckBox6.Checked Then
            S1 = S1 & " And [SSend] = '0'"
        End If

        If Not Is_SP Then
            S1 = S1 & " And [Number] = 0"
        End If

        If Not DatabaseType = 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Unbinds the grid before reloading so old columns and selection don't survive the new
    ''' DataSource.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' This column order fixes grid indices 1 to 8 that the header code below and Write_DG rely
        ' on.
        STable = "[NumB], [NumInv], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolD] AS Balance, [Date]"

        Call Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM Stock_L" + SWhere + TSFilter + " Order By [Date], [NumB]", DT)
        ' Repeats the same filter and order returning only UUIDs, stored in GSearch(21) for use
        ' elsewhere.
        GSearch(21) = "SELECT" + Limit + " [UUID] FROM Stock_L" + SWhere + TSFilter + " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then
            GSearch(21) = Replace_Sql(GSearch(21))
        End If

        DG.DataSource = DT


        ' Runs after binding so RowCount reflects the new data.
        S_Enabled()

        DG.Columns(1).HeaderText = TInvoices11(102)
        DG.Columns(2).HeaderText = TInvoices11(7)

        If CodeInv = 1 Then
            DG.Columns(3).HeaderText = TInvoices11(3)
        Else
            DG.Columns(3).HeaderText = TInvoices11(22)
        End If

        DG.Columns(4).HeaderText = TInvoices11(4)
        DG.Columns(5).HeaderText = TInvoices11(5)

        DG.Columns(6).HeaderText = TInvoices11(19)
        DG.Columns(7).HeaderText = TInvoices11(69)
        DG.Columns(8).HeaderText = TInvoices11(23)

        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 150
        DG.Columns(4).Width = 150
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80

        DG.Columns(6).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).DefaultCellStyle.Format = Users_Format

        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' With Limit in place the count shown never exceeds 200.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices11(14) & " : " & DG.Rows.Count
        Else
            TQty.Text = TInvoices11(14) + " : 0"
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Color2 is read as three fixed 3-character fields at offsets 0, 5 and 10, e.g. "200, 220,
        ' 240" gives red 200, green 220, blue 240; this runs on every formatted cell.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(Con_Rec.Color2.Substring(0, 3), Con_Rec.Color2.Substring(5, 3), Con_Rec.Color2.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    ''' <summary>
    ''' Escape cancels and closes; F5 reloads with the current filters.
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
    ''' Is_SP is set False first so the text assignments below don't each trigger a query.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False

        Call Get_Dates(FDate.Value, TDate.Value, "Stock_L", 0)
        NoInv = tNoInv      '   رقم نوع حركة المخازن
        CodeInv = tCodeInv  '   كود نوع حركة المخازن

        Ek = Users_Check(10)
        TSFilter = ""
        ' Con_Rec has to be read before Auto_Size, which takes the caption, NoInv and colours from
        ' it.
        Call Read_Con_Rec(0, NoInv, CodeInv, Con_Rec)
        Users_Check(10) = False
        Call Read_PartName(SalesMan, "Stock_L", "SalesMan")

        NumInv.Text = gStr   '      رقم الفاتورة
        SCode.Text = tCode   ' كود العنصر
        SName.Text = tName   ' اسم العنصر
        CCode.Text = tGroup  ' كود المجموعة
        Customer.Text = tCodeR

        Call Auto_Size()

        Is_SP = True

        ' An empty Tag loads the list now; otherwise the Tag text goes into LastDataBase instead
        ' of querying here.
        If Me.Tag = "" Then
            Call Flex_Ref()
        Else
            LastDataBase.Text = Me.Tag
        End If
    End Sub
    ''' <summary>
    ''' Unless the user confirmed with OK, a connection switched to another database is pointed back
    ''' at DataName.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If LastDataBase.Text <> "" And DialogResult <> Windows.Forms.DialogResult.OK Then
            Call GeneralConnection(DataName, False)
        End If
        Users_Check(10) = Ek

    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog with record 139 or 141 according to CodeInv, then applies SFilter
    ''' only when the dialog sets PassGo.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        '   {"يوميه مبيعات", "يوميه مرتجع"}
        If CodeInv = 1 Then
            T_NumRec = 139
            FrmFilterE.ShowDialog(Me)
        ElseIf CodeInv = 0 Then
            T_NumRec = 141
            FrmFilterE.ShowDialog(Me)
        End If

        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Closing with OK leaves the current row for the caller to read.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Hands the editor the movement type and the UUID from hidden column 0, and marks it "Freeze"
    ''' when another database is shown.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim FrmSM As New FrmVELLANO80

        If LastDataBase.Text <> "" Then FrmSM.Tag = "Freeze"

        DG.Focus()
        tNoInv = NoInv       '   نوع حركة المخازن
        tCodeInv = CodeInv   '   كود نوع حركة المخازن
        '====================
        Is_Save(33) = False
        ' Passes P04.Enabled, which S_Enabled set from the edit flag, as the New_Edit value.
        New_Edit(33) = P04.Enabled     '  New_Edit = [True Add, False Edit]
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID

        FrmSM.ShowDialog(Me)

        ' Only the edited row is refreshed, not the whole list.
        If Is_Save(33) Then
            Call Write_DG()
        End If
    End Sub
    ''' <summary>
    ''' An empty T_UUID opens the editor for a new record; a save reloads the whole list so the new
    ''' row appears.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmSM As New FrmVELLANO80

        Is_Save(33) = False
        New_Edit(33) = True     '  New_Edit = [True Add, False Edit]

        T_UUID = ""

        tNoInv = NoInv       '   نوع حركة المخازن
        tCodeInv = CodeInv   '   كود نوع حركة المخازن
        FrmSM.ShowDialog(Me)

        If Is_Save(33) Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Removes the 200-row cap, re-reads the date range and reloads.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Limit = ""
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_L", 0)
        Call Flex_Ref()
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, CCode.TextChanged, Customer.TextChanged, NumInv.TextChanged, Note.TextChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged, CheckBox1.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' An empty choice reconnects to DataName, any other connects to that database; both then
    ''' re-read the dates and reload.
    ''' </summary>
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        If LastDataBase.Text = "" And Is_SP Then
            Call GeneralConnection(DataName, False)
        Else
            If Is_SP Then Call GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP Then
            Call Get_Dates(FDate.Value, TDate.Value, "Stock_L", 1)
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Suppressing the key stops the grid moving to the next row, so the row under the cursor is
    ''' the one chosen.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Double-click chooses the current row the same way as Enter.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
