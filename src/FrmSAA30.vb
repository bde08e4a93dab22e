' Lists the Stock_F records of one document type in the grid DG and shows their count and column
' sums. The records are filtered by a date range, text boxes, check boxes, the user's part and
' permission flags. Me_Load reads the document settings into Coll_Rec, NoInv and CodeInv, then
' Auto_Size prepares the labels and column lists. Only after that does it set Is_SP and call
' Flex_Ref, which builds SWhere through Reading_Record, adds TSFilter, reloads DT and recomputes
' the totals. The toolbar deletes selected records across several tables (P03), opens FrmSNA30 to
' add or edit, prints, exports, picks columns and renumbers every record of the user's part (P11).
' P03 reuses SWhere and TSFilter from the last Flex_Ref to redo the totals.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.ClassPrinterA
Public Class FrmSAA30
    ''' <summary>
    ''' SColor holds the grid's base row colour and is parsed in DG_CellFormatting. MeText is the
    ''' caption text from Read_Coll_Rec and is reused as the print header.
    ''' </summary>
    Dim NoInv, SColor, MeText As String
    ''' <summary>
    ''' DS is a scratch DataSet that is refilled and cleared by several queries. DT is bound to DG.
    ''' When CodeInv is 18, the form uses column set 19, hides several filters and shows a single
    ''' total.
    ''' </summary>
    Dim DS As New DataSet, CodeInv As Integer, DT As New DataTable
    ''' <summary>
    ''' Is_SP stays False while Me_Load fills controls, so the change events they raise do not run
    ''' Flex_Ref too early.
    ''' </summary>
    Dim Coll_Rec As Coll_Recs, Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel, one entry per grid column, and are filled by Get_Fields
    ''' and handed to Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is the extra condition returned by FrmFilterA. SWhere is the last WHERE clause
    ''' built by Reading_Record; P03 reuses both to redo the totals.
    ''' </summary>
    Dim TSFilter As String, SWhere As String
    ''' <summary>
    ''' STable is passed to Read_Records together with the lists and then placed after [UUID] as the
    ''' column list of the grid query.
    ''' </summary>
    Dim STable As String
    '------------------------------------------ Set Labels Text ---------------------------------------
    Private Sub C_Labels()
        ' TInvoices05 must already be loaded by Read_TInvoices(5), which Auto_Size calls just
        ' before this method.
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices05(1) & " : " : Label7.Text = TInvoices05(2) & " : " : Label3.Text = TInvoices05(3) & " : "
        Label4.Text = TInvoices05(4) & " : " : Label5.Text = TInvoices05(5) & " : " : Label9.Text = TInvoices05(6) & " : "
        Label2.Text = TInvoices05(7) & " : " : Label1.Text = TInvoices05(8) & " : " : CheckBox1.Text = TInvoices05(9)
        CheckBox2.Text = TInvoices05(10) : CheckBox3.Text = TInvoices05(11) : CheckBox4.Text = TInvoices05(12) : CheckBox5.Text = TInvoices05(13) : TQty.ToolTipText = TInvoices05(14)
        STotal1.ToolTipText = TInvoices05(17) : STotal2.ToolTipText = TInvoices05(17)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1) : P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12) : P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15) : P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2) : P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23) : P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22) : P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(104)
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" _
        Else S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        '--------------------------------------------------------------------------------------------
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(8)
        ' The TPayE condition is only added when a part is typed or selected.
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        ' Without Users_CheckL(70), an empty Filter_Parts(7) limits rows to the user's own part or
        ' a blank part. A non-empty one is appended as-is instead. With Users_CheckL(70), no part
        ' limit applies.
        If Filter_Parts(7) = "" And Users_CheckL(70) = False Then S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')" Else If Not Users_CheckL(70) Then S1 = S1 & Filter_Parts(7)
        ' When both Users_CheckL(87) and Users_CheckL(88) are False, both Send conditions are
        ' added and no record can match. The same holds when CheckBox1 and CheckBox2 are both
        ' checked.
        If Not Users_CheckL(87) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'" ' ÔÇ„… »«·›Ê« Ì— «·„—”·…
        If Not Users_CheckL(87) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(88) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'" ' ÔÇ„… »«·›Ê« Ì— €Ì— «·„—”·…
        If Not Users_CheckL(88) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        '-------------------------------------------------------------------------------------------------------
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'" ' ÊÕœÂ«   «Ê Ì— «·„—”·…
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'" ' ÊÕœÂ«   «Ê Ì— €Ì— «·„—”·…
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        '------------------------------------------------------------------------------------------------------- ÊÕœÂ«   «Ê Ì— „ÊÕœ
        If CheckBox3.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        '------------------------------------------------------------------------------------------------------------ ÊÕœÂ«   «Ê Ì— „”«Ì—…
        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        '-------------------------------------------------------------------------------------------------------------
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        '-------------------------------------------------------------------------------------------------------------
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub
    '------------------------------------------ Fields DG ---------------------------------------
    Private Sub Get_Fields()
        On Error Resume Next
        ' Index 0 of each list is a hidden UUID column with width 0. That keeps grid column 0 as
        ' the UUID that P03, P04 and DG_KeyDown read.
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' The set number (19 for CodeInv 18, otherwise 17) matches the T_NumRec value given to
        ' FrmFilterA in P02 and FrmFixedA in P08.
        If CodeInv = 18 Then Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 19) _
        Else Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 17)
    End Sub
    '------------------------------------------ Auto Size ---------------------------------------
    Private Sub Auto_Size()
        ' The order matters: labels need TInvoices05 loaded, and Get_Fields needs CodeInv, which
        ' Me_Load assigns before calling this method.
        Read_TInvoices(5) : C_Labels() : Get_Fields()
        ' The form fills the main window minus a 20-pixel margin on each side.
        Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(86)
        ' With CodeInv 18, only the first total and the remaining filters stay visible, which
        ' matches the single-sum branch in Flex_Ref.
        If CodeInv = 18 Then ' ›«Ê Ì— „—œÊœÌ«  Ê  ·›
            STotal2.Visible = False : SCode.Visible = False : SName.Visible = False
            Label4.Visible = False : Label5.Visible = False : CCode.Visible = False : Customer.Visible = False
        End If
    End Sub
    '------------------------------------------ Screen Ref. - Fix Size -------------------------------
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The three total fields split SubTotal evenly. The Double result is rounded on
        ' assignment, so a width of 601 gives 200 each.
        TQty.Width = SubTotal.Width / 3 : STotal1.Width = SubTotal.Width / 3 : STotal2.Width = SubTotal.Width / 3
    End Sub
    '------------------------------------------ Enabled ToolStrip -------------------------------------
    Private Sub S_Enabled()
        ' Each button follows its permission flag. P03, P04, P06, P09 and P11 are forced off when
        ' the grid is empty.
        On Error Resume Next
        P05.Enabled = Users_CheckL(83)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(84)
            P04.Enabled = Users_CheckL(82) ' «· ⁄œÌ· ⁄·Ï ›« Ê—…
            P06.Enabled = Users_CheckL(85)
            P09.Enabled = Users_CheckL(85)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
        End If
        ' P08 is set after the branch, so it depends only on Users_CheckL(0) and not on the row
        ' count.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText _
        Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    '-------------------------------------------------------------------------------------------------
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Does nothing until Me_Load sets Is_SP, so change events fired while controls are being
        ' filled issue no queries.
        If Not Is_SP Then Exit Sub
        ' Detaches the grid from DT before DT is refilled, then binds it again once the new rows
        ' are loaded.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Rows are sorted by [Date] then [NumB]. SWhere is stored in the field so P03 can reuse
        ' it.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' GSearch(14) stores a UUID-only query with the same filter and order, so it yields the
        ' same records in the same sequence.
        GSearch(14) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]" ' ··»Õ À
        If Not DatabaseType = 1 Then GSearch(14) = Replace_Sql(GSearch(14))
        ' S_Enabled runs after binding so the button states reflect the new row count. The column
        ' captions and widths come from the Get_Fields lists.
        DG.DataSource = DT : S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '-----------------------------------------------------------------------------------------------------------------------------
        If DG.RowCount > 0 Then
            ' The count comes from the grid rows, while the sums come from a separate aggregate
            ' query over the same WHERE clause.
            TQty.Text = TInvoices05(14) & " : " & DG.Rows.Count
            Read_To_DataSet("Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                If CodeInv = 18 Then
                    ' Val on the string form turns a null sum into 0. The value is then rounded to
                    ' Users_Digits and formatted with Users_Format, for example 1234.567 with 2
                    ' digits becomes 1234.57 before formatting.
                    STotal1.Text = TInvoices05(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                Else
                    STotal1.Text = TInvoices05(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                    STotal2.Text = TInvoices05(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal2").ToString), Users_Digits), Users_Format)
                End If
            Else
                If CodeInv = 18 Then
                    STotal1.Text = TInvoices05(17) & " : 0"
                Else
                    STotal1.Text = TInvoices05(15) & " : 0"
                    STotal2.Text = TInvoices05(16) & " : 0"
                End If
            End If
            ' Emptying DS lets the next Read_To_DataSet into "Stock_F" start from no rows.
            DS.Clear()
        Else
            TQty.Text = TInvoices05(14) & " : 0"
            If CodeInv = 18 Then
                STotal1.Text = TInvoices05(17) & " : 0"
            Else
                STotal1.Text = TInvoices05(15) & " : 0" : STotal2.Text = TInvoices05(16) & " : 0"
            End If
        End If
        Cursor = Cursors.Default
    End Sub
    '----------------------------------------------------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell. SColor must hold three-digit parts at offsets 0, 5 and
        ' 10, so "200, 220, 240" gives RGB(200,220,240). Alternate rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '------------------------------------------------------------------------
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown ' ÕœÀ Õœ Ì
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Read_Coll_Rec reads the document settings selected by the global tNoInv and tCodeInv,
        ' which the opener sets, and leaves the form caption in gStr.
        Read_Coll_Rec(0, tNoInv, tCodeInv, Coll_Rec) : MeText = gStr
        Is_SP = False
        ' Mode 1 of Get_Dates fills the date range on load; P07 uses mode 0.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1) : NoInv = Coll_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv
        ' Filling TPayE and SalesMan raises SelectedIndexChanged, which is ignored here because
        ' Is_SP is still False.
        Read_PartName(TPayE, "Stock_F", "TPayE") : TSFilter = "" : Read_FSalesMan(SalesMan, CodeInv) : Auto_Size()
        ' Setting Is_SP before Flex_Ref turns on refreshes for all later filter changes, with one
        ' initial load.
        Text = MeText & " ..." : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    '---------------------------------------------------------------------------------------------
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        If CodeInv = 18 Then T_NumRec = 19 Else T_NumRec = 17 ' »ÕÀ „«·Ì
        ' FrmFilterA reports success through PassGo. Only then is TSFilter replaced with SFilter
        ' and the grid reloaded.
        FrmFilterA.ShowDialog(Me) : If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        '=== Ê ÕÊÌ· ›« Ê—… „« ﬂ…   Õ—Ìﬂ ﬂ„Ì… «·„«œ… ===
        On Error Resume Next
        ' A True result from Check_Sync stops the deletion before anything is asked or removed.
        If Check_Sync(True) Then Exit Sub
        ' The MsgBox style is Yes/No with a critical icon, and 6 is Yes. Without Users_Check(1),
        ' the answer is set to 6 and deletion goes ahead without asking.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), 4 + 16, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                '=== —ﬁ„ «·›« Ê—… ›Ì ﬁÊ«⁄œ Å Âœ  ⁄œ· ›Ï— ÃœÊ· ÌÊ„Ì - «· Œ“Ì‰ «· »— ⁄·Ï»  
                If CodeInv = 18 And Not Users_Check(27) Then
                    If Check_For_Quarter(DG.Item(9, row.Index).Value) Then MsgBox(LMessage(235), 48, STitle) : Continue For
                    If Not Check_For_PartName(DG.Item(8, row.Index).Value, True) Then MsgBox(LMessage(229), 48, STitle) : Continue For
                ElseIf CodeInv <> 18 And Not Users_Check(27) Then
                    If Check_For_Quarter(DG.Item(15, row.Index).Value) Then MsgBox(LMessage(235), 48, STitle) : Continue For
                    If Not Check_For_PartName(DG.Item(14, row.Index).Value, True) Then MsgBox(LMessage(229), 48, STitle) : Continue For
                End If
                '-----------------------------------------------------------------------------------------------------------------------------------
                T_UUID = DG.Item(0, row.Index).Value : Last_UUID_History = DG.Item(0, row.Index).Value
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                ' A record that no longer exists in Stock_F is skipped, so the grid row stays.
                If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString : tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                ' The history text joins Note and Total for CodeInv 18, and Name, Total and SolNet
                ' otherwise.
                If CodeInv = 18 Then
                    History_Check(87, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Note").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Total").ToString)
                Else
                    History_Check(87, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Total").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
                End If
                ' Balances are reversed first, while the record and its detail rows still exist.
                RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                '------------------------------------------------------------------------------------------------
                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                '-----------------------------------------------------------------------------------------
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                '=== Õ–› «·„ƒ””…=== 
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                ' The grid row is removed directly instead of re-querying. Close_History and
                ' DS.Clear finish this record before the next one.
                System.Windows.Forms.Application.DoEvents() : DG.Rows.RemoveAt(row.Index) : Close_History() : DS.Clear()
            Next : Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' The totals are rebuilt with the SWhere and TSFilter of the last Flex_Ref, so they
            ' match the rows still shown without reloading the grid.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices05(14) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    If CodeInv = 18 Then
                        STotal1.Text = TInvoices05(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                    Else
                        STotal1.Text = TInvoices05(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                        STotal2.Text = TInvoices05(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal2").ToString), Users_Digits), Users_Format)
                    End If
                Else
                    If CodeInv = 18 Then
                        STotal1.Text = TInvoices05(17) & " : 0"
                    Else
                        STotal1.Text = TInvoices05(15) & " : 0"
                        STotal2.Text = TInvoices05(16) & " : 0"
                    End If
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices05(14) & " : 0"
                If CodeInv = 18 Then
                    STotal1.Text = TInvoices05(17) & " : 0"
                Else
                    STotal1.Text = TInvoices05(15) & " : 0" : STotal2.Text = TInvoices05(16) & " : 0"
                End If
            End If
        End If
    End Sub
    '---------------------------------------- ⁄œÌ· ----------------------------------------------
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' Also handles double-clicking the grid, which runs even when P04 is disabled.
        ' New_Edit(15) mirrors P04's enabled state.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim ff As New FrmSNA30 : DG.Focus()
        tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(15) = False : New_Edit(15) = P04.Enabled
        ' Is_Save(15) is reset first, so a refresh happens only when the editor sets it. If
        ' Users_Check(10) opens the editor non-modally, the check runs as soon as it opens.
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : If Users_Check(10) Then ff.Show(Me) Else ff.ShowDialog(Me)
        If Is_Save(15) Then Flex_Ref()
    End Sub
    '------------------------------------ ≈÷«›…  ’—›«  ----------------------------------
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' An empty T_UUID marks a new record. FrmSNA30 gets the document type through the global
        ' tNoInv and tCodeInv.
        Dim ff As New FrmSNA30 : Is_Save(15) = False : New_Edit(15) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv : If Users_Check(10) Then ff.Show(Me) Else ff.ShowDialog(Me)
        If Is_Save(15) Then Flex_Ref()
    End Sub
    '-----------------------------------------------------------------------------------------
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are globals read by Print_DataGridView. The footer repeats the count
        ' and sums shown on screen.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal1.Text & "    " & STotal2.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    '--------------------------------------- «ÊÊÂÂÂÂÂÂÂ ---------------------------------------
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Mode 0 of Get_Dates resets the range before reloading.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub
    '--------------------------------------- ç·  --------------------------------------
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        If CodeInv = 18 Then T_NumRec = 19 Else T_NumRec = 17
        ' After FrmFixedA confirms through PassGo, the column lists are rebuilt before the reload
        ' so the new layout applies.
        FrmFixedA.ShowDialog(Me) : If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    '--------------------------------------- ’œÌ— ---------------------------------------
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    '------------------------------------------------------------------------------------------------ „œ»— ÌœÊÌ
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' Renumbers every record of the user's part in date order, starting from 1, after a Yes
        ' (6) answer. The date range and filters on the form are not used.
        Dim NewInv As Integer, NumB As Integer : If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = 6 Then ' √„— „«·Ì «—Ìœ ﬁ»Ê· —ﬁ„ «·›« Ê—… «·„‰“·Ì Ê·ﬂ‰ Ì ’‰‰ „Ê»–„
            '----------------------------------------------------------------- Ê ÕÊÌ· ›« Ê—… „« ﬂ…   Õ—Ìﬂ ﬂ„Ì… «·„«œ… -------------------------------------------------------------------------------------------------------------------- 
            History_Check(88, "", "", "") : NumB = 1 : Cursor = Cursors.WaitCursor : Open_Net() ' „Ê«ﬁ›…
            ' With no Coll_Rec.NumInv, records are chosen by CodeInv. Otherwise they are chosen by
            ' NoInv or NoInvE, so a record linked through either column is also renumbered.
            If Coll_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else ' ÂÊÌ… ≈÷«›Ì…
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            Dim NewN As String, DocNo As String, DocNumInv As String
            For i As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(i).Item("UUID").ToString : DocNo = DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString : DocNumInv = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(i).Item("Number").ToString
                ' NewN is the optional Users_Year, then Users_PartCode, Coll_Rec.NumInv and NumB.
                ' NumB is padded with SInvQty as a numeric format when that is set, so PartCode
                ' "A", NumInv "S", SInvQty "0000", no year and NumB 7 give "AS0007".
                If Users_Year <> 0 And Not Coll_Rec.SInvQty = "" Then NewN = Users_Year & Users_PartCode & Coll_Rec.NumInv & NumB.ToString(Coll_Rec.SInvQty) _
                Else If Users_Year = 0 And Not Coll_Rec.SInvQty = "" Then NewN = Users_PartCode & Coll_Rec.NumInv & NumB.ToString(Coll_Rec.SInvQty) _
                Else If Users_Year <> 0 And Coll_Rec.SInvQty = "" Then NewN = Users_Year & Users_PartCode & Coll_Rec.NumInv & NumB _
                Else NewN = Users_PartCode & Coll_Rec.NumInv & NumB
                '================================================================================================================================================================
                Last_UUID_History = T_UUID
                ' For CodeInv 16 and 17, each record also keeps a matching ACC_D row keyed by the
                ' same UUID. Its number goes into tNumInv, which is stored in the record's NumRec
                ' below.
                If CodeInv = 16 Or CodeInv = 17 Then ' «Ì—«œ   / „’—Ê›« 
                    '----------------------------------------------------------------  ÊÕÌœ —ﬁ„  ”·”· «ÌÃ«»Ì ÊÀ«‰Ê Ì ·Õ”«»«  «·„ÊÌ· ÊÕ”«»«  «·⁄„Ì· --------------------------------------------------------------------------------
                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                    If DS.Tables("ACC_D").Rows.Count = 0 Then
                        ' These locals shadow the form's tCodeInv and the global tNoInv within
                        ' this block. Read_NumB_ACC_D returns the next ACC_D sequence in NewInv.
                        Dim tCodeInv As Integer = 17, tNoInv As String = "", tCodeD = "", tCodeDC As String = "", tNumB As Integer = 0, tDescription As String = ""
                        Read_NumB_ACC_D(tCodeInv, tNoInv, tCodeD, tCodeDC, NewInv, tNumB, tDescription)
                        ' With no ACC_D row yet, one is created with the new number and filled
                        ' from the Stock_F record's date, references, money, note, part and SP
                        ' flag.
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 20, NewN, DocNo, T_UUID)
                        DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NewInv & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Money").ToString, "'", "''") & "', [SolM] = " & DS.Tables("Stock_F").Rows(i).Item("SolM").ToString & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") & "', [NameD] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("TPayE").ToString, "'", "''") & "', [SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(i).Item("SP").ToString), " Where [UUID] = '" & T_UUID & "'", NewN, DocNo, 0, False)
                    Else
                        ' An existing ACC_D row keeps its Number and only gets the new NumRec,
                        ' NumInv and Note.
                        tNumInv = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                        DataUpDate("ACC_D", "NumRec = '" & NewN & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(i).Item("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & T_UUID & "'", DocNumInv, DocNo, 0, False)
                    End If
                    ' Type 0 ACC_E rows pointing at this record get the new document number.
                    DataUpDate("ACC_E", "[SNumDoc] = '" & NewN & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", DocNumInv, DocNo, 0, False)
                    ' Clearing ACC_D lets the row-count test for the next record see only that
                    ' record's lookup.
                    DS.Tables("ACC_D").Clear()
                End If
                '----------------------------------------------------------------------------------------------------------------------------------
                DataUpDate("Stock_F", "[NumB] = " & NumB & ", [NumInv] = '" & NewN & "'" & If(CodeInv = 16 Or CodeInv = 17, ", [NumRec] = " & tNumInv, ""), " Where [UUID] = '" & T_UUID & "'", DocNumInv, DocNo, 0, False)
                System.Windows.Forms.Application.DoEvents() : NumB += 1
            Next
            ' The grid is reloaded so the new numbers appear.
            DS.Clear() : Flex_Ref() : Close_Net() : Cursor = Cursors.Default ' ≈Õ—«”
        End If
    End Sub
    '------------------------------------------------------------------------------
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        ' Combo changes refresh only after loading, because Is_SP guards them.
        If Is_SP Then Flex_Ref()
    End Sub
    '-------------------------------------------------------------------------------------
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SalesMan.KeyDown, Note.KeyDown, NumInv.KeyDown, CCode.KeyDown, SCode.KeyDown, SName.KeyDown, TPayE.KeyDown, Customer.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Text filters and dates apply on Enter rather than on every keystroke.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    '--------------------------------------------------------------------------
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox5.CheckedChanged, CheckBox2.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged
        ' Each check box change reloads at once, but only after Me_Load has finished.
        If Is_SP Then Flex_Ref()
    End Sub
    '---------------------------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the current record like P04. SuppressKeyPress stops the grid from moving to
        ' the next row first.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim ff As New FrmSNA30 : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(15) = False
            New_Edit(15) = P04.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : If Users_Check(10) Then ff.Show(Me) Else ff.ShowDialog(Me)
            If Is_Save(15) Then Flex_Ref()
        End If
    End Sub
End Class
