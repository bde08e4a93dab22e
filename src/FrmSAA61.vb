''' <summary>
''' Lists invoice headers from Stock_F for one invoice series (NoInv plus CodeInv) and shows the row
''' count, the SolNet total, the SolPay total and the balance in the status strip. Me_Load reads its
''' settings from shared globals, runs Auto_Size to set captions and column lists, then turns on
''' Is_SP and calls Flex_Ref once. Flex_Ref gets its WHERE clause from Reading_Record, adds the
''' TSFilter from the filter dialog, binds DT to the grid and recomputes the totals with the same
''' clause. The toolbar handlers delete, open the editor form through shared globals, print, export,
''' renumber and upload. CodeInv 24/26 or 23/25 picks field set 29 or 30 and report 90 or 92, and
''' the Stock_H upload columns and buttons appear only for 24/26 when Users_Check(32) is set.
''' </summary>
Public Class FrmSAA61
    ''' <summary>
    ''' Series key taken from Sum_Rec.Shortcut1 on load; every list query requires an exact [NoInv]
    ''' match on it, and it is handed to the editor through tNoInv.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Color text read by position in DG_CellFormatting: three-digit parts at offsets 0, 5 and 10,
    ''' so a text like "200, 220, 240" gives red 200, green 220, blue 240.
    ''' </summary>
    Private SColor As String
    Private MeText As String
    ''' <summary>
    ''' Scratch DataSet shared by the totals queries, deletion, renumbering and upload; each use
    ''' clears it afterwards so the next Read_To_DataSet starts from an empty table.
    ''' </summary>
    Private DS As New DataSet
    Private CodeInv As Integer
    Private Sum_Rec As Sum_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills the combos and dates, so their change events and Flex_Ref do
    ''' nothing until the form is ready.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel: the same index describes one grid column (serial, field,
    ''' width and two captions), and Flex_Size_Caption reads them together.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Toggled by P14; when on with Users_Check(32), Reading_Record keeps only sent invoices that
    ''' have no Stock_H upload record.
    ''' </summary>
    Private IsUpload As Boolean = False
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere holds the last WHERE clause built by Reading_Record, and the totals, deletion and
    ''' report reuse it. TSFilter is extra SQL from the filter dialog. STable is the column list
    ''' placed after [UUID]; it is passed to Read_Records in Get_Fields before the first query.
    ''' </summary>
    Private TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Needs Read_TInvoices(8) to have run first, as Auto_Size does. Label4 and Label1 are set only
    ''' for CodeInv 23 to 26; any other code keeps their designer text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Label8.Text = TInvoices08(1) + " : "
        Label7.Text = TInvoices08(2) + " : "
        If CodeInv = 24 Or CodeInv = 26 Then
            Label4.Text = TInvoices08(3) + " : "
            Label1.Text = TInvoices08(8) + " : "
        Else
            If CodeInv = 23 Or CodeInv = 25 Then
                Label4.Text = TInvoices08(23) + " : "
                Label1.Text = TInvoices08(63) + " : "
            End If
        End If
        Label5.Text = TInvoices08(4) + " : "
        Label3.Text = TInvoices08(5) + " : "
        Label9.Text = TInvoices08(6) + " : "
        Label2.Text = TInvoices08(7) + " : "
        CheckBox1.Text = TInvoices08(9)
        CheckBox2.Text = TInvoices08(10)
        CheckBox3.Text = TInvoices08(11)
        CheckBox4.Text = TInvoices08(12)
        CheckBox6.Text = TInvoices08(13)
        CheckBox5.Text = TInvoices08(14)

        TQty.ToolTipText = TInvoices08(15)
        STotal.ToolTipText = TInvoices08(16)
        SPaid.ToolTipText = TInvoices08(17)
        SBalance.ToolTipText = TInvoices08(18)

        GroupBox1.Text = " " & LCommand(24) & " "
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
    End Sub
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' For DatabaseType 1, dates are wrapped in # and booleans are written bare. Other
        ' databases get quoted text that Replace_Sql rewrites below.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes a Like '%text%' test with single quotes doubled, so an empty box
        ' matches any non-null value. The invoice-number box matches either NumInv or NumOrder,
        ' and the series is fixed by exact NoInv and CodeInv.
        S1 = S1 + " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & _
                 "%' And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(12)
        ' The part combo filters by exact match only when something is chosen.
        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If
        ' Without right 130, rows are limited to the user's own part or unassigned rows, unless
        ' Filter_Parts(7) supplies its own clause.
        If Filter_Parts(7) = "" And Not Users_CheckL(130) Then
            S1 = S1 + " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(130) Then S1 = S1 + Filter_Parts(7)
        End If
        '-------------------------------------< Add The Field Televerification >-
        If Not Users_CheckL(127) And Not DatabaseType = 1 Then
            ' Rights 127 and 128 each add a Send condition joined by And; a user who has neither
            ' right gets both Send = False and Send = True, which matches no row.
            S1 = S1 + " And [Send] = 'False'"
        ElseIf Not Users_CheckL(127) And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = False"
        End If
        If Not Users_CheckL(128) And Not DatabaseType = 1 Then
            S1 = S1 + " And [Send] = 'True'"
        ElseIf Not Users_CheckL(128) And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = True"
        End If
        '-------------------------------------< Add The Field Televerification >-
        If CheckBox1.Checked And Not DatabaseType = 1 Then
            ' The checkboxes add conditions in the same way, so ticking both CheckBox1 and
            ' CheckBox2 asks for Send True and False together and returns nothing.
            S1 = S1 + " And [Send] = 'True'"
        ElseIf CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = True"
        End If
        If CheckBox2.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [Send] = 'False'"
        ElseIf CheckBox2.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Send] = False"
        End If
        If CheckBox3.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = 'True'"
        ElseIf CheckBox3.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = True"
        End If
        If CheckBox4.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = 'False'"
        ElseIf CheckBox4.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [Audit] = False"
        End If
        If CheckBox5.Checked And Not DatabaseType = 1 Then
            S1 = S1 + " And [SP] = 'True'"
        ElseIf CheckBox5.Checked And DatabaseType = 1 Then
            S1 = S1 + " And [SP] = True"
        End If
        ' Keeps invoices whose net amount differs from the amount paid, whichever is larger.
        If CheckBox6.Checked Then S1 = S1 + " And [SolNet] <> [SolPay]"
        '-----------------------------------------------------------
        If Not Is_SP Then S1 = S1 + " And [Number] = 0"
        ' Replace_Sql runs before the upload clause is added, so the Stock_H text below reaches
        ' the query without that rewrite.
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
        ' This clause refers to Stock_H, so it only works in the queries that LEFT JOIN Stock_H:
        ' Flex_Ref's joined branch and P10.
        If Users_Check(32) And IsUpload And Not DatabaseType = 1 Then
            S1 = S1 + " And Stock_H.Uploaded Is Null And [Send] = 'True'"
        ElseIf Users_Check(32) And IsUpload And DatabaseType = 1 Then
            S1 = S1 + " And Stock_H.Uploaded Is Null And [Send] = True"
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the column description lists. Index 0 is always UUID with width 0, hidden but read
    ''' by position as column 0 elsewhere. The rest comes from Read_Records with field set 29 or 30.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        ' Serial_List gets its index-0 entry here and the other lists get theirs from the UUID
        ' block below, so all five start with exactly one entry.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '-------------------------------------------------------
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        If CodeInv = 24 Or CodeInv = 26 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 29)
            If Users_Check(32) Then
                ' Uploaded is appended last, with width 0, so it is the grid's final column; P03
                ' reads DG.ColumnCount - 1 to find it.
                Field_List.Items.Add("Uploaded")
                Serial_List.Items.Add("0")
                Width_List.Items.Add("0")
                Caption1_List.Items.Add("")
                Caption2_List.Items.Add("")
            End If

        Else
            If CodeInv = 23 Or CodeInv = 25 Then
                Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 30)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Order matters: captions need the TInvoices08 texts loaded first, and the column lists must
    ''' exist before Flex_Ref binds the grid. The form is then sized to the main window less a
    ''' 20-pixel margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(8)
        C_Labels()
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_CheckL(126)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The four status labels share SubTotal equally; an 800-pixel strip gives 200 pixels each.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Sets button states from user rights and from whether the grid has rows. It runs after each
    ''' reload and after deletion.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(123)
        If DG.RowCount > 0 Then
            If CodeInv = 24 Or CodeInv = 26 Then
                P14.Visible = Users_Check(32)
                P15.Visible = Users_Check(32)
                ToolStripSeparator14.Visible = Users_Check(32)
                ToolStripSeparator15.Visible = Users_Check(32)
                ' With the upload feature on for 24/26, renumbering (P11) is disabled and the
                ' upload buttons P14 and P15 are shown.
                P11.Enabled = Users_CheckL(0) And Not Users_Check(32)
            Else
                P11.Enabled = Users_CheckL(0)
                ToolStripSeparator14.Visible = False
                ToolStripSeparator15.Visible = False
                P14.Visible = False
                P15.Visible = False
            End If
            P03.Enabled = Users_CheckL(124)
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
        Else
            ToolStripSeparator14.Visible = False
            ToolStripSeparator15.Visible = False
            P14.Visible = False
            P15.Visible = False
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the If, so this overrides the False from the empty branch and column setup
        ' stays available with no rows.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Returns during Me_Load; Me_Load calls this once itself after setting Is_SP.
        If Not Is_SP Then Exit Sub
        ' The binding is cleared before DT is refilled so the grid does not draw from a table
        ' being reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' The Stock_H join is needed only when the Uploaded column and the IsUpload clause can be
        ' present, that is Users_Check(32) with CodeInv 24 or 26.
        If Not Users_Check(32) Or (CodeInv <> 24 And CodeInv <> 26) Then
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' Stores a UUID-only query with the same WHERE, filter and order, so it lists the same
            ' rows in the same order as the grid.
            GSearch(18) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " & STable & ", Uploaded FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(18) = "SELECT [UUID] FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If

        If Not DatabaseType = 1 Then GSearch(18) = Replace_Sql(GSearch(18))

        DG.DataSource = DT
        S_Enabled()
        ' Captions and widths are applied after binding, because the columns exist only once DT is
        ' the data source.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices08(15) & " : " & CStr(DG.Rows.Count)
            If Not Users_Check(32) Or (CodeInv <> 24 And CodeInv <> 26) Then
                ' The totals use the same WHERE and filter as the grid, so they match the rows
                ' shown.
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val turns an empty sum (no matching rows) into 0. The balance is STotal minus
                ' SSolPay, rounded to Users_Digits; 1500.456 minus 1000.2 with 2 digits shows
                ' 500.26.
                STotal.Text = TInvoices08(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices08(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices08(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices08(16) & " : 0"
                SPaid.Text = TInvoices08(17) & " : 0"
                SBalance.Text = TInvoices08(18) & " : 0"
            End If
            ' Emptying DS lets the next Read_To_DataSet on "Stock_F" start fresh.
            DS.Clear()
        Else
            TQty.Text = TInvoices08(15) & " : 0"
            STotal.Text = TInvoices08(16) & " : 0"
            SPaid.Text = TInvoices08(17) & " : 0"
            SBalance.Text = TInvoices08(18) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Rows use the color parsed from SColor, and alternating rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' tNoInv and tCodeInv are globals the caller sets before opening this form; Sum_Rec then
        ' supplies the series key and the renumbering settings.
        Read_Sum_Rec(0, tNoInv, tCodeInv, Sum_Rec)
        MeText = gStr
        ' Held False until the combos and dates are filled, so their change events do not run
        ' queries early.
        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Sum_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        ' Each opening starts with no extra filter from the dialog.
        TSFilter = ""

        Auto_Size()

        Read_FSalesMan(SalesMan, CodeInv)

        Me.Text = MeText & " ..."
        ' From here on, changes to filters, combos and checkboxes refresh the list.
        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the bound table when the form closes.
        DT.Clear()

    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' T_NumRec tells FrmFilterA which field set to offer. After the dialog, PassGo and SFilter
    ''' carry its result; the returned filter replaces TSFilter.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv = 24 Or CodeInv = 26 Then
            T_NumRec = 29
            FrmFilterA.ShowDialog(Me)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            T_NumRec = 30
            FrmFilterA.ShowDialog(Me)
        End If
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes each selected invoice together with its linked rows, then removes it from the grid
    ''' and recomputes the totals without a full reload.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Check_Sync(True) returning True stops the whole deletion.
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            ' The confirmation is asked only under Users_Check(1); otherwise the answer counts as
            ' Yes.
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Dim U_UUID As Integer
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            '--------------------------------------------------------------------
            For Each row As DataGridViewRow In DG.SelectedRows
                '--------------------------------------------------------
                U_UUID = Val(DG(DG.ColumnCount - 1, row.Index).Value)
                ' A nonzero value in the last column (Uploaded) means the invoice has an upload
                ' record, and it is refused here. Next, Check_For_Quarter on column 24 and
                ' Check_For_PartName on column 23 can refuse it, both read by position in the
                ' field set.
                If Users_Check(32) And (CodeInv = 24 Or CodeInv = 26) And Not U_UUID = 0 Then
                    MsgBox("لا تستطيع حذف فاتورة مصدرة إلى البوابة", MsgBoxStyle.Exclamation, STitle)
                Else
                    '--------------------------------------------------------
                    If Check_For_Quarter(CDate(DG(24, row.Index).Value)) Then
                        MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    Else
                        If Not Check_For_PartName(CStr(DG(23, row.Index).Value), True) Then
                            MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                        Else
                            '--------------------------------------------------------
                            T_UUID = DG(0, row.Index).Value
                            ' Column 0 is the hidden UUID that links the header to all dependent
                            ' tables.
                            Last_UUID_History = DG(0, row.Index).Value
                            ' The header is read again from the database; if it is already gone,
                            ' the row is skipped.
                            Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                            If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                            '--------------------------------------------------------
                            tTPay = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                            tNoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
                            ' The history entry records number, series, name, net amount and money
                            ' before the rows are removed.
                            History_Check(101, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0)("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0)("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0)("Money").ToString)
                            'Remove Items And Clear The Balance
                            RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                            RemoveContractLink(T_UUID, "")
                            ' Dependent rows are matched on the invoice UUID under different
                            ' column names: ACC_D.UUID, Stock_F.UUID, Stock_H.H_UUID,
                            ' Stock_D.NumInv, Stock_I.I_UUID and Stock_J.NumInv.
                            DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            Application.DoEvents()
                            ' The grid row is removed directly, so DT is not queried again; the
                            ' totals below are recomputed with the stored SWhere and TSFilter.
                            DG.Rows.RemoveAt(row.Index)
                            Close_History()
                            DS.Clear()
                        End If
                    End If
                End If
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices08(15) & " : " & CStr(DG.Rows.Count)
                If Not Users_Check(32) Or (CodeInv <> 24 And CodeInv <> 26) Then
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
                End If
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices08(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices08(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices08(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices08(16) & " : 0"
                    SPaid.Text = TInvoices08(17) & " : 0"
                    SBalance.Text = TInvoices08(18) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices08(15) & " : 0"
                STotal.Text = TInvoices08(16) & " : 0"
                SPaid.Text = TInvoices08(17) & " : 0"
                SBalance.Text = TInvoices08(18) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmSNA61 on the current row through shared globals: series, code, T_UUID, and
    ''' New_Edit(13) set from the edit right. Is_Save(13) is cleared first and checked afterwards to
    ''' decide on a refresh.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmSNA61
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(13) = False
        New_Edit(13) = P04.Enabled
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' With Users_Check(10) the editor opens modeless and Show returns at once, so the Is_Save
        ' check below runs before the editor closes.
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(13) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Frm As New FrmSNA61
        Is_Save(13) = False
        New_Edit(13) = True
        ' An empty T_UUID opens the editor for a new invoice in this series.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
        If Is_Save(13) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer repeats the four status texts.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range with Get_Dates mode 0 (load uses mode 1), then reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the column setup for field set 29 or 30; on PassGo the column lists are rebuilt before
    ''' reloading.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If CodeInv = 24 Or CodeInv = 26 Then
            T_NumRec = 29
            FrmFixedA.ShowDialog(Me)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            T_NumRec = 30
            FrmFixedA.ShowDialog(Me)
        End If
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The report gets the date range through F_Date and T_Date and its rows from Stock_F_G
        ' with the current WHERE and filter.
        F_Date = FDate.Value
        T_Date = TDate.Value
        ' When IsUpload has added the Stock_H clause, the query must join Stock_H or that clause
        ' would fail.
        If Users_Check(32) And IsUpload Then
            Read_To_DataSet("Select Stock_F_G.* FROM [Stock_F_G] LEFT JOIN [Stock_H] ON Stock_F_G.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        Else
            Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        End If
        If CodeInv = 24 Or CodeInv = 26 Then
            ClassReportA.Print_Crystal(DS, 90, True)
            DS.Clear()
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            ClassReportA.Print_Crystal(DS, 92, True)
            DS.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Renumbers every invoice of the user's part in Date, Number order. It rewrites each header's
    ''' NumB, NumInv and NumRec, creates or updates its ACC_D entry, and points ACC_E references at
    ''' the new number.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        Dim O_UUID As String
        Dim N_UUID As Integer
        Dim N_Record As Integer
        Dim GetNumB As Integer
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), vbYesNo + vbQuestion, STitle) = vbYes Then
            History_Check(102, "", "", "")
            N_UUID = 1
            Dim iR As Integer = 0
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' With no series code in Sum_Rec.NumInv, numbering runs across a group of CodeInv
            ' values: 0, 2, 23, 25, 33, 36 for 23/25, or 1, 3, 7, 8, 24, 26, 35, 37 for 24/26.
            ' Otherwise it runs over rows whose NoInv or NoInvE equals this series.
            If Sum_Rec.NumInv = "" And (CodeInv = 23 Or CodeInv = 25) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            ElseIf Sum_Rec.NumInv = "" And (CodeInv = 24 Or CodeInv = 26) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For i As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                Dim N_Code As String
                Dim J_Num As String
                T_UUID = DS.Tables("Stock_F").Rows(i)("UUID").ToString
                N_Code = DS.Tables("Stock_F").Rows(i)("NoInv").ToString
                J_Num = DS.Tables("Stock_F").Rows(i)("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(i)("Number").ToString
                ' CodeInv 7 or 8 rows with NCustomer 1 keep their own Number, get NumB 0 and do
                ' not advance the counter iR; every other row takes the next counter value.
                If (DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 7 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 8) And DS.Tables("Stock_F").Rows(i)("NCustomer").ToString = 1 Then
                    N_UUID = 0
                    N_Record = DS.Tables("Stock_F").Rows(i)("Number").ToString
                Else
                    iR = iR + 1
                    N_UUID = iR
                    N_Record = iR
                End If
                '---------------------------------------------------------
                If Not Users_Year = 0 And Sum_Rec.SInvQty <> "" Then
                    ' The new number joins Users_Year (if nonzero), Users_PartCode, Sum_Rec.NumInv
                    ' and the record number, padded by the SInvQty pattern when there is one. Year
                    ' 5, part "A", series "S", pattern "0000" and record 7 give "5AS0007"; with no
                    ' pattern it is "5AS7".
                    O_UUID = Users_Year & Users_PartCode & Sum_Rec.NumInv & N_Record.ToString(Sum_Rec.SInvQty)
                ElseIf Users_Year = 0 And Sum_Rec.SInvQty <> "" Then
                    O_UUID = Users_PartCode & Sum_Rec.NumInv & N_Record.ToString(Sum_Rec.SInvQty)
                Else
                    If Not Users_Year = 0 And Sum_Rec.SInvQty = "" Then
                        O_UUID = Users_Year & Users_PartCode & Sum_Rec.NumInv & N_Record
                    Else
                        O_UUID = Users_PartCode & Sum_Rec.NumInv & N_Record
                    End If
                End If
                '---------------------------------------------------------
                Last_UUID_History = T_UUID
                ' An invoice without an ACC_D row gets one created; one that has a row keeps its
                ' ACC_D Number, and only its NumRec, NumInv and Note are updated.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    ' The ACC_D record type follows the invoice's CodeInv: 0/2 gives 16, 1/3 gives
                    ' 15, 7/8 gives 18, 23 to 26 gives 14, and 33/35/36/37 gives 13. Add_Empty_Rec
                    ' returns the number stored later in Stock_F.NumRec.
                    If DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 0 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 2 Then
                        Read_NumB_ACC_D(16, "", "", "", GetNumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 16, O_UUID, N_Code, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 1 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 3 Then
                        Read_NumB_ACC_D(15, "", "", "", GetNumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 15, O_UUID, N_Code, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 7 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 8 Then
                        Read_NumB_ACC_D(18, "", "", "", GetNumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 18, O_UUID, N_Code, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 23 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 24 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 25 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 26 Then
                        Read_NumB_ACC_D(14, "", "", "", GetNumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 14, O_UUID, N_Code, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 33 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 35 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 36 Or DS.Tables("Stock_F").Rows(i)("CodeInv").ToString = 37 Then
                        Read_NumB_ACC_D(13, "", "", "", GetNumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 13, O_UUID, N_Code, T_UUID)
                    End If
                    '---------------------------------------------------------
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & GetNumB & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(i)("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(i)("NoInvE").ToString, "'", "''") & _
                               "', [Money] = '" & Replace(DS.Tables("Stock_F").Rows(i)("Money").ToString, "'", "''") & "', [SolM] = " & Val(DS.Tables("Stock_F").Rows(i)("SolM").ToString).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i)("Note").ToString, "'", "''") & "', [NameD] = '" & Replace(DS.Tables("Stock_F").Rows(i)("TPayE").ToString, "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString)), " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", O_UUID, N_Code, 0, False)
                Else
                    tNumInv = CInt(DS.Tables("ACC_D").Rows(0)("Number").ToString)
                    DataUpDate("ACC_D", "NumRec = '" & Replace(O_UUID, "'", "''") & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i)("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", J_Num, N_Code, 0, False)
                End If
                DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(O_UUID, "'", "''") & "'", " Where [Type] = 0 And [NumDoc] = '" & Replace(T_UUID, "'", "''") & "'", J_Num, N_Code, 0, False)
                ' N_UUID is 0 for the kept 7/8 rows, so those headers get NumB 0 while keeping
                ' their Number.
                DataUpDate("Stock_F", "[NumB] = " & N_UUID & ", [NumInv] = '" & Replace(O_UUID, "'", "''") & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", J_Num, N_Code, 0, False)
                '---------------------------------------------------------
                DS.Tables("ACC_D").Clear()
                Application.DoEvents()
            Next
            DS.Clear()
            Flex_Ref()
            '---------------------------------------------------------
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub P14_Click(sender As Object, e As EventArgs) Handles P14.Click
        ' Switches between all rows and only sent, not-yet-uploaded rows; see Reading_Record.
        IsUpload = Not IsUpload
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Walks every grid row and uploads those with no Stock_H record that are marked Send and
    ''' belong to the user's part. The first row dated other than today asks for confirmation once
    ''' (C then turns False); answering No stops the whole run and reloads. A failed upload ends the
    ''' loop and clears B, so the success message is not shown.
    ''' </summary>
    Private Sub P15_Click(sender As Object, e As EventArgs) Handles P15.Click
        On Error Resume Next
        Dim C As Boolean = True
        Dim B As Boolean = False
        Me.Cursor = Cursors.WaitCursor
        For i As Integer = 0 To DG.RowCount - 1
            T_UUID = DG(0, i).Value
            ' Rows already present in Stock_H are skipped entirely.
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & T_UUID & "' " & "And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count = 0 Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) Then
                        DS.Clear()
                        Continue For
                    End If
                    If DS.Tables("Stock_F").Rows(0)("TPayE").ToString <> Users_PartName Then
                        DS.Clear()
                        Continue For
                    End If
                    If Not CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString) = Now.Date And C Then
                        If MsgBox("إنتبه ! أنت تحاول تصدير فواتير بتاريخ مختلف عن تاريخ التصدير ، فهل أنت متأكد ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
                            C = False
                            B = True
                        Else
                            DS.Clear()
                            Me.Cursor = Cursors.Default
                            Close_Net()
                            Flex_Ref()
                            Exit Sub
                        End If
                    Else
                        B = True
                    End If
                    If B Then
                        If UpLoad_Invoice(T_UUID) Then
                            ' Waits between successful uploads before the next row.
                            Wait(2)
                        Else
                            B = False
                            Exit For
                        End If
                    End If
                End If
            End If
            DS.Clear()
        Next
        Me.Cursor = Cursors.Default
        If B Then MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' The list is reloaded so uploaded rows show their new Stock_H state.
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Changing the part or salesman combo reloads at once, except while Me_Load is still filling
    ''' them.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPayE.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' In the text and date filters, Enter applies the filter; typing alone does not reload.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, FDate.KeyDown, TDate.KeyDown, TPayE.KeyDown, SalesMan.KeyDown, NumInv.KeyDown, Note.KeyDown, Customer.KeyDown, CCode.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each filter checkbox reloads at once once loading is done; see Reading_Record for the
    ''' conditions each one adds.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox6.CheckedChanged, CheckBox2.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' The Enter key is suppressed so the grid does not also move to the next row; the
            ' editor then opens as in P04_Click.
            e.SuppressKeyPress = True
            Dim Frm As New FrmSNA61
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(13) = False
            New_Edit(13) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
            If Is_Save(13) Then Flex_Ref()
        End If
    End Sub
End Class
