''' <summary>
''' Lists the Stock_F records of one invoice type and lets the user filter, open, add, delete,
''' renumber, print and export them. Me_Load copies the caller's globals into NoInv, CodeInv and
''' Order_Rec. It then builds the captions and the column lists, and only afterwards sets Is_SP so
''' that control events begin to trigger Flex_Ref. Flex_Ref rebuilds the WHERE clause into SWhere
''' and binds DT to DG. The delete totals and the report reuse that SWhere plus TSFilter. The editor
''' form and the filter and column dialogs exchange data with this form only through shared globals
''' such as T_UUID, tNoInv, Is_Save(17), T_NumRec and PassGo.
''' </summary>
Public Class FrmSAA50
    ''' <summary>
    ''' Taken from Order_Rec.Shortcut1 in Me_Load; every list query requires [NoInv] to equal it,
    ''' and the editor receives it through tNoInv.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Grid background colour string, parsed in DG_CellFormatting.
    ''' </summary>
    Private SColor As String
    ''' <summary>
    ''' Caption base from gStr, reused as the print header.
    ''' </summary>
    Private MeText As String

    ''' <summary>
    ''' Scratch dataset for sums, per-row lookups, renumbering and the report; each use ends with
    ''' DS.Clear() so the "Stock_F" table can be filled again.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Invoice type; values up to 13 and values above 13 choose different label text, field layout
    ''' (15 or 16), filter layout and report number.
    ''' </summary>
    Private CodeInv As Integer
    Private DT As New DataTable
    ''' <summary>
    ''' Filled in Me_Load; its NumInv and SInvQty drive the numbers built by P11.
    ''' </summary>
    Private Order_Rec As Order_Recs
    ''' <summary>
    ''' Stays False while Me_Load fills the combos, so their change events do not reload the grid;
    ''' Flex_Ref also exits while it is False.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Five parallel lists: entry i of each describes the same grid column, and entry 0 is always
    ''' the hidden UUID column.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL from the filter dialog appended after SWhere; Auto_Size resets it to empty.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' WHERE clause from the last Flex_Ref; P03 totals and P10 reuse it, so they follow the last
    ''' refresh rather than the current control values.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Column list inserted after [UUID] in the grid SELECT and passed to Read_Records.
    ''' </summary>
    Private STable As String
    ''' <summary>
    ''' Fills captions from the TInvoices07 and LCommand text tables, which Auto_Size loads with
    ''' Read_TInvoices(7) just before calling this; Label4 takes entry 4 or 15 depending on CodeInv.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices07(1) & " : "
        Label7.Text = TInvoices07(2) & " : "
        Label6.Text = TInvoices07(3) & " : "
        If CodeInv <= 13 Then
            Label4.Text = TInvoices07(4) & " : "
        Else
            Label4.Text = TInvoices07(15) & " : "
        End If
        Label5.Text = TInvoices07(5) & " : "
        Label3.Text = TInvoices07(6) & " : "
        Label9.Text = TInvoices07(7) & " : "
        Label2.Text = TInvoices07(8) & " : "
        Label1.Text = TInvoices07(9) & " : "
        CheckBox3.Text = TInvoices07(10)
        CheckBox4.Text = TInvoices07(11)
        CheckBox5.Text = TInvoices07(12)

        TQty.ToolTipText = TInvoices07(13)
        STotal.ToolTipText = TInvoices07(14)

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
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(104)
    End Sub

    ''' <summary>
    ''' Writes the full WHERE clause into S1 by reference. Database type 1 gets #date# literals and
    ''' bare True/False, while other types get quoted dates and 'True'/'False' strings.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" &
                    Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" &
                    Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box becomes a Like '%text%' term with quotes doubled, so an empty box gives
        ' Like '%%', which keeps every non-null value. The NumInv box matches either NumInv or
        ' NumOrder, and the parentheses keep that Or inside the And chain.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") &
                    "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") &
                    "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") &
                    "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") &
                    "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") &
                    "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") &
                    "%' And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") &
                    "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") &
                    "%') And [NoInv] = '" & NoInv &
                    "' And [CodeInv] = " & CodeInv & SSP(11)
        ' Index 0 means no status filter; other indexes are stored one lower, so index 2 filters
        ' [SSend] = '1'.
        If SSend.SelectedIndex > 0 Then
            S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        End If
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"

        ' Without Users_CheckL(118), the user sees only their own part name or blank, or
        ' Filter_Parts(7) when that is set. With 118, no part restriction is added.
        If Filter_Parts(7) = "" And Not Users_CheckL(118) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(118) Then S1 = S1 & Filter_Parts(7)
        End If
        ' Checking both CheckBox3 and CheckBox4 requires Audit to be both true and false, so no
        ' rows match.
        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        ' Non-type-1 databases pass the finished clause through Replace_Sql, as Flex_Ref does for
        ' GSearch(13).
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Resets the five column lists, seeds entry 0 as UUID with width 0 and blank captions, then
    ''' lets Read_Records append the stored layout 15 or 16. Me_Load and P08 call it.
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
        If CodeInv <= 13 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 15)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 16)
        End If
    End Sub

    ''' <summary>
    ''' Part of the load sequence, so CodeInv must already be set. The form sits 20 px from the top
    ''' left and is 40 px smaller than the main window and toolbar.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(7)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        TSFilter = ""
        CheckBox5.Visible = Users_CheckL(116)
    End Sub

    ''' <summary>
    ''' Each status label takes a quarter of SubTotal's width, e.g. 800 gives 200 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Button permissions. P08 is reassigned after the If, so its False in the empty-grid branch
    ''' never lasts. Clipboard copying follows P06's state.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(113)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(114)
            P04.Enabled = Users_CheckL(112)
            P06.Enabled = Users_CheckL(115)
            P09.Enabled = Users_CheckL(115)
            P10.Enabled = Users_CheckL(115)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Unbinds the grid before reloading so the old table is not shown while DT refills. It also
    ''' stores a UUID-only query with the same filter and order in GSearch(13). The row count comes
    ''' from the grid, while the SolNet sum comes from a separate query over the same clause.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        GSearch(13) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(13) = Replace_Sql(GSearch(13))
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices07(13) & " : " & DG.Rows.Count
            Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val turns an empty sum into 0, then the result is rounded to Users_Digits places
                ' and formatted with Users_Format.
                STotal.Text = TInvoices07(14) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices07(14) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices07(13) & " : 0"
            STotal.Text = TInvoices07(14) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell: odd rows get white and the others get SColor, read as three
    ''' 3-character numbers at offsets 0, 5 and 10, e.g. "200, 220, 240" gives RGB 200, 220, 240.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = [Color].FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = [Color].White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Read_Order_Rec uses the tNoInv and tCodeInv globals set by the opener. NoInv and CodeInv are
    ''' copied before Auto_Size because C_Labels and Get_Fields branch on CodeInv. Is_SP turns True
    ''' only after the combos are filled, so exactly one Flex_Ref runs at load.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_Order_Rec(0, tNoInv, tCodeInv, Order_Rec)
        MeText = gStr
        Is_SP = False
        ' Mode 1 here for the initial range; P07 resets it with mode 0.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Order_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)
        Me.Text = MeText & " ..."
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec tells FrmFilterA which layout to use; PassGo and SFilter come back as globals, and
    ''' only a confirmed dialog replaces TSFilter.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv <= 13 Then
            T_NumRec = 15
            FrmFilterA.ShowDialog(Me)
        Else
            T_NumRec = 16
            FrmFilterA.ShowDialog(Me)
        End If
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected records. Confirmation is asked only when Users_Check(1) holds;
    ''' otherwise deletion starts at once. Rows whose column 18 value fails Check_For_PartName are
    ''' skipped with a message.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each ROW As DataGridViewRow In DG.SelectedRows
                If Not Check_For_PartName(DG(18, ROW.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                    Continue For
                End If
                T_UUID = DG(0, ROW.Index).Value
                Last_UUID_History = DG(0, ROW.Index).Value
                ' The record is re-read to get NumInv and NoInv for the history entry and for each
                ' DataDelete call.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                History_Check(96, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " &
                              DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " &
                              DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
                ' Besides the Stock_F row, child rows keyed by this UUID are removed from Stock_H,
                ' Stock_D, Stock_G, Stock_I and Stock_J.
                RemoveContractLink(T_UUID, "")
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_G", " Where G_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Application.DoEvents()
                DG.Rows.RemoveAt(ROW.Index)
                Close_History()
                DS.Clear()
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Totals are recomputed without a full reload: the count from the remaining grid rows,
            ' and the sum from the stored SWhere and TSFilter.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices07(13) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices07(14) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices07(14) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices07(13) & " : 0"
                STotal.Text = TInvoices07(14) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also bound to grid double-click. Opens the editor on the current row, passing P04's enabled
    ''' state as New_Edit(17). With Show, the Is_Save(17) check runs at once while the editor is
    ''' still open, so only the modal path can trigger the reload.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim S As New FrmSNA50
        DG.Focus()
        tNoInv = NoInv : tCodeInv = CodeInv
        Is_Save(17) = False
        New_Edit(17) = P04.Enabled
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            S.Show(Me)
        Else
            S.ShowDialog(Me)
        End If
        If Is_Save(17) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Same editor with an empty T_UUID, marking a new record.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim S As New FrmSNA50
        Is_Save(17) = False
        New_Edit(17) = True
        T_UUID = ""
        tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then
            S.Show(Me)
        Else
            S.ShowDialog(Me)
        End If
        If Is_Save(17) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are globals read by the printer class.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range with mode 0 and reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Column layout dialog; when confirmed, the column lists are rebuilt before reloading so the
    ''' new layout applies.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If CodeInv <= 13 Then
            T_NumRec = 15
            FrmFixedA.ShowDialog(Me)
        Else
            T_NumRec = 16
            FrmFixedA.ShowDialog(Me)
        End If
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Report from Stock_F_G with the last SWhere and TSFilter; F_Date and T_Date pass the range to
    ''' report 84 or 87.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        If CodeInv <= 13 Then
            ClassReportA.Print_Crystal(DS, 84, True)
        Else
            ClassReportA.Print_Crystal(DS, 87, True)
        End If
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers the records, ignoring the grid filters. When Order_Rec.NumInv is empty it selects
    ''' by CodeInv; otherwise it selects by NoInv or NoInvE. Both cases keep only the user's part
    ''' and order by Date then Number.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        Dim i, CountI As Integer
        Dim tUUID, tNoInvE, tNumInv As String
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), vbYesNo + vbQuestion, STitle) = vbYes Then
            History_Check(97, "", "", "")
            CountI = 1
            Cursor = Cursors.WaitCursor
            Open_Net()
            If Order_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]",
                                "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv &
                            "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For i = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(i).Item("UUID").ToString
                tNoInvE = DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString
                tNumInv = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(i).Item("Number").ToString
                ' NumB becomes 1, 2, 3... and NumInv becomes year, part code, prefix and counter;
                ' SInvQty pads the counter, e.g. year 0, part "P", prefix "S", format "000",
                ' counter 7 gives "PS007".
                If Users_Year <> 0 And Order_Rec.SInvQty <> "" Then
                    tUUID = Users_Year & Users_PartCode & Order_Rec.NumInv & CountI.ToString(Order_Rec.SInvQty)
                ElseIf Users_Year = 0 And Order_Rec.SInvQty <> "" Then
                    tUUID = Users_PartCode & Order_Rec.NumInv & CountI.ToString(Order_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Order_Rec.SInvQty = "" Then
                    tUUID = Users_Year & Users_PartCode & Order_Rec.NumInv & CountI
                Else
                    tUUID = Users_PartCode & Order_Rec.NumInv & CountI
                End If

                Last_UUID_History = T_UUID
                DataUpDate("Stock_F", "[NumB] = " & CountI & ", [NumInv] = '" &
                            tUUID & "'", " Where [UUID] = '" & T_UUID & "'", tNumInv,
                            tNoInvE, 0, False)
                Application.DoEvents()
                CountI = CountI + 1
            Next
            DS.Clear()

            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Combo changes reload only after load has finished.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged,
        TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Key code 13 (Enter) in any filter control reloads.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, SalesMan.KeyDown, SSend.KeyDown,
        Note.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Customer.KeyDown, CCode.KeyDown, TPayE.KeyDown
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged, CheckBox3.CheckedChanged,
        CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on the grid opens the editor like P04; SuppressKeyPress keeps the grid from moving to
    ''' the next row first.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim S As New FrmSNA50
            tNoInv = NoInv : tCodeInv = CodeInv
            Is_Save(17) = False
            New_Edit(17) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                S.Show(Me)
            Else
                S.ShowDialog(Me)
            End If
            If Is_Save(17) Then Flex_Ref()
        End If
    End Sub

End Class
