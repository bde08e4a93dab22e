' Lists rows of the Stock_F table that match filters taken from the on-screen controls, and shows
' their count, net total, paid total and balance. It also offers add, edit, delete, renumber,
' print, export, report and backup commands. Me_Load sets up the form, then calls Flex_Ref once.
' Flex_Ref asks Reading_Record for the WHERE clause (SWhere), appends the filter-dialog clause
' (TSFilter), binds the result to DG and recomputes the totals. Is_SP stays False during setup so
' that control events cannot refresh early. DS is one shared DataSet reused by the totals, delete,
' renumber and report queries, and each caller clears it after use.
Imports System.Data
Imports ACCOUNT.MdlConnection

Public Class FrmSAE13
    ''' <summary>
    ''' Taken from Inv_Rec.Shortcut1 at load; used as an exact [NoInv] filter, passed to the edit
    ''' form and to the backup call.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' Parsed in DG_CellFormatting as three 3-character numbers at offsets 0, 5 and 10.
    ''' </summary>
    Dim SColor As String
    Dim MeText As String
    Dim DS As New DataSet
    Dim CodeInv As Integer
    Dim Inv_Rec As Inv_Recs
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False until Me_Load finishes, so combo box and check box events fired while the
    ''' controls are filled do not run queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five hidden ListBoxes hold column metadata side by side; the same index in each
    ''' describes one grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL returned by the filter dialog and appended after SWhere; Auto_Size resets it to
    ''' empty.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Filled by Reading_Record in Flex_Ref and reused as-is by the totals after a delete and by
    ''' the report query.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Placed after [UUID] as the column list of Flex_Ref's SELECT, and passed to Read_Records in
    ''' Get_Fields.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Auto_Size calls Read_TInvoices(3) just before this, so TInvoices03 holds its texts when the
    ''' captions are read.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Label8.Text = TInvoices03(1) & " : "
        Label7.Text = TInvoices03(2) & " : "
        Label6.Text = TInvoices03(3) & " : "
        Label4.Text = TInvoices03(23) & " : "
        Label5.Text = TInvoices03(5) & " : "
        Label3.Text = TInvoices03(6) & " : "
        Label9.Text = TInvoices03(7) & " : "
        Label2.Text = TInvoices03(8) & " : "
        Label1.Text = TInvoices03(9) & " : "
        CheckBox1.Text = TInvoices03(10)
        CheckBox2.Text = TInvoices03(11)
        CheckBox3.Text = TInvoices03(12)
        CheckBox4.Text = TInvoices03(13)
        CheckBox6.Text = TInvoices03(14)
        CheckBox5.Text = TInvoices03(15)

        TQty.ToolTipText = TInvoices03(16)
        STotal.ToolTipText = TInvoices03(17)
        SPaid.ToolTipText = TInvoices03(18)
        SBalance.ToolTipText = TInvoices03(19)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(99)
        P12.Text = LCommand(25) : P12.ToolTipText = LCommand(102)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into S1 from the filter controls and the user's permissions; every
    ''' condition is joined with And.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' With Resume Next, a failing step is skipped and S1 keeps whatever was built so far.
        On Error Resume Next

        ' DatabaseType 1 takes dates between # marks; other databases take them as quoted strings.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text filter becomes Like '%text%', so an empty box matches every non-null value;
        ' quotes are doubled. The NumInv box is tested against both [NumInv] and [NumOrder].
        ' [NoInv] and [CodeInv] must match this form's values exactly.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(7)

        ' Index 0 of SSend means no status filter; index n filters on n-1, so picking index 3 adds
        ' [SSend] = '2'.
        If SSend.SelectedIndex > 0 Then
            S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        End If
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"

        ' Without permission 80, rows are limited by Filter_Parts(7) when it is set. Otherwise
        ' they are limited to the user's own part name or an empty one. With permission 80, no
        ' part condition is added.
        If Filter_Parts(7) = "" And Users_CheckL(80) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_CheckL(80) = False Then
            S1 = S1 & Filter_Parts(7)
        End If

        ' Lacking permission 77 restricts rows to [Send] False, and lacking 78 restricts them to
        ' True; lacking both leaves no row. The check boxes below add to these limits in the same
        ' way.
        If Users_CheckL(77) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(77) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(78) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(78) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox1.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And ([Send] = 'True')"
        If CheckBox1.Checked = True And DatabaseType = 1 Then S1 = S1 & " And ([Send] = True)"
        If CheckBox2.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And ([Send] = 'False')"
        If CheckBox2.Checked = True And DatabaseType = 1 Then S1 = S1 & " And ([Send] = False)"
        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And ([Audit] = 'True')"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And ([Audit] = True)"
        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And ([Audit] = 'False')"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 = S1 & " And ([Audit] = False)"
        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And ([SP] = 'True')"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 = S1 & " And ([SP] = True)"
        ' Keeps only rows where the net amount differs from the paid amount.
        If CheckBox6.Checked = True Then S1 = S1 & " And ([SolNet] <> [SolPay])"
        If Is_SP = False Then S1 = S1 & " And ([Number] = 0)"

        ' Non-Access databases get the clause passed through Replace_Sql after it is fully built.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists. Slot 0 is always UUID with width 0 and empty captions, matching
    ''' the [UUID] that Flex_Ref selects first. Read_Records then appends the remaining columns.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 110)
    End Sub
    ''' <summary>
    ''' Order matters: texts are loaded before labels use them, and columns before any grid load.
    ''' The form is then sized to the main window, less a 20-pixel margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(3)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        TSFilter = ""
        CheckBox5.Visible = Users_CheckL(76)
    End Sub
    ''' <summary>
    ''' Splits the SubTotal strip evenly between the four status labels, each getting a quarter of
    ''' its width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' P05 (new) depends only on permission 73; the row-dependent commands are turned off when the
    ''' grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(73)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(74)
            P04.Enabled = Users_CheckL(72)
            P06.Enabled = Users_CheckL(75)
            P09.Enabled = Users_CheckL(75)
            P10.Enabled = Users_CheckL(75)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the If, so P08 follows permission 0 whether or not rows exist, overriding the
        ' False set above.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is enabled.
        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Returns at once until Me_Load sets Is_SP, so setup events cannot query.
        If Is_SP = False Then Exit Sub

        ' Detaches the old binding before DT is refilled and rebound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' Keeps a UUID-only copy of the same query, with the same filters and order, in
        ' GSearch(7).
        GSearch(7) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(7) = Replace_Sql(GSearch(7))
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' The counts and totals come from the same SWhere and TSFilter as the grid. Balance = net
        ' minus paid, so sums of 1500 and 400 show 1100. Each is rounded to Users_Digits and
        ' formatted with Users_Format.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices03(16) & " : " & DG.Rows.Count
            Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val of an empty string is 0, so a null sum shows as 0.
                STotal.Text = TInvoices03(17) & " : " & Format(System.Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices03(18) & " : " & Format(System.Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices03(19) & " : " & Format(System.Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices03(17) & " : 0"
                SPaid.Text = TInvoices03(18) & " : 0"
                SBalance.Text = TInvoices03(19) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices03(16) & " : 0"
            STotal.Text = TInvoices03(17) & " : 0"
            SPaid.Text = TInvoices03(18) & " : 0"
            SBalance.Text = TInvoices03(19) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell format. An SColor of "200, 220, 240" yields RGB(200, 220, 240) for
        ' normal rows, while alternating rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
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
    ''' Read_Inv_Rec fills Inv_Rec from the globals tNoInv and tCodeInv, which are read here before
    ''' anything else uses them. The form caption comes from gStr.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_Inv_Rec(0, tNoInv, tCodeInv, Inv_Rec)
        MeText = gStr
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Inv_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)
        Me.Text = MeText & " ..."
        ' Refresh is enabled only after every combo box is filled, followed by a single load.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Same number that Get_Fields passes to Read_Records. PassGo and SFilter come back from
        ' the dialog through globals.
        T_NumRec = 110
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes each selected row together with its linked rows in other tables.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        ' Style 20 is YesNo (4) plus Critical (16), and 6 is the Yes result; without confirmation
        ' (Users_Check(1) False), the answer is taken as Yes.
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), 20, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' From here on, any error jumps to Delete_Error, which restores the cursor, closes the
            ' connection, reports the error and reloads the grid.
            On Error GoTo Delete_Error
            For Each Row As DataGridViewRow In DG.SelectedRows
                ' Columns are read by position, so 25 and 24 depend on the column order from
                ' Get_Fields. A row that fails either check is skipped with a message.
                If Check_For_Quarter(DG.Item(25, Row.Index).Value) = True Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                ElseIf Check_For_PartName(DG.Item(24, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    T_UUID = DG.Item(0, Row.Index).Value
                    Last_UUID_History = DG.Item(0, Row.Index).Value
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                    tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                    tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString

                    ' Logs the deletion with the record's number, type, name, net amount and money
                    ' before anything is removed.
                    History_Check(77, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString)

                    Call Module09.RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                    Call Module09.RemoveContractLink(T_UUID, "")

                    ' The same UUID is matched under a different column name in each table: UUID,
                    ' H_UUID, NumInv or I_UUID.
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    Application.DoEvents()
                    DG.Rows.RemoveAt(Row.Index)
                    Close_History()
                    DS.Clear()
                End If
            Next
            On Error Resume Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The grid is not reloaded here; the count comes from the rows left in DG, and the
            ' sums are queried again.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices03(16) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices03(17) & " : " & Format(System.Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices03(18) & " : " & Format(System.Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices03(19) & " : " & Format(System.Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices03(17) & " : 0"
                    SPaid.Text = TInvoices03(18) & " : 0"
                    SBalance.Text = TInvoices03(19) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices03(16) & " : 0"
                STotal.Text = TInvoices03(17) & " : 0"
                SPaid.Text = TInvoices03(18) & " : 0"
                SBalance.Text = TInvoices03(19) & " : 0"
            End If
        End If
        Exit Sub
Delete_Error:
        Me.Cursor = Cursors.Default
        Close_Net()
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Also runs on a double-click in the grid. The edit form reads the globals set here: tNoInv,
    ''' tCodeInv, T_UUID, and New_Edit(7), which takes P04's enabled state.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Form_Sale As New FrmVELLANO13
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(7) = False
        New_Edit(7) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentCell.RowIndex).Value
        ' With the modeless Show, the call returns at once and the check below sees the False just
        ' set. Only the modal path refreshes after a save.
        If Users_Check(10) = True Then
            Form_Sale.Show(Me)
        Else
            Form_Sale.ShowDialog(Me)
        End If
        If Is_Save(7) = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Form_Sale As New FrmVELLANO13
        Is_Save(7) = False
        New_Edit(7) = True
        ' An empty T_UUID makes the edit form start a new record.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            Form_Sale.Show(Me)
        Else
            Form_Sale.ShowDialog(Me)
        End If
        If Is_Save(7) = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Prints the grid with the form caption as header and the four status texts as footer.
        Header = "* " & MeText & " *" : Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text : ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range through Get_Dates with mode 0; Me_Load uses mode 1.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 110
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            ' Column choices may have changed, so the metadata lists are rebuilt before the grid
            ' is reloaded.
            Call Get_Fields() : Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The report reads the date range from F_Date and T_Date and uses the same filter on
        ' Stock_F_G. CodeInv 4 selects report 271; every other value selects 273.
        F_Date = FDate.Value : T_Date = TDate.Value
        Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        If CodeInv = 4 Then
            ClassReportE.Print_Crystal(DS, 271, True) : DS.Clear()
        Else
            ClassReportE.Print_Crystal(DS, 273, True) : DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Renumbers the user's records of this kind in date order and rewrites the linked ACC_D and
    ''' ACC_E entries.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        ' Style 36 is YesNo (4) plus Question (32).
        If MsgBox(LMessage(19), 36, STitle) = MsgBoxResult.Yes Then
            History_Check(78, "", "", "")
            Dim NumB As Integer = 1, tNumB As Integer, NumInv As String, Reg As String, NumInvE As String, CodeG As Integer, NumGroupNo As String
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            On Error GoTo Renumber_Error
            ' With no Inv_Rec.NumInv, rows are chosen by CodeInv; otherwise, by NoInv in either
            ' [NoInv] or [NoInvE]. Either way, only the user's own part name is included.
            If Inv_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For i As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(i).Item("UUID").ToString
                NumInvE = DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString
                NumInv = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(i).Item("Number").ToString
                ' Reg is an optional Users_Year, then Users_PartCode and Inv_Rec.NumInv, then the
                ' counter. SInvQty, when set, is a .NET format, so PartCode "A", NumInv "S",
                ' format "000" and NumB 12 give "AS012".
                If Users_Year <> 0 And Inv_Rec.SInvQty <> "" Then
                    Reg = Users_Year & Users_PartCode & Inv_Rec.NumInv & NumB.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year = 0 And Inv_Rec.SInvQty <> "" Then
                    Reg = Users_PartCode & Inv_Rec.NumInv & NumB.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Inv_Rec.SInvQty = "" Then
                    Reg = Users_Year & Users_PartCode & Inv_Rec.NumInv & NumB
                Else
                    Reg = Users_PartCode & Inv_Rec.NumInv & NumB
                End If
                Last_UUID_History = T_UUID
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                ' A missing ACC_D entry is created with Add_Empty_Rec and filled from the Stock_F
                ' row, and tNumInv takes the new record's number. An existing entry keeps its
                ' Number and only has NumRec, NumInv and Note updated.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    CodeG = 17
                    NumGroupNo = ""
                    Read_NumB_ACC_D(CodeG, "", "", NumGroupNo, tNumB, 0, "")

                    tNumInv = Add_Empty_Rec(25, "ACC_D", 17, Reg, NumInvE, T_UUID)

                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & tNumB & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Money").ToString, "'", "''") & "', [SolM] = " & DS.Tables("Stock_F").Rows(i).Item("SolM").ToString & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") & "', [NameD] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("TPayE").ToString, "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(i).Item("SP").ToString)), " Where [UUID] = '" & T_UUID & "'", Reg, NumInvE, 0, False)
                Else
                    tNumInv = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                    DataUpDate("ACC_D", "NumRec = '" & Reg & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & T_UUID & "'", NumInv, NumInvE, 0, False)
                End If
                ' Also writes the new number into ACC_E documents of type 0 linked to this record.
                DataUpDate("ACC_E", "[SNumDoc] = '" & Reg & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", NumInv, NumInvE, 0, False)

                ' Stores the counter, the new number and a link to the ACC_D record number on the
                ' Stock_F row.
                DataUpDate("Stock_F", "[NumB] = " & NumB & ", [NumInv] = '" & Reg & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID & "'", NumInv, NumInvE, 0, False)

                ' Cleared so the next row's ACC_D lookup starts from an empty table.
                DS.Tables("ACC_D").Clear()

                NumB += 1 : Application.DoEvents()
            Next
            On Error Resume Next
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
        Exit Sub
Renumber_Error:
        Me.Cursor = Cursors.Default
        Close_Net()
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Flex_Ref()
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) = True Then Exit Sub
        ' Backs up this invoice kind after the same sync check used by delete and renumber.
        BackUp_Database_Invoices_Access(NoInv)
    End Sub
    ''' <summary>
    ''' Combo box changes refresh at once, but only after load has finished.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SSend.SelectedIndexChanged, SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Text and date filters take effect only when Enter is pressed.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, CCode.KeyDown, FDate.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, SalesMan.KeyDown, TDate.KeyDown, SSend.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Marks Enter as handled so the grid does no further work with the key before the edit
            ' form opens for the current row, as P04 does.
            e.SuppressKeyPress = True
            Dim Form_Sale As New FrmVELLANO13
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(7) = False
            New_Edit(7) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentCell.RowIndex).Value
            If Users_Check(10) = True Then
                Form_Sale.Show(Me)
            Else
                Form_Sale.ShowDialog(Me)
            End If
            If Is_Save(7) = True Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
