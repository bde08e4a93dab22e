' Lists the documents in Stock_F that belong to one document type (NoInv and CodeInv), lets the
' user filter them, and closes with OK on the chosen row or opens FrmVELLANO11 to edit or create
' one. Me_Load fills the filter controls from shared globals while Is_SP is False, then sets it
' True. From then on, every filter change calls Flex_Ref, which builds the condition in
' Reading_Record and rebinds DT to DG. The edit form is driven through shared globals (tNoInv,
' tCodeInv, T_UUID, Is_Save(9), New_Edit(9)). When it saves, Write_DG patches the current row or
' Flex_Ref reloads the grid. Closing puts Users_Check(10) back and, unless the result is OK,
' reconnects to DataName after browsing another database.
Imports System.Windows.Forms
Public Class FrmSLE11
    ''' <summary>
    ''' UUID of the row handed to the edit form by P04, used by Write_DG to re-read that record
    ''' after a save.
    ''' </summary>
    Dim Ni As String
    ''' <summary>
    ''' Holds Users_Check(10) as it was when the form opened, because Me_Load forces it to False and
    ''' Me_FormClosing restores it from here.
    ''' </summary>
    Dim Ek As Boolean
    Dim CodeInv As Byte 'نوع الفاتورة
    Dim NoInv As String 'ايقونة المستند
    Dim DS As New DataSet
    Dim Inv_Rec As MdlConnection.Inv_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills the filter controls, so their change events do not query;
    ''' Flex_Ref and every change handler do nothing until it is True.
    ''' </summary>
    Dim Is_SP As Boolean = False ' Date Value On Load
    ''' <summary>
    ''' Caps the grid query at 200 rows. P06 clears it, so every later reload on this form fetches
    ''' all matching rows.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra condition text from the advanced filter dialog, appended after SWhere; emptied on each
    ''' load.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' The TInvoices01 captions are only valid after Read_TInvoices(1), which is why Auto_Size
    ''' calls this after that read.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = Inv_Rec.Description2 + " ..."
        Label8.Text = TInvoices01(1) & " : " ' حساب
        Label7.Text = TInvoices01(2) & " : " ' مندوب مبيعات
        Label6.Text = TInvoices01(3) & " : " ' رقم المستند
        Label4.Text = TInvoices01(4) & " : " ' اسم الحساب
        Label5.Text = TInvoices01(5) & " : " ' اسم المستخدم
        Label3.Text = TInvoices01(6) & " : " ' البيان
        Label9.Text = TInvoices01(7) & " : " ' طريقة الدفع
        Label2.Text = TInvoices01(8) & " : " ' مركز تكلفة
        Label1.Text = TInvoices01(9) & " : " ' حالة المستند

        CheckBox1.Text = TInvoices01(10) ' قيد الترحيل
        CheckBox2.Text = TInvoices01(11) ' تم الترحيل
        CheckBox3.Text = TInvoices01(12) ' تم التدقيق
        CheckBox4.Text = TInvoices01(13) ' غير مدققة
        CheckBox6.Text = TInvoices01(14) ' غير مسددة
        CheckBox5.Text = TInvoices01(15) ' مستندات محذوفة

        TQty.ToolTipText = TInvoices01(16) ' العدد

        GroupBox1.Text = " " & LCommand(24) & " " ' فلتر المستندات

        P01.Text = LCommand(1) ' خروج
        P01.ToolTipText = LCommand(1) ' خروج

        P02.Text = LCommand(11) ' فلتر المستندات
        P02.ToolTipText = LCommand(12) ' فلتر المستندات المتقدم

        P03.Text = LCommand(30) ' رقم العميل المختار
        P03.ToolTipText = LCommand(30) ' رقم العميل المختار

        P04.Text = LCommand(15) ' تعديل
        P04.ToolTipText = LCommand(15) ' تعديل المستند

        P05.Text = LCommand(2) ' جديد
        P05.ToolTipText = LCommand(2) ' مستند جديد

        P06.Text = LCommand(23) ' تحديث
        P06.ToolTipText = LCommand(23) ' تحديث الجدول
    End Sub

    ''' <summary>
    ''' Inv_Rec must already be filled by Read_Inv_Rec in Me_Load. NoInv is replaced here by
    ''' Inv_Rec.Shortcut1, and that value is what Reading_Record filters on.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(1)

        C_Labels()

        NoInv = Inv_Rec.Shortcut1
        ' Places the form 60 pixels in from the main window on each side, hence the 120 subtracted
        ' from width and height.
        Top = 60
        Left = 60
        Width = FrmMain.ToolStrip1.Width - 120
        Height = FrmMain.Height - 120
        CheckBox5.Visible = Users_CheckL(66)

        ' With a single database the selector is hidden, so LastDataBase.Text stays empty and the
        ' other-database branches never apply.
        If DataBasesList.Length = 1 Then ' نسخة واحدة
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The Double result is rounded into the integer width; for example a SubTotal width of 301
        ' gives 100.
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Refreshes only the current grid row after an edit, instead of reloading everything. Cells 1
    ''' to 9 must follow the same order as the column list Flex_Ref selects.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Ni & "'", "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            DG(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            DG(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            ' Maps the status code to text in the same way as the SQL in Flex_Ref.
            DG(3, DG.CurrentRow.Index).Value = ProductStatus2(Val(DS.Tables("Stock_F").Rows(0)("Ssend").ToString))
            DG(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Name").ToString
            DG(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            DG(6, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Note").ToString
            DG(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString)
            ' Balance is SolNet minus SolPay; for example 500 and 200 give 300.
            DG(8, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SolPay").ToString)
            DG(9, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
        End If

        ' Empties the data set's tables after the copy so the shared DS does not carry this record
        ' into the next call.
        DS.Clear()
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(63)
        ' Picking and editing need at least one row, and editing also needs permission 62.
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(62)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If LastDataBase.Text <> "" Then
            P05.Enabled = False
        End If
        ' Copying grid cells to the clipboard, with headers, needs permission 65.
        If Users_CheckL(65) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1. DatabaseType 1 uses # date delimiters and bare True/False,
    ''' while other types use quoted values and go through Replace_Sql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Single quotes in typed text are doubled. An empty box gives Like '%%', which matches any
        ' non-null value. The document number box matches either NumInv or NumOrder.
        S1 = S1 &
                 " And [Code] Like '%" & SCode.Text.Replace("'", "''") &
                "%' And [Name] Like '%" & SName.Text.Replace("'", "''") &
                "%' And [Note] Like '%" & Note.Text.Replace("'", "''") &
                "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") &
                "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") &
                "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") &
                "%' And ([NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' Or [NumOrder] Like '%" & NumInv.Text.Replace("'", "''") &
                "%') And [NoInv] = '" & NoInv &
                "' And [CodeInv] = " & CodeInv &
        SSP(6)

        ' Index 0 means all statuses; index k filters on code k-1, so index 2 keeps Ssend '1'.
        If SSend.SelectedIndex > 0 Then S1 &= " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        If TPayE.Text <> "" Then S1 &= " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"

        ' Without permission 70, rows are limited to Filter_Parts(7) if it is set. Otherwise they
        ' are limited to the user's part name or a blank TPayE. With permission 70 there is no
        ' TPayE limit.
        If Filter_Parts(7) = "" And Users_CheckL(70) = False Then
            S1 &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_CheckL(70) = False Then
            S1 &= Filter_Parts(7)
        End If

        If Users_CheckL(67) = False And DatabaseType <> 1 Then S1 &= " And [Send] = 'False'"
        If Users_CheckL(67) = False And DatabaseType = 1 Then S1 &= " And [Send] = False"

        If Users_CheckL(68) = False And DatabaseType <> 1 Then S1 &= " And [Send] = 'True'"
        If Users_CheckL(68) = False And DatabaseType = 1 Then S1 &= " And [Send] = True"

        If CheckBox1.Checked = True And DatabaseType <> 1 Then S1 &= " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType = 1 Then S1 &= " And [Send] = True"

        If CheckBox2.Checked = True And DatabaseType <> 1 Then S1 &= " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType = 1 Then S1 &= " And [Send] = False"

        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 &= " And [Audit] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 &= " And [Audit] = True"

        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 &= " And [Audit] = 'False'"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 &= " And [Audit] = False"

        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 &= " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 &= " And [SP] = True"

        ' Keeps documents whose paid amount differs from the net amount.
        If CheckBox6.Checked Then
            S1 &= " And [SolNet] <> [SolPay]" ' قيد غير مسدد
        End If

        If Is_SP = False Then S1 &= " And [Number] = 0"

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        ' Does nothing until Me_Load has finished filling the filters.
        If Not Is_SP Then Exit Sub

        ' Unbinds the grid before the reload so it rebinds to the refilled DT.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' Turns the status code into text inside the query: IIf for DatabaseType 1, CASE for the
        ' others. Codes 0 to 3 map to ProductStatus2(0) to (3), and anything else maps to
        ' ProductStatus2(4).
        If DatabaseType = 1 Then
            STable = "[NumB], [NumInv], IIf ([Ssend] = '0', '" & ProductStatus2(0) &
                                   "', IIf([Ssend] = '1', '" & ProductStatus2(1) &
                                   "', IIf([Ssend] = '2', '" & ProductStatus2(2) &
                                   "', IIf([Ssend] = '3', '" & ProductStatus2(3) &
                                   "', '" & ProductStatus2(4) & "')))) AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        Else
            STable = "[NumB], [NumInv], CASE [Ssend] WHEN '0' THEN '" & ProductStatus2(0) &
                                   "' WHEN '1' THEN '" & ProductStatus2(1) &
                                   "' WHEN '2' THEN '" & ProductStatus2(2) &
                                   "' WHEN '3' THEN '" & ProductStatus2(3) &
                                   "' ELSE '" & ProductStatus2(4) & "' END AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        End If

        ' UUID comes first so it lands in column 0, which is hidden and read by P04. The header
        ' and width settings below depend on this column order.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' TSFilter from P02 is added both to the grid query on the line above and to the query
        ' kept in GSearch(5).
        GSearch(5) = "SELECT" & Limit & " [UUID] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
        ' GSearch(5) receives the same conditions and order, but selects only UUID.
        If DatabaseType <> 1 Then GSearch(5) = Replace_Sql(GSearch(5))
        DG.DataSource = DT

        S_Enabled()

        DG.Columns(1).HeaderText = TInvoices01(71)
        DG.Columns(2).HeaderText = TInvoices01(8)
        DG.Columns(3).HeaderText = TInvoices01(3) ' Ssend
        DG.Columns(4).HeaderText = TInvoices01(4)
        DG.Columns(5).HeaderText = TInvoices01(5)
        DG.Columns(6).HeaderText = TInvoices01(6) ' Remark
        DG.Columns(7).HeaderText = TInvoices01(21)
        DG.Columns(8).HeaderText = TInvoices01(19)
        DG.Columns(9).HeaderText = TInvoices01(25)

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

        ' Shows the number of loaded rows, which is at most 200 while Limit is set.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices01(16) & " : " & DG.Rows.Count
        Else
            TQty.Text = TInvoices01(16) & " : 0"
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Color2 is read at fixed positions 0–2, 5–7 and 10–12 as red, green and blue; for example
    ''' "200, 180, 150" gives RGB 200, 180, 150.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The globals read here (tNoInv, tCodeInv, gStr, tCode, tName, tGroup, tCodeR) must be set
    ''' before the form is shown.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False

        ' Fills the date range before any query runs.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        NoInv = tNoInv
        CodeInv = tCodeInv

        Ek = Users_Check(10) ' نوع المستخدم
        TSFilter = ""
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        Users_Check(10) = False ' قيد غير مرحل

        Read_PartName(TPayE, "Stock_F", "TPayE") ':نسب للمشاريع
        NumInv.Text = gStr
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)
        SCode.Text = tCode
        SName.Text = tName
        CCode.Text = tGroup
        Customer.Text = tCodeR
        ' Auto_Size uses Inv_Rec, so it must come after Read_Inv_Rec.
        Auto_Size()

        Is_SP = True

        ' With an empty Tag the grid loads now. Otherwise no load happens here, and the tagged
        ' database name is put into the selector.
        If Me.Tag = "" Then
            Flex_Ref()
        Else
            ' Set Last DataBase Name & Open DataBase
            LastDataBase.Text = Me.Tag
        End If
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing with OK keeps the connection on the browsed database; any other close returns it
        ' to DataName.
        If LastDataBase.Text <> "" And DialogResult <> DialogResult.OK Then GeneralConnection(DataName, False)

        Users_Check(10) = Ek ' نوع المستخدم
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec is set before the dialog opens. PassGo and SFilter are read after it closes,
        ' and only a confirmed filter replaces TSFilter.
        T_NumRec = 106
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            DG.Focus()
            Close()
        End If
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim I1 As New FrmVELLANO11

        ' Browsing another database passes "Freeze" to the edit form.
        If LastDataBase.Text <> "" Then I1.Tag = "Freeze"

        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(9) = False
        ' Whether the edit form opens for editing follows P04's enabled state.
        New_Edit(9) = P04.Enabled
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        Ni = T_UUID

        I1.ShowDialog(Me)

        ' Only a saved edit refreshes the row; Ni was set just above to the UUID of that row.
        If Is_Save(9) Then Write_DG()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim I1 As New FrmVELLANO11
        Is_Save(9) = False
        ' An empty T_UUID with New_Edit True opens a blank document; after a save the whole grid
        ' reloads because DT has no row for it.
        New_Edit(9) = True
        T_UUID = ""

        tNoInv = NoInv
        tCodeInv = CodeInv

        I1.ShowDialog(Me)

        If Is_Save(9) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Removes the 200-row cap for good, re-reads the date range and reloads.
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, Note.TextChanged, CCode.TextChanged, Customer.TextChanged, NumInv.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        ' An empty selection goes back to DataName, and any other name connects to that database
        ' before the dates and grid are reloaded.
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
            ' Stops the grid from moving to the next row before the form closes with the current
            ' row selected.
            e.SuppressKeyPress = True
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
End Class
