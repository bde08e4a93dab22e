''' <summary>
''' Lists Stock_F records for one invoice type and book within a date range, and lets the user
''' filter, open, add, delete, print, export, report on and renumber them. Me_Load reads the invoice
''' settings and fills the filter combos while Is_SP is False, so their change events run no query;
''' it then sets Is_SP and calls Flex_Ref. Flex_Ref has Reading_Record build the WHERE clause into
''' SWhere, appends the dialog filter TSFilter, binds the result to DG and sums the totals.
''' Deleting, printing, reporting and totals reuse SWhere and TSFilter from the last refresh. Child
''' forms and dialogs are driven through shared globals such as T_UUID, tNoInv, tCodeInv,
''' Is_Save(7), T_NumRec and PassGo, which are set before each call and read after it.
''' </summary>
Public Class FrmSAA13
    ''' <summary>
    ''' NoInv is taken from Inv_Rec.Shortcut1 at load and pins every query to one book; SColor holds
    ''' the grid row colour as text that DG_CellFormatting slices into three numbers.
    ''' </summary>
    Private NoInv As String, SColor As String

    Dim MeText As String
    ''' <summary>
    ''' Scratch dataset shared by totals, delete, report and renumbering; each user clears it after
    ''' reading so old tables do not carry into the next query.
    ''' </summary>
    Dim DS As New DataSet
    Dim CodeInv As Integer
    Dim Inv_Rec As Inv_Recs

    ''' <summary>
    ''' Backing table bound to DG; Flex_Ref refills it on every refresh.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for Flex_Ref and for the combo and checkbox change events; it stays False during
    ''' Me_Load so filling the controls triggers no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Hidden list boxes used as parallel arrays of column serials, field names, captions and
    ''' widths; entry 0 of each is the UUID column added by Get_Fields.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' Extra criteria from the FrmFilterA dialog, appended after SWhere in every query; Auto_Size
    ''' resets it to empty.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    ''' <summary>
    ''' Column list spliced into the SELECT after [UUID] by Flex_Ref.
    ''' </summary>
    Dim STable As String

    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Label8.Text = TInvoices03(1) + " : "
        Label7.Text = TInvoices03(2) + " : "
        Label6.Text = TInvoices03(3) + " : "
        Label4.Text = TInvoices03(23) + " : "
        Label5.Text = TInvoices03(5) + " : "
        Label3.Text = TInvoices03(6) + " : "
        Label9.Text = TInvoices03(7) + " : "
        Label2.Text = TInvoices03(8) + " : "
        Label1.Text = TInvoices03(9) + " : "
        '............
        CheckBox1.Text = TInvoices03(10)
        CheckBox2.Text = TInvoices03(11)
        CheckBox3.Text = TInvoices03(12)
        CheckBox4.Text = TInvoices03(13)
        CheckBox6.Text = TInvoices03(14)
        CheckBox5.Text = TInvoices03(15)
        '...........
        TQty.ToolTipText = TInvoices03(16)
        STotal.ToolTipText = TInvoices03(17)
        SPaid.ToolTipText = TInvoices03(18)
        SBalance.ToolTipText = TInvoices03(19)
        '...........
        GroupBox1.Text = " " + LCommand(24) + " "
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
    ''' Writes into the ByRef S1, which Flex_Ref passes as SWhere. Each text box becomes a Like
    ''' '%text%' clause with single quotes doubled, so an empty box gives '%%' and matches any
    ''' non-null value. NumInv.Text is tested against both [NumInv] and [NumOrder].
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Access takes date literals between # signs; the other engine takes quoted strings, both
        ' formatted with R_Date.
        If DatabaseType = 1 Then  '//***** Access
            S1 = " Where [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" + Format(TDate.Value, R_Date) + "#"
        Else
            S1 = " Where [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'"
        End If


        S1 = S1 + " And [Code] Like '%" + Replace(SCode.Text, "'", "''") + "%' And [Name] Like '%" + Replace(SName.Text, "'", "''") + "%' And [Note] Like '%" + Replace(Note.Text, "'", "''") +
            "%' And [CCode] Like '%" + Replace(CCode.Text, "'", "''") + "%' And [Customer] Like '%" + Replace(Customer.Text, "'", "''") + "%' And [SalesMan] Like '%" + Replace(SalesMan.Text, "'", "''") +
            "%' And ([NumInv] Like '%" + Replace(NumInv.Text, "'", "''") + "%' Or [NumOrder] Like '%" + Replace(NumInv.Text, "'", "''") + "%') And [NoInv] = '" + NoInv + "' And [CodeInv] = " & CodeInv & SSP(7)

        ' Combo index 0 means no status filter; index n filters on the stored value n-1, so index
        ' 3 selects [SSend] = '2'.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & (SSend.SelectedIndex - 1) & "'"
        If TPayE.Text <> "" Then S1 = S1 + " And [TPayE] = '" + Replace(TPayE.Text, "'", "''") + "'" '// Filter Products by TPayE
        ' Users_CheckL(80) turns off part filtering. Without it, an empty Filter_Parts(7) limits
        ' rows to the user's own part name or a blank one; otherwise the Filter_Parts(7) text is
        ' appended as is.
        If Filter_Parts(7) = "" And Not Users_CheckL(80) Then
            S1 = S1 + " And (TPayE = '" + Replace(Users_PartName, "'", "''") + "' Or TPayE = '')"
        Else
            If Not Users_CheckL(80) Then S1 = S1 + Filter_Parts(7)
        End If
        '...........
        If Not Users_CheckL(77) And Not DatabaseType = 1 Then S1 = S1 + " And [Send] = 'False'"
        If Not Users_CheckL(77) And DatabaseType = 1 Then S1 = S1 + " And [Send] = False"
        '...........
        If Not Users_CheckL(78) And Not DatabaseType = 1 Then S1 = S1 + " And [Send] = 'True'"
        If Not Users_CheckL(78) And DatabaseType = 1 Then S1 = S1 + " And [Send] = True"
        '............
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 + " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 + " And [Send] = True"

        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 = S1 + " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 + " And [Send] = False"

        If CheckBox3.Checked And Not DatabaseType = 1 Then S1 = S1 + " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 + " And [Audit] = True"

        If CheckBox4.Checked And Not DatabaseType = 1 Then S1 = S1 + " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 + " And [Audit] = False"

        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 = S1 + " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 + " And [SP] = True"
        '...........
        If CheckBox6.Checked Then S1 = S1 + " And [SolNet] <> [SolPay]"

        If Is_SP = False Then S1 = S1 + " And [Number] = 0"

        ' The finished clause goes through Replace_Sql only for the non-Access engine, after the
        ' per-engine literals above have been chosen.
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)

    End Sub
    ''' <summary>
    ''' Rebuilds the column lists. The UUID entry goes in first with a zero width and empty
    ''' captions, so grid column 0 always holds the record key that P03, P04 and DG_KeyDown read.
    ''' Read_Records then appends the configured columns.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '.................
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        '........................................................
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 10)
    End Sub
    ''' <summary>
    ''' Loads texts and column settings, then sizes the form to the main form's toolbar width and
    ''' main form height, each minus 40, placed at 20,20 so the margin is even.
    ''' </summary>
    Private Sub Auto_Size()
        ' Called before C_Labels, which reads its captions from TInvoices03.
        Read_TInvoices(3)
        C_Labels()
        Get_Fields()

        Top = 20
        Left = 20
        Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Height = My.Forms.FrmMain.Height - 40
        '......................................
        TSFilter = ""
        '....................
        '....................
        CheckBox5.Visible = Users_CheckL(76)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits the status strip evenly: each of the four labels takes a quarter of SubTotal's
        ' width, so 800 pixels gives 200 each.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Sets buttons from user rights. Row-dependent buttons are forced off when the grid is empty,
    ''' and P05 (new record) depends only on its right.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(73)

        If DG.RowCount > 0 Then
            '............
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(74)
            '............
            P04.Enabled = Users_CheckL(72) '// Edit
            '............
            P06.Enabled = Users_CheckL(75)
            '............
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

        ' This runs after the If, so P08 follows Users_CheckL(0) whatever the row count, replacing
        ' the False set in the Else branch.
        P08.Enabled = Users_CheckL(0)
        '.............
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else 'ClipboardCopyMode
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Requeries the grid and the totals with the current filters; it does nothing while Is_SP is
    ''' False.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub

        ' The grid is unbound before DT is refilled, so it does not react to the table changing
        ' under it.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor
        '......................
        Call Reading_Record(SWhere)

        Call Read_To_DataTable("SELECT [UUID], " + STable + " FROM Stock_F" + SWhere + TSFilter +
                   " Order By [Date], [NumB]", DT)

        ' Stores a UUID-only version of the same query in GSearch(7), with the same filter and
        ' order, for use outside this form.
        GSearch(7) = "SELECT [UUID] FROM [Stock_F]" + SWhere + TSFilter + " Order By [Date], [NumB]"
        If Not DatabaseType = 1 Then GSearch(7) = Replace_Sql(GSearch(7))

        DG.DataSource = DT
        '...............
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '.............
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices03(16) + " : " & DG.Rows.Count

            Call Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" + SWhere + TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices03(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices03(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices03(19) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices03(17) + " : 0"
                SPaid.Text = TInvoices03(18) + " : 0"
                SBalance.Text = TInvoices03(19) + " : 0"
            End If

            DS.Clear()
        Else
            TQty.Text = TInvoices03(16) + " : 0"
            STotal.Text = TInvoices03(17) + " : 0"
            SPaid.Text = TInvoices03(18) + " : 0"
            SBalance.Text = TInvoices03(19) + " : 0"
        End If
        '.................
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' SColor must hold three numeric fields of three characters at offsets 0, 5 and 10; "200,
        ' 220, 240" yields RGB 200, 220, 240. Alternate rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters. The globals tNoInv and tCodeInv set by the caller select Inv_Rec, and NoInv
    ''' and CodeInv are taken from them before the salesman list and any query use them.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call Read_Inv_Rec(0, tNoInv, tCodeInv, Inv_Rec)
        MeText = gStr
        Is_SP = False
        ' The last argument is 1 here and 0 in P07.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)

        NoInv = Inv_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv

        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Auto_Size()

        Call Read_FSalesMan(SalesMan, CodeInv)
        Call Read_ProductStatus(SSend, True)
        '.......................

        Text = MeText + " ..."
        ' Filling TPayE, SalesMan and SSend above fires their change events. Enabling Is_SP only
        ' now keeps the single query below as the first one.
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' FrmFilterA sets PassGo and SFilter. Only on PassGo is SFilter kept as TSFilter and the grid
    ''' requeried.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        '...............
        T_NumRec = 10 '// Call From P02 Click
        My.Forms.FrmFilterA.ShowDialog(Me)
        '............
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected records and their linked rows. The Yes/No prompt appears only when
    ''' Users_Check(1) is set; otherwise the delete goes ahead at once.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        '...............
        On Error Resume Next
        ' Before Open_Net, errors fall through under Resume Next. After it, any failure jumps to
        ' Delete_Error, which closes the connection and requeries.
        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If

        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            On Error GoTo Delete_Error

            For Each MS As DataGridViewRow In DG.SelectedRows
                ' Grid columns 25 and 24 are read by position, so they depend on the column order
                ' Get_Fields loads. A row is skipped with a message if Check_For_Quarter reports
                ' its date, or if Check_For_PartName rejects its part.
                If Check_For_Quarter(CDate(DG.Item(25, MS.Index).Value)) Then
                    MsgBox(LMessage(235), vbExclamation, STitle)
                    GoTo Next_AA_MS
                End If

                If Not Check_For_PartName(DG.Item(24, MS.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle) : GoTo Next_AA_MS
                End If

                T_UUID = DG.Item(0, MS.Index).Value
                Last_UUID_History = DG.Item(0, MS.Index).Value

                ' The full Stock_F row is read before deleting, to get NumInv, NoInv and a name,
                ' amount and currency text for the history entry.
                Call Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" + T_UUID + "'", "Stock_F", DS)

                tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                History_Check(77, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString + " - " + DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString + " " + DS.Tables("Stock_F").Rows(0).Item("Money").ToString)

                RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                RemoveContractLink(T_UUID, "")

                ' Linked rows are removed by the record's UUID under each table's key column:
                ' ACC_D and Stock_F by [UUID], Stock_H by H_UUID, Stock_I by I_UUID, and Stock_D
                ' and Stock_J by NumInv.
                Call DataDelete("ACC_D", " Where [UUID] = '" + T_UUID + "'", tTPay, tNoInv, 0, False)

                Call DataDelete("Stock_F", " Where [UUID] = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_H", " Where H_UUID = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_D", " Where NumInv = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_I", " Where I_UUID = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_J", " Where NumInv = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                '.........................
                System.Windows.Forms.Application.DoEvents()

                ' The grid row is removed directly instead of requerying. The totals below are
                ' then recomputed with the SWhere and TSFilter saved by the last Flex_Ref.
                DG.Rows.RemoveAt(MS.Index)
                Call Close_History()
                DS.Clear()
                '.........................
Next_AA_MS:
            Next
            On Error Resume Next
            Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()
            '...................
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices03(16) + " : " & DG.Rows.Count

                Call Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" + SWhere + TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices03(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices03(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices03(19) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices03(17) + " : 0"
                    SPaid.Text = TInvoices03(18) + " : 0"
                    SBalance.Text = TInvoices03(19) + " : 0"
                End If

                DS.Clear()
            Else
                TQty.Text = TInvoices03(16) + " : 0"
                STotal.Text = TInvoices03(17) + " : 0"
                SPaid.Text = TInvoices03(18) + " : 0"
                SBalance.Text = TInvoices03(19) + " : 0"
            End If
        End If

        Exit Sub
' On failure the whole grid is requeried, so it again matches the database after a partial delete.
Delete_Error:
        Cursor = Cursors.Default
        Call Close_Net()
        DS.Clear()
        MsgBox(Err.Description, vbCritical, STitle)
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmSNA13 on the current row through globals: T_UUID is the key from column 0, and
    ''' New_Edit(7) allows editing only when P04 is enabled. Is_Save(7) is reset so the refresh
    ''' below runs only if the child sets it.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim MyChild As New FrmSNA13
        '................
        DG.Focus()
        '................
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(7) = False
        New_Edit(7) = P04.Enabled

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        ' With Users_Check(10) the child opens modeless and Show returns at once, so the
        ' Is_Save(7) test below reads the value as it stands at that moment.
        If Users_Check(10) Then
            MyChild.Show(Me)
        Else
            MyChild.ShowDialog(Me)
        End If
        '.................
        If Is_Save(7) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Same hand-off as P04, but an empty T_UUID with New_Edit(7) True opens the child for a new
    ''' record in this book and type.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next

        Dim MyChild As New FrmSNA13
        '................
        Is_Save(7) = False
        New_Edit(7) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        '................
        If Users_Check(10) Then
            MyChild.Show(Me)
        Else
            MyChild.ShowDialog(Me)
        End If
        If Is_Save(7) Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class; the footer repeats the
        ' four status texts.
        Header = "* " + MeText + " *"
        Footer = TQty.Text + "    " + STotal.Text + "    " + SPaid.Text + "    " + SBalance.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' FrmFixedA changes the column setup. On PassGo the column lists are rebuilt before the
    ''' requery, since Flex_Ref's SELECT and captions depend on them.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 10
        My.Forms.FrmFixedA.ShowDialog(Me)
        '......................
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        My.Forms.ExpExcelA.DG = DG
        My.Forms.ExpExcelA.ViewHide = True
        My.Forms.ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The report reads view Stock_F_G with the saved filter and date range. CodeInv 4 selects
    ''' report 71; any other value selects 73.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value

        Call Read_To_DataSet("Select * FROM Stock_F_G" + SWhere + TSFilter + " Order By [Date], [NumB]", "Stock_F_G", DS)

        If CodeInv = 4 Then
            Call ClassReportA.Print_Crystal(DS, 71, True)
            DS.Clear()
        Else
            Call ClassReportA.Print_Crystal(DS, 73, True)
            DS.Clear()

        End If
    End Sub
    '................
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        '....................
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        '..........................
        If MsgBox(LMessage(19), vbYesNo + vbQuestion, STitle) <> vbYes Then Exit Sub
        '.........................
        Dim NumB As Integer
        Dim NumInv As Integer

        Call History_Check(78, "", "", "")
        '...................
        NumB = 1
        '...................
        Cursor = Cursors.WaitCursor
        Call Open_Net()
        On Error GoTo P11_Err
        '.................

        If Inv_Rec.NumInv = "" Then
            Call Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" + Replace(Users_PartName, "'", "''") + "' Order by [Date], [Number]", "Stock_F", DS)
        Else
            Call Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" + NoInv + "' Or [NoInvE] = '" + NoInv + "') And [TPayE] = '" + Replace(Users_PartName, "'", "''") + "' Order by [Date], [Number]", "Stock_F", DS)
        End If

        '...........................

        Dim TPay As String = ""
        Dim SNoInv As String = ""
        Dim NumInvNew As String = ""
        '...........
        For i As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
            '.....
            T_UUID = DS.Tables("Stock_F").Rows(i).Item("UUID").ToString
            SNoInv = DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString
            TPay = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString
            T_NumRec = DS.Tables("Stock_F").Rows(i).Item("Number").ToString
            '................
            If Users_Year <> 0 And Inv_Rec.SInvQty <> "" Then
                NumInvNew = Users_Year & Users_PartCode & Inv_Rec.NumInv & NumB.ToString(Inv_Rec.SInvQty)
            Else
                If Users_Year = 0 And Inv_Rec.SInvQty <> "" Then
                    NumInvNew = Users_PartCode & Inv_Rec.NumInv & NumB.ToString(Inv_Rec.SInvQty)
                Else
                    If Users_Year <> 0 And Inv_Rec.SInvQty = "" Then
                        NumInvNew = Users_Year & Users_PartCode & Inv_Rec.NumInv & NumB
                    Else
                        NumInvNew = Users_PartCode & Inv_Rec.NumInv & NumB
                    End If
                End If
            End If
            '...................
            '////*********///////ACC_D
            Last_UUID_History = T_UUID
            Call Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" + T_UUID + "'", "ACC_D", DS)

            ' With no ACC_D row for this UUID, one is created with a number from Read_NumB_ACC_D
            ' and filled from the Stock_F row. Otherwise the existing row keeps its Number and
            ' only gets the new text number, record number and note.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                Read_NumB_ACC_D(17, "", "", "", NumInv, 0, "")
                tNumInv = Add_Empty_Rec(25, "ACC_D", 17, NumInvNew, SNoInv, T_UUID)
                Call DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumInv & ", [Date] = '" + Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), S_Date) + "', [NoInv] = '" + Replace(DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString, "'", "''") + "', [NoInvE] = '" + Replace(DS.Tables("Stock_F").Rows(i).Item("NoInvE").ToString, "'", "''") + "', [Money] = '" + Replace(DS.Tables("Stock_F").Rows(i).Item("Money").ToString, "'", "''") + "', [SolM] = " + DS.Tables("Stock_F").Rows(i).Item("SolM").ToString + ", [Note] = '" + Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") + "', [NameD] = '" + Replace(DS.Tables("Stock_F").Rows(i).Item("TPayE").ToString, "'", "''") + "', [SP] = " + Change_To_String(DS.Tables("Stock_F").Rows(i).Item("SP").ToString), " Where [UUID] = '" + T_UUID + "'", NumInvNew, SNoInv, 0, False)
            Else
                tNumInv = DS.Tables("ACC_D").Rows(0).Item("Number").ToString()
                Call DataUpDate("ACC_D", "NumRec = '" + NumInvNew + "', NumInv = " & T_NumRec & ", [Note] = '" + Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") + "'", " Where [UUID] = '" + T_UUID + "'", TPay, SNoInv, 0, False)
            End If
            '............
            '/////*********////ACC_E
            Call DataUpDate("ACC_E", "[SNumDoc] = '" + NumInvNew + "'", " Where [Type] = 0 And [NumDoc] = '" + T_UUID + "'", TPay, SNoInv, 0, False)
            '............
            '......//*********///Stock_F
            Call DataUpDate("Stock_F", "[NumB] = " & NumB & ", [NumInv] = '" + NumInvNew + "', [NumRec] = " & tNumInv, " Where [UUID] = '" + T_UUID + "'", TPay, SNoInv, 0, False)
            '...................
            DS.Tables("ACC_D").Clear()
            '..................
            NumB += 1
            '...................
            System.Windows.Forms.Application.DoEvents()
            '...................
        Next
        '......................
P11_End:
        On Error Resume Next
        DS.Clear()
        Call Flex_Ref()
        '.............
        Call Close_Net()
        Cursor = Cursors.Default
        Exit Sub
' Any error shows its text and resumes at P11_End, which still clears DS, requeries and closes the
' connection.
P11_Err:
        MsgBox(Err.Description, vbCritical, STitle)
        Resume P11_End
    End Sub

    ''' <summary>
    ''' Backs up this book's data unless Check_Sync stops it first.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) Then Exit Sub
        '......................
        Call BackUp_Database_Invoices_Access(NoInv)
    End Sub

    '..............
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any filter box requeries; Flex_Ref itself ignores the call while Is_SP is False.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, CCode.KeyDown, SalesMan.KeyDown, SSend.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the current row like P04. SuppressKeyPress stops the grid from moving to the
        ' next row first, which would change CurrentRow.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim MyChild As New FrmSNA13
            '................
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(7) = False
            New_Edit(7) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            '................
            If Users_Check(10) Then
                MyChild.Show(Me)
            Else
                MyChild.ShowDialog(Me)
            End If
            '.................
            If Is_Save(7) Then Call Flex_Ref()
        End If
    End Sub
End Class
