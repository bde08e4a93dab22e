''' <summary>
''' Shows a filtered list of Stock_F records for one document type, with a row count and sum totals,
''' and runs add, edit, delete, print, export, report, renumbering and backup commands on it.
''' Me_Load reads the type's settings through the shared tNoInv and tCodeInv values and fills the
''' filter controls while Is_SP is False. It then sets Is_SP and calls Flex_Ref once. Flex_Ref
''' builds the WHERE text through Reading_Record into SWhere and loads DT with the columns in
''' STable; SWhere and TSFilter are kept for the total, report and delete code that reuses them.
''' Other forms are reached through shared globals such as T_UUID, T_NumRec, PassGo and Is_Save(8),
''' set before each dialog and read after it.
''' </summary>
Public Class FrmSAE12
    ''' <summary>
    ''' Set from Inv_Rec.Shortcut1 in Me_Load; Reading_Record matches [NoInv] against it, and the
    ''' editor dialogs receive it through tNoInv.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' Colour text that DG_CellFormatting reads as three 3-digit numbers at character offsets 0, 5
    ''' and 10.
    ''' </summary>
    Dim SColor As String
    Dim MeText As String
    '
    Dim DS As New DataSet
    '
    Dim CodeInv As Integer
    ''' <summary>
    ''' Settings record filled by Read_Inv_Rec in Me_Load; P11 reads its NumInv and SInvQty to build
    ''' new numbers.
    ''' </summary>
    Dim Inv_Rec As Inv_Recs
    '
    Dim DT As New DataTable
    '
    Dim Is_SP As Boolean = False
    '
    Dim Width_List As New ListBox
    ''' <summary>
    ''' The five lists run in parallel, one entry per displayed column; Get_Fields seeds index 0 as
    ''' the UUID column, and Flex_Size_Caption applies the lists to DG.
    ''' </summary>
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    '
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE text from the last Flex_Ref. P03 and P10 reuse it, so they follow the filters as they
    ''' stood at the last refresh, not the current control values.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Passed to Read_Records, then spliced after [UUID] into Flex_Ref's SELECT list, so it must
    ''' hold a comma-joined column list by the time Flex_Ref runs.
    ''' </summary>
    Dim STable As String
    '
    Private Sub C_Labels()
        ' Texts come from the TInvoices02 and LCommand tables by fixed index; Read_TInvoices(2) in
        ' Auto_Size runs first so that TInvoices02 is loaded.
        SetDoubleBuffered(DG)
        '
        Label8.Text = TInvoices02(1) & " : "
        Label7.Text = TInvoices02(2) & " : "
        '
        Label6.Text = TInvoices02(3) & " : "
        Label4.Text = TInvoices02(24) & " : "
        Label5.Text = TInvoices02(5) & " : "
        Label3.Text = TInvoices02(6) & " : "
        Label9.Text = TInvoices02(7) & " : "
        Label2.Text = TInvoices02(8) & " : "
        Label1.Text = TInvoices02(9) & " : "
        '
        CheckBox1.Text = TInvoices02(10)
        CheckBox2.Text = TInvoices02(11)
        CheckBox3.Text = TInvoices02(12)
        CheckBox4.Text = TInvoices02(13)
        CheckBox6.Text = TInvoices02(14)
        CheckBox5.Text = TInvoices02(15)
        '
        TQty.ToolTipText = TInvoices02(16)
        STotal.ToolTipText = TInvoices02(17)
        SPaid.ToolTipText = TInvoices02(18)
        SBalance.ToolTipText = TInvoices02(19)
        '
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
        '
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(87)
        '
        P12.Text = LCommand(25) : P12.ToolTipText = LCommand(102)
        '
    End Sub
    ''' <summary>
    ''' Builds the full WHERE clause into S1, which Flex_Ref passes in as SWhere. Text boxes become
    ''' Like '%...%' tests with single quotes doubled, so an empty box gives Like '%%'. Dates use #
    ''' delimiters and the R_Date format. When DatabaseType is not 1, the finished text goes through
    ''' Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        '
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%'" _
                & " And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") & "%'" _
                & " And ([NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' Or [NumOrder] Like '%" & NumInv.Text.Replace("'", "''") & "%')" _
                & " And [NoInv] = '" & NoInv.Replace("'", "''") & "' And [CodeInv] = " & CodeInv & SSP(5)
        '
        If SSend.SelectedIndex > 0 Then
            ' Index 0 adds no test; every other entry maps to its index minus one, so the second
            ' entry filters [SSend] = '0'.
            S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        End If
        '
        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"
        End If
        '
        If Filter_Parts(7) = "" And Users_CheckL(60) = False Then
            ' With no part filter and flag 60 off, rows are limited to the user's own part name or
            ' an empty one. A non-empty Filter_Parts(7) is appended unchanged instead, and with
            ' flag 60 on neither test is added.
            S1 = S1 & " And (TPayE = '" & Users_PartName.Replace("'", "''") & "' Or TPayE = '')"
        ElseIf Users_CheckL(60) = False Then
            S1 = S1 & Filter_Parts(7)
        End If
        '
        If Users_CheckL(57) = False And DatabaseType <> 1 Then
            ' Boolean tests are written bare (False) when DatabaseType is 1 and quoted ('False')
            ' otherwise, so each condition below appears in two forms.
            S1 = S1 & " And [Send] = 'False'"
        End If
        If Users_CheckL(57) = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If
        '
        If Users_CheckL(58) = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If Users_CheckL(58) = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If
        '
        If CheckBox1.Checked = True And DatabaseType <> 1 Then
            ' CheckBox1 and CheckBox2 add opposite Send tests, and CheckBox3 and CheckBox4 add
            ' opposite Audit tests, so checking both boxes of a pair leaves no row that can match.
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If
        '
        If CheckBox2.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If
        '
        If CheckBox3.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = True"
        End If
        '
        If CheckBox4.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = False"
        End If
        '
        If CheckBox5.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox5.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If
        '
        If CheckBox6.Checked = True Then
            ' Keeps rows where SolNet and SolPay differ; these are the same two columns whose sums
            ' give the balance in Flex_Ref.
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If
        '
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        '
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
        '
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' Index 0 of every list is the UUID column with width 0. The handlers read DG column 0 as
        ' the row's UUID, so this seed must stay first.
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Read_Records adds the columns for layout 109 after the seed; P08 edits the same layout
        ' and then calls this again.
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 109)
    End Sub
    ''' <summary>
    ''' Runs once from Me_Load. It loads texts, labels and columns, places the form 20 pixels in
    ''' from FrmMain's corner at FrmMain's toolstrip width and height less 40, and clears any saved
    ''' filter.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(2)
        '
        C_Labels()
        '
        Get_Fields()
        '
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        '
        TSFilter = ""
        '
        CheckBox5.Visible = Users_CheckL(56)
        '
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the four status fields gets a quarter of SubTotal's width. The Double result is
        ' rounded to an Integer, so a width of 1002 gives 250.5, which becomes 250.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    Private Sub S_Enabled()
        ' Sets command availability from user flags and from whether DG has rows; it is called
        ' after each refresh and after deletes.
        On Error Resume Next
        '
        P05.Enabled = Users_CheckL(53)
        '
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
        ' Set after the branch, so P08 follows flag 0 even when the Else branch has just cleared
        ' it.
        P08.Enabled = Users_CheckL(0)
        '
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
        '
    End Sub
    ''' <summary>
    ''' Reloads DT from the current filter controls plus TSFilter, then refreshes command states,
    ''' column layout, row count and sum totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Is_SP is False during Me_Load's setup, so change events fired while the combo boxes are
        ' filled do not run a query early.
        If Is_SP = False Then Exit Sub
        '
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        '
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        '
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" _
                        & SWhere & TSFilter _
                        & " Order By [Date], [NumB]", DT)
        '
        GSearch(6) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter _
                    & " Order By [Date], [NumB]"
        ' GSearch(6) keeps a UUID-only version of the same query, with the same order, for use
        ' outside this form. It gets the same Replace_Sql pass that SWhere had.
        If DatabaseType <> 1 Then GSearch(6) = Replace_Sql(GSearch(6))
        '
        DG.DataSource = DT
        S_Enabled()
        ' Must run after binding so that the bound columns exist when the widths and captions from
        ' Get_Fields are applied.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' The count comes from DG's rows, while the sums come from a separate aggregate query
            ' with the same WHERE and filter text.
            TQty.Text = TInvoices02(16) & " : " & DG.Rows.Count
            '
            Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val turns an empty sum into 0. The balance is total minus paid: for example,
                ' 1500 and 400 give 1100, formatted with Users_Format.
                STotal.Text = TInvoices02(17) & " : " & Format(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Format)
                SPaid.Text = TInvoices02(18) & " : " & Format(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Format)
                SBalance.Text = TInvoices02(19) & " : " & Format(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Format)
            Else
                STotal.Text = TInvoices02(17) & " : 0"
                SPaid.Text = TInvoices02(18) & " : 0"
                SBalance.Text = TInvoices02(19) & " : 0"
            End If
            ' DS is shared with P03, P10 and P11, so its tables are cleared after each use.
            DS.Clear()
        Else
            TQty.Text = TInvoices02(16) & " : 0"
            '
            STotal.Text = TInvoices02(17) & " : 0"
            SPaid.Text = TInvoices02(18) & " : 0"
            SBalance.Text = TInvoices02(19) & " : 0"
        End If
        '
        Cursor = Cursors.Default
        '
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell and sets the whole grid's styles each time. An SColor
        ' value such as "200, 220, 240" gives red 200, green 220 and blue 240 through implicit
        ' string-to-integer conversion. Alternating rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Key code 27 is Escape, which closes the form; 116 is F5, which reloads.
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = 116 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' tNoInv and tCodeInv must be set by the opening code before Load, because they choose
        ' which settings Read_Inv_Rec loads.
        Read_Inv_Rec(0, tNoInv, tCodeInv, Inv_Rec)
        MeText = gStr
        ' Held False until every combo box is filled, so their SelectedIndexChanged handlers skip
        ' Flex_Ref. It is set True just before the single initial load.
        Is_SP = False
        '
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        '
        NoInv = Inv_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        '
        Read_PartName(TPayE, "Stock_F", "TPayE")
        '
        Auto_Size()
        '
        Read_FSalesMan(SalesMan, CodeInv)
        '
        Read_ProductStatus(SSend, True)
        '
        Text = MeText & " ..."
        '
        Is_SP = True
        '
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 109 is the same layout number that Get_Fields passes to Read_Records. When the dialog
        ' sets PassGo, SFilter is kept in TSFilter and appended after SWhere in every later query.
        T_NumRec = 109
        FrmFilterE.ShowDialog(Me)
        '
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
        '
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Deletes each selected row together with its linked records. If Check_Sync(True) returns
        ' True, the handler stops before anything changes.
        If Check_Sync(True) Then Exit Sub
        '
        If Users_Check(1) Then
            ' Users_Check(1) asks for confirmation; otherwise T_NumRec is set to 6, the
            ' MsgBoxResult.Yes value, so both paths meet at the same test.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        '
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each CurrentRow As DataGridViewRow In DG.SelectedRows
                '
                If Check_For_Quarter(DG.Item(25, CurrentRow.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle) : GoTo NEXTI
                End If
                If Check_For_PartName(DG.Item(24, CurrentRow.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle) : GoTo NEXTI
                End If
                '
                T_UUID = DG.Item(0, CurrentRow.Index).Value
                Last_UUID_History = DG.Item(0, CurrentRow.Index).Value
                '
                Err.Clear()
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                '
                tTPay = DS.Tables("Stock_F").Rows(0)("NumInv").ToString : tNoInv = DS.Tables("Stock_F").Rows(0)("NoInvE").ToString
                If Err.Number <> 0 Then DS.Clear() : GoTo NEXTI
                History_Check(73, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0)("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0)("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0)("Money").ToString)
                '
                RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True) : RemoveContractLink(T_UUID, "")
                '
                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Application.DoEvents()
                '
                If Err.Number <> 0 Then Close_History() : DS.Clear() : GoTo NEXTI
                DG.Rows.RemoveAt(CurrentRow.Index) : Close_History() : DS.Clear()
NEXTI:
            Next
            Cursor = Cursors.Default
            '
            S_Enabled()
            Close_Net()
            '
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices02(16) & " : " & DG.Rows.Count
                '
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices02(17) & " : " & Format(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Format)
                    SPaid.Text = TInvoices02(18) & " : " & Format(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Format)
                    SBalance.Text = TInvoices02(19) & " : " & Format(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Format)
                Else
                    STotal.Text = TInvoices02(17) & " : 0"
                    SPaid.Text = TInvoices02(18) & " : 0"
                    SBalance.Text = TInvoices02(19) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices02(16) & " : 0"
                '
                STotal.Text = TInvoices02(17) & " : 0"
                SPaid.Text = TInvoices02(18) & " : 0"
                SBalance.Text = TInvoices02(19) & " : 0"
            End If
            '
        End If
        '
    End Sub
    ''' <summary>
    ''' Opens the editor for DG's current row; it is also bound to a double-click on DG.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        '
        If DG.RowCount = 0 Then Exit Sub
        '
        Dim FSNE12 As New FrmVELLANO12
        '
        DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv
        '
        Is_Save(8) = False : New_Edit(8) = P04.Enabled
        '
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        '
        If Users_Check(10) Then
            FSNE12.Show(Me)
        Else
            FSNE12.ShowDialog(Me)
            FSNE12.Dispose()
        End If
        '
        If Is_Save(8) Then Flex_Ref()
        '
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FSNE12 As New FrmVELLANO12
        '
        Is_Save(8) = False : New_Edit(8) = True
        ' An empty T_UUID, together with New_Edit(8) forced True, is what sets this handler apart
        ' from P04.
        T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv
        '
        If Users_Check(10) Then
            FSNE12.Show(Me)
        Else
            FSNE12.ShowDialog(Me)
            FSNE12.Dispose()
        End If
        '
        If Is_Save(8) Then Flex_Ref()
        '
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values used with ClassPrinterE; the footer repeats the four
        ' status texts as currently shown.
        Header = "* " & MeText & " *" : Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 109
        FrmFixedE.ShowDialog(Me)
        '
        If PassGo Then
            Get_Fields()
            ' After the column dialog reports PassGo, the field lists are rebuilt before the data,
            ' because the SELECT column list comes from STable.
            Flex_Ref()
        End If
        '
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        ' F_Date and T_Date pass the range along. Rows come from Stock_F_G with the WHERE text
        ' saved at the last refresh, in the same order as the list, for report 269.
        Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        ClassReportE.Print_Crystal(DS, 269, True)
        DS.Clear()
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        ' Renumbers the matching Stock_F rows in Date, then Number order. It assigns consecutive
        ' numbers starting at 1 and keeps ACC_D, ACC_E and Stock_F in step for each row.
        On Error Resume Next
        '
        If Check_Sync(True) Then Exit Sub
        '
        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim I As Integer : I = 1
            '
            Dim T_NumInv As String
            Dim RowNoInv As String
            Dim NumInv As String
            '
            Dim NumB As Integer
            '
            History_Check(74, "", "", "")
            '
            Cursor = Cursors.WaitCursor
            Open_Net()
            ' With an empty Inv_Rec.NumInv, rows are picked by CodeInv group; otherwise they are
            ' picked by NoInv or NoInvE matching this form's NoInv. Both queries keep only the
            ' user's part name.
            If Inv_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [TPayE] = '" & Users_PartName.Replace("'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv.Replace("'", "''") & "' Or [NoInvE] = '" & NoInv.Replace("'", "''") & "') And [TPayE] = '" & Users_PartName.Replace("'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For By As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                Err.Clear()
                T_UUID = DS.Tables("Stock_F").Rows(By)("UUID").ToString : RowNoInv = DS.Tables("Stock_F").Rows(By)("NoInv").ToString : NumInv = DS.Tables("Stock_F").Rows(By)("NumInv").ToString : T_NumRec = DS.Tables("Stock_F").Rows(By)("Number").ToString
                '
                If Users_Year <> 0 And Inv_Rec.SInvQty <> "" Then
                    T_NumInv = Users_Year & Users_PartCode & Inv_Rec.NumInv & I.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year = 0 And Inv_Rec.SInvQty <> "" Then
                    T_NumInv = Users_PartCode & Inv_Rec.NumInv & I.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Inv_Rec.SInvQty = "" Then
                    T_NumInv = Users_Year & Users_PartCode & Inv_Rec.NumInv & I
                Else
                    T_NumInv = Users_PartCode & Inv_Rec.NumInv & I
                End If
                '
                Last_UUID_History = T_UUID
                '
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    ' A missing ACC_D row is created with a type chosen by CodeInv group: 0 or 2
                    ' gives 16, 23 or 25 gives 14, and 33 or 36 gives 13. NumB is read for that
                    ' type, and Add_Empty_Rec returns the new record number in tNumInv.
                    If DS.Tables("Stock_F").Rows(By)("CodeInv").ToString = 0 Or DS.Tables("Stock_F").Rows(By)("CodeInv").ToString = 2 Then
                        Read_NumB_ACC_D(16, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 16, T_NumInv, RowNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(By)("CodeInv").ToString = 23 Or DS.Tables("Stock_F").Rows(By)("CodeInv").ToString = 25 Then
                        Read_NumB_ACC_D(14, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 14, T_NumInv, RowNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(By)("CodeInv").ToString = 33 Or DS.Tables("Stock_F").Rows(By)("CodeInv").ToString = 36 Then
                        Read_NumB_ACC_D(13, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 13, T_NumInv, RowNoInv, T_UUID)
                    End If
                    '
                    If Err.Number = 0 Then DataUpDate("ACC_D", "[NumInv] = " & T_NumRec _
                                        & ", [NumB] = " & NumB _
                                        & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(By)("Date").ToString), S_Date) _
                                        & "', [NoInv] = '" & DS.Tables("Stock_F").Rows(By)("NoInv").ToString.Replace("'", "''") _
                                        & "', [NoInvE] = '" & DS.Tables("Stock_F").Rows(By)("NoInvE").ToString.Replace("'", "''") _
                                        & "', [Money] = '" & DS.Tables("Stock_F").Rows(By)("Money").ToString.Replace("'", "''") _
                                        & "', [SolM] = " & DS.Tables("Stock_F").Rows(By)("SolM").ToString _
                                        & ", [Note] = '" & DS.Tables("Stock_F").Rows(By)("Note").ToString.Replace("'", "''") _
                                        & "', [NameD] = '" & DS.Tables("Stock_F").Rows(By)("TPayE").ToString.Replace("'", "''") _
                                        & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(By)("SP").ToString)) _
                                       , " Where [UUID] = '" & T_UUID & "'", T_NumInv, RowNoInv, 0, False)
                Else
                    ' An existing ACC_D row keeps its Number, which becomes Stock_F's NumRec; only
                    ' its NumRec text, NumInv and Note are refreshed.
                    tNumInv = DS.Tables("ACC_D").Rows(0)("Number").ToString
                    If Err.Number = 0 Then DataUpDate("ACC_D", "NumRec = '" & T_NumInv.Replace("'", "''") _
                                        & "', NumInv = " & T_NumRec _
                                        & ", [Note] = '" & DS.Tables("Stock_F").Rows(By)("Note").ToString.Replace("'", "''") _
                                        & "'", " Where [UUID] = '" & T_UUID & "'", NumInv, RowNoInv, 0, False)
                End If
                '
                If Err.Number = 0 Then DataUpDate("ACC_E", "[SNumDoc] = '" & T_NumInv.Replace("'", "''") & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID _
                                    & "'", NumInv, RowNoInv, 0, False)
                '
                If Err.Number = 0 Then DataUpDate("Stock_F", "[NumB] = " & I _
                                    & ", [NumInv] = '" & T_NumInv.Replace("'", "''") _
                                    & "', [NumRec] = " & tNumInv _
                                    , " Where [UUID] = '" & T_UUID & "'", NumInv, RowNoInv, 0, False)
                ' Any error stops the whole loop with its message; rows already processed keep
                ' their new numbers.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Exit For
                End If
                '
                DS.Tables("ACC_D").Clear() : I = I + 1
                '
                Application.DoEvents()
                '
            Next
            DS.Clear()
            ' The reload shows the new numbers; Close_Net runs after the refresh.
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) Then Exit Sub
        BackUp_Database_Invoices_Access(NoInv)
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        ' A combo box change reloads at once, but only after Me_Load has set Is_SP.
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, SalesMan.KeyDown, NumInv.KeyDown, Note.KeyDown, CCode.KeyDown, Customer.KeyDown, SSend.KeyDown, TPayE.KeyDown, TDate.KeyDown, FDate.KeyDown
        ' Enter in any filter control applies all the filters together.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid's own Enter handling from moving to the next row, so
            ' the editor opens on the row that had focus.
            e.SuppressKeyPress = True
            Dim FSNE12 As New FrmVELLANO12
            '
            tNoInv = NoInv : tCodeInv = CodeInv
            '
            Is_Save(8) = False : New_Edit(8) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            '
            If Users_Check(10) Then
                FSNE12.Show(Me)
            Else
                FSNE12.ShowDialog(Me)
                FSNE12.Dispose()
            End If
            '
            If Is_Save(8) Then Flex_Ref()
            '
        End If
        '
    End Sub
    
End Class
