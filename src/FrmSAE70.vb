''' <summary>
''' Lists the Stock_F rows for one NoInv/CodeInv pair in DG, narrowed by a date range, text boxes,
''' check boxes and user permissions, and shows the row count with summed SolNet, SolPay and their
''' difference. Me_Load reads the header record and settings, and Auto_Size builds the captions and
''' column lists; only then is Is_SP set True and Flex_Ref run, since Is_SP blocks the refreshes
''' that filter-control events would otherwise fire during setup. Reading_Record rebuilds the WHERE
''' clause into SWhere on every Flex_Ref. The delete, print, report and totals code reuses SWhere
''' plus TSFilter, so it acts on the last loaded filter, not on values typed since. Buttons open
''' edit, filter, column-setup, export and report dialogs and reload when Is_Save(31) comes back
''' True; P03 deletes the selected rows from several tables, and P11 renumbers records and their
''' ACC_D entries.
''' </summary>
Public Class FrmSAE70
    ''' <summary>
    ''' NoInv is taken from Hor_Rec.Shortcut1 at load, used as an equality filter and handed to the
    ''' edit forms through tNoInv. SColor is parsed by DG_CellFormatting. MeText is the window title
    ''' and the print header.
    ''' </summary>
    Dim NoInv As String, SColor As String, MeText As String
    Dim DS As New DataSet
    ''' <summary>
    ''' CodeInv is copied from tCodeInv at load. The values 35 and 37 choose other label texts,
    ''' column record 135 instead of 136, and report 300 instead of 301.
    ''' </summary>
    Dim CodeInv As Integer, Hor_Rec As Hor_Recs, DT As New DataTable
    ''' <summary>
    ''' Stays False until Me_Load has filled the filter controls, so their change events do not
    ''' reload the data early.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists work in parallel: the same index in each describes one column. Index 0 is
    ''' always the UUID column, with width 0 and blank captions, matching the leading [UUID] in the
    ''' SELECT.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, TSFilter As String
    ''' <summary>
    ''' SWhere holds the clause built by the last Flex_Ref. STable is placed after [UUID] in the
    ''' SELECT list. TSFilter is the extra clause from the filter dialog; it is appended after
    ''' SWhere and reset to empty at load.
    ''' </summary>
    Dim SWhere As String, STable As String

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a '...' SQL literal, e.g. it's becomes
    ''' it''s.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Reads the TInvoices10 and LCommand text arrays, so Read_TInvoices(10) must run first, as it
    ''' does in Auto_Size. Several buttons get a tooltip from a different index than their caption.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices10(1) & " : "
        Label7.Text = TInvoices10(2) & " : "
        ' For CodeInv 35 or 37 these two labels use indices 3 and 8; otherwise they use 23 and 63.
        If CodeInv = 35 Or CodeInv = 37 Then
            Label4.Text = TInvoices10(3) & " : "
            Label1.Text = TInvoices10(8) & " : "
        Else
            Label4.Text = TInvoices10(23) & " : "
            Label1.Text = TInvoices10(63) & " : "
        End If
        Label5.Text = TInvoices10(4) & " : "
        Label3.Text = TInvoices10(5) & " : "
        Label9.Text = TInvoices10(6) & " : "
        Label2.Text = TInvoices10(7) & " : "
        CheckBox1.Text = TInvoices10(9)
        CheckBox2.Text = TInvoices10(10)
        CheckBox3.Text = TInvoices10(11)
        CheckBox4.Text = TInvoices10(12)
        CheckBox6.Text = TInvoices10(13)
        CheckBox5.Text = TInvoices10(14)
        TQty.ToolTipText = TInvoices10(15)
        STotal.ToolTipText = TInvoices10(16)
        SPaid.ToolTipText = TInvoices10(17)
        SBalance.ToolTipText = TInvoices10(18)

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
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(87)
        P12.Text = LCommand(2) : P12.ToolTipText = LCommand(2)
    End Sub

    ''' <summary>
    ''' Writes the WHERE clause into the ByRef S1, and Flex_Ref passes SWhere here. Under On Error
    ''' Resume Next, a failing step leaves S1 as built so far.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 takes #-delimited date literals; every other type takes quoted strings.
        ' Both use the R_Date format.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And " &
                "[Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And " &
                "[Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box becomes a Like '%text%' test. An empty box gives Like '%%', which matches
        ' any non-NULL value, so rows where that column is NULL are dropped. Typing 12 in NumInv
        ' keeps rows whose NumInv or NumOrder contains 12.
        S1 = S1 & " And [Code] Like '%" & SqlText(SCode.Text) & "%' And " &
       "[Name] Like '%" & SqlText(SName.Text) & "%' And " &
       "[Note] Like '%" & SqlText(Note.Text) & "%' And " &
       "[CCode] Like '%" & SqlText(CCode.Text) & "%' And " &
       "[Customer] Like '%" & SqlText(Customer.Text) & "%' And " &
       "[SalesMan] Like '%" & SqlText(SalesMan.Text) & "%' And " &
       "([NumInv] Like '%" & SqlText(NumInv.Text) & "%' Or [NumOrder] Like '%" & SqlText(NumInv.Text) & "%') And [NoInv] = '" & NoInv &
       "' And [CodeInv] = " & CodeInv & SSP(12)

        ' A selected TPayE must match exactly, unlike the Like tests above.
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & SqlText(TPayE.Text) & "'"

        ' Without permission 130 the rows are limited: to the user's own part name or a blank
        ' TPayE when Filter_Parts(7) is empty, otherwise to the Filter_Parts(7) clause. With the
        ' permission, no TPayE limit is added here.
        If Filter_Parts(7) = "" And
            Not Users_CheckL(130) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(130) Then S1 = S1 & Filter_Parts(7)
        End If

        ' Flags are compared as bare True/False for DatabaseType 1 and as quoted text otherwise.
        ' Clauses are ANDed, so lacking both permissions 127 and 128, or ticking both CheckBox1
        ' and CheckBox2, asks for Send both True and False and returns no rows.
        If Not Users_CheckL(127) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(128) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        ' Keeps only rows whose SolNet and SolPay differ, i.e. a nonzero balance as Flex_Ref
        ' computes it.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        ' Only non-type-1 databases get this final pass, the same one Flex_Ref gives GSearch(20).
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Resets the five column lists to the single hidden UUID entry, then Read_Records adds the
    ''' configured columns from record 135 or 136. Flex_Size_Caption reads these lists, so this must
    ''' run before Flex_Ref, and P08 reruns it after column setup.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        If CodeInv = 35 Or CodeInv = 37 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 135)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 136)
        End If
    End Sub

    ''' <summary>
    ''' Read_TInvoices(10) must come before C_Labels, which reads the loaded texts. The form is
    ''' placed 20 px in from the main window and shrunk by 40 to match.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(10) : C_Labels() : Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' CheckBox5, the SP filter, is shown only with permission 126.
        CheckBox5.Visible = Users_CheckL(126)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits SubTotal evenly among the four status items, e.g. 800 gives 200 each. The Double
        ' result is rounded on assignment, so 802 gives 200.5, which rounds to 200.
        TQty.Width = SubTotal.Width / 4 : STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4 : SBalance.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Re-evaluates button states after each load or delete. Add buttons P05 and P12 depend only on
    ''' permission 123. Row-dependent buttons follow their permissions only while DG has rows, and
    ''' are disabled when it has none.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(123)
        P12.Enabled = Users_CheckL(123)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(124)
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False
            P08.Enabled = False : P09.Enabled = False
            P10.Enabled = False : P11.Enabled = False
        End If
        ' This is set after the If block, so it overrides the False given to P08 in the empty
        ' case.
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard is allowed only when printing (P06) is.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads DG and the totals from the current filter controls. It does nothing while Is_SP is
    ''' False, which covers the whole of Me_Load before its last call.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' Detaches DG from DT before DT is refilled, and shows the wait cursor for the two
        ' queries.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection()
        DG.DataSource = Nothing : Me.Cursor = Cursors.WaitCursor

        ' SWhere is rebuilt here, and every later handler that reads SWhere sees this version.
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' A UUID-only copy of the same query, ordered the same way, is kept in GSearch(20).
        GSearch(20) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(20) = Replace_Sql(GSearch(20))
        ' S_Enabled runs after binding so the row-count checks see the new rows. Flex_Size_Caption
        ' applies the column lists built by Get_Fields.
        DG.DataSource = DT : S_Enabled() : Flex_Size_Caption(DG,
                         Serial_List, Caption2_List, Width_List, Caption1_List)

        ' The count comes from DG's rows, while the sums come from a second query with the same
        ' SWhere and TSFilter. Balance is STotal minus SSolPay, rounded to Users_Digits: 150.456
        ' and 100 with 2 digits show 50.46. A NULL sum gives "", which Val turns into 0.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices10(15) & " : " & CStr(DG.Rows.Count)
            Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere &
            TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices10(16) & " : " &
                    Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString),
                    Users_Digits), Users_Format)
                SPaid.Text = TInvoices10(17) & " : " &
                    Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString),
                    Users_Digits), Users_Format)
                SBalance.Text = TInvoices10(18) & " : " &
                    Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) -
                    Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices10(16) & " : 0"
                SPaid.Text = TInvoices10(17) & " : 0" : SBalance.Text = TInvoices10(18) & " : 0"
            End If
            ' DS is shared by every handler here, so its rows are emptied once the totals are
            ' read.
            DS.Clear()
        Else
            TQty.Text = TInvoices10(15) & " : 0" : STotal.Text = TInvoices10(16) & " : 0"
            SPaid.Text = TInvoices10(17) & " : 0" : SBalance.Text = TInvoices10(18) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Recolors DG on every formatting event. SColor must hold three-digit red, green and blue
    ''' values at offsets 0, 5 and 10, e.g. "200, 220, 240". Text that is shorter or not numeric
    ''' makes Substring or CInt throw here, since this handler has no On Error.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)),
         CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Esc closes the form, and F5 reloads with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Read_Hor_Rec uses the caller's tNoInv and tCodeInv, and gStr then
    ''' becomes the title. Is_SP stays False while dates, TPayE and SalesMan are filled, and is set
    ''' True only right before the first Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Read_Hor_Rec(0, tNoInv, tCodeInv, Hor_Rec) : MeText = gStr : Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1) : NoInv = Hor_Rec.Shortcut1
        SColor = tColor : CodeInv = tCodeInv : Read_PartName(TPayE, "Stock_F", "TPayE") : TSFilter = ""
        Auto_Size() : Read_FSalesMan(SalesMan, CodeInv) : Me.Text = MeText & " ..." : Is_SP = True : Flex_Ref()

    End Sub

    ''' <summary>
    ''' Empties DT when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens the filter dialog with T_NumRec set to the same record number Get_Fields uses. If
    ''' PassGo comes back True, SFilter becomes TSFilter, which stays in force for later reloads,
    ''' prints and reports.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv = 35 Or CodeInv = 37 Then
            T_NumRec = 135
            FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 136
            FrmFilterE.ShowDialog(Me)
        End If
        If PassGo Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every selected row after optional confirmation, which is asked only when
    ''' Users_Check(1) is True. It stops at once if Check_Sync(True) returns True.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            For Each Dd As DataGridViewRow In DG.SelectedRows
                ' Grid columns 24 and 23 are read by position, so they depend on the column order
                ' from Get_Fields. A row refused by either check gets a message and is skipped,
                ' and the loop moves on.
                If Check_For_Quarter(DG.Item(24, Dd.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                ElseIf Not Check_For_PartName(DG.Item(23, Dd.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    T_UUID = DG.Item(0, Dd.Index).Value
                    Last_UUID_History = DG.Item(0, Dd.Index).Value
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'",
                    "Stock_F", DS)

                    ' If the UUID is no longer in Stock_F, the row is left alone.
                    If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                    tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                    tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString

                    ' History is written before the deletes, while the row's name, amount and
                    ' currency can still be read.
                    History_Check(110, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString &
                    " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " &
                    DS.Tables("Stock_F").Rows(0).Item("Money").ToString)

                    ' These run before the DataDelete calls, while the Stock_F row and its detail
                    ' rows still exist.
                    RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                    RemoveContractLink(T_UUID, "")

                    ' The same T_UUID is matched in a different key column per table: UUID,
                    ' H_UUID, NumInv or I_UUID.
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    ' The row is removed from DG directly instead of reloading, so the totals
                    ' below are recounted from DG plus the saved SWhere and TSFilter.
                    Application.DoEvents() : DG.Rows.RemoveAt(Dd.Index) : Close_History() : DS.Clear()
                End If
            Next
            Me.Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' Same count and totals logic as Flex_Ref, run after the deletes.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices10(15) & " : " & CStr(DG.Rows.Count)
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" &
            SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices10(16) & " : " &
                    Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString),
                    Users_Digits), Users_Format)
                    SPaid.Text = TInvoices10(17) & " : " &
                    Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString),
                    Users_Digits), Users_Format)
                    SBalance.Text = TInvoices10(18) & " : " &
                    Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) -
                    Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices10(16) & " : 0"
                    SPaid.Text = TInvoices10(17) & " : 0" : SBalance.Text = TInvoices10(18) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices10(15) & " : 0" : STotal.Text = TInvoices10(16) & " : 0"
                SPaid.Text = TInvoices10(17) & " : 0" : SBalance.Text = TInvoices10(18) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits the current row, from either the P04 button or a double-click on DG. New_Edit(31)
    ''' takes P04's enabled state, so a double-click while P04 is disabled passes False.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmNew_Edit As New FrmVELLANO70
        DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv
        Is_Save(31) = False : New_Edit(31) = P04.Enabled
        ' Column 0 is the UUID column that Get_Fields always puts first.
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            FrmNew_Edit.Show(Me)
        Else
            FrmNew_Edit.ShowDialog(Me)
        End If
        ' Reloads only if the edit form set Is_Save(31), which was cleared before it opened.
        If Is_Save(31) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the same editor for a new record: T_UUID is emptied and New_Edit(31) is forced True.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmNew_Edit As New FrmVELLANO70
        Is_Save(31) = False
        New_Edit(31) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then
            FrmNew_Edit.Show(Me)
        Else
            FrmNew_Edit.ShowDialog(Me)
        End If
        If Is_Save(31) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Prints DG with the title as header and the four status texts, as last computed, as footer.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range through Get_Dates and reloads. The date pickers have no change
    ''' handler, so the reload must be explicit.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column-setup dialog for record 135 or 136. When it returns PassGo, the lists are
    ''' rebuilt before reloading so the new columns apply.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If CodeInv = 35 Or CodeInv = 37 Then
            T_NumRec = 135
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 136
            FrmFixedE.ShowDialog(Me)
        End If
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Passes DG to the export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reloads every Stock_F column under the saved SWhere and TSFilter into table Stock_F_G for
    ''' the report. CodeInv 35 or 37 uses report 300, and any other value uses 301.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        Read_To_DataSet("Select * FROM Stock_F" & SWhere &
            TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        If CodeInv = 35 Or CodeInv = 37 Then
            ClassReportE.Print_Crystal(DS, 300, True) : DS.Clear()
        Else
            ClassReportE.Print_Crystal(DS, 301, True) : DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Renumbers records after confirmation. It stops at once if Check_Sync(True) returns True, and
    ''' NumB_ACC is filled by Read_NumB_ACC_D.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        Dim NumB_ACC As Integer = 0
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            History_Check(111, "", "", "")
            Dim Number_B As Integer = 1, SInvName As String, SNumInv As String
            Dim Number As Integer = 0, SNumber As Integer
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            ' With no Hor_Rec.NumInv, the rows are chosen by CodeInv: 33 or 36 take codes 0, 2,
            ' 23, 25, 33 and 36; 35 or 37 take 1, 3, 7, 8, 24, 26, 35 and 37; any other value
            ' takes only itself. With a NumInv, rows match on NoInv or NoInvE. All are limited to
            ' the user's TPayE.
            If Hor_Rec.NumInv = "" And (CodeInv = 33 Or CodeInv = 36) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or " &
                    "[CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) " &
                    "And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            ElseIf Hor_Rec.NumInv = "" And (CodeInv = 35 Or CodeInv = 37) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or " &
                    "[CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or " &
                    "[CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") &
                    "' Order by [Date], [Number]", "Stock_F", DS)
            ElseIf Hor_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv &
                    " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or " &
                    "[NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") &
                    "' Order by [Date], [Number]", "Stock_F", DS)
            End If

            ' Rows with CodeInv 7 or 8 and NCustomer 1 keep their stored Number and get NumB 0.
            ' Every other row takes the next value of a counter starting at 1. Three rows where
            ' the second is such a row with Number 40 give 1, 40, 2 and NumB 1, 0, 2.
            For i As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(i).Item("UUID").ToString
                SInvName = DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString : SNumInv = DS.Tables("Stock_F").Rows(i).Item("NumInv").ToString
                T_NumRec = CInt(DS.Tables("Stock_F").Rows(i).Item("Number").ToString)
                If (CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 7 Or
                    CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 8) And
                    CDbl(DS.Tables("Stock_F").Rows(i).Item("NCustomer").ToString) = 1 Then
                    Number_B = 0
                    SNumber = CInt(DS.Tables("Stock_F").Rows(i).Item("Number").ToString)
                Else
                    Number += 1 : Number_B = Number : SNumber = Number
                End If

                Dim SSNumRec As String
                ' The year prefix is added only when Users_Year is nonzero, and SInvQty, when set,
                ' is a numeric format. Users_Year 0, part code A, NumInv B, SInvQty 0000 and
                ' SNumber 7 give AB0007.
                If Users_Year <> 0 And Hor_Rec.SInvQty <> "" Then
                    SSNumRec = Users_Year & Users_PartCode & Hor_Rec.NumInv & SNumber.ToString(Hor_Rec.SInvQty)
                ElseIf Users_Year = 0 And Hor_Rec.SInvQty <> "" Then
                    SSNumRec = Users_PartCode & Hor_Rec.NumInv & SNumber.ToString(Hor_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Hor_Rec.SInvQty = "" Then
                    SSNumRec = Users_Year & Users_PartCode & Hor_Rec.NumInv & SNumber
                Else
                    SSNumRec = Users_PartCode & Hor_Rec.NumInv & SNumber
                End If

                Last_UUID_History = T_UUID
                ' When no ACC_D row exists for this UUID, one is created with a type chosen by
                ' CodeInv: 0/2 give 16, 1/3 give 15, 7/8 give 18, 23–26 give 14 and 33–37 give 13.
                ' It is then filled from the Stock_F row. Any other CodeInv adds no row, and
                ' tNumInv keeps its last value.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    If CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 0 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 2 Then
                        Read_NumB_ACC_D(16, "", "", "", NumB_ACC, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 16, SSNumRec, SInvName, T_UUID)
                    ElseIf CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 1 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 3 Then
                        Read_NumB_ACC_D(15, "", "", "", NumB_ACC, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 15, SSNumRec, SInvName, T_UUID)
                    ElseIf CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 7 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 8 Then
                        Read_NumB_ACC_D(18, "", "", "", NumB_ACC, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 18, SSNumRec, SInvName, T_UUID)
                    ElseIf CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 23 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 24 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 25 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 26 Then
                        Read_NumB_ACC_D(14, "", "", "", NumB_ACC, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 14, SSNumRec, SInvName, T_UUID)
                    ElseIf CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 33 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 34 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 35 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 36 Or
                        CDbl(DS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString) = 37 Then
                        Read_NumB_ACC_D(13, "", "", "", NumB_ACC, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 13, SSNumRec, SInvName, T_UUID)
                    End If

                    ' Copies the date, names, currency, SolM, note, TPayE and SP from the Stock_F
                    ' row into the ACC_D row.
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", " &
                    "[NumB] = " & NumB_ACC & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i).Item("Date").ToString), S_Date) & "', " &
                    "[NoInv] = '" & SqlText(DS.Tables("Stock_F").Rows(i).Item("NoInv").ToString) & "', " &
                    "[NoInvE] = '" & SqlText(DS.Tables("Stock_F").Rows(i).Item("NoInvE").ToString) & "', " &
                    "[Money] = '" & SqlText(DS.Tables("Stock_F").Rows(i).Item("Money").ToString) & "', " &
                    "[SolM] = " & DS.Tables("Stock_F").Rows(i).Item("SolM").ToString & ", " &
                    "[Note] = '" & SqlText(DS.Tables("Stock_F").Rows(i).Item("Note").ToString) & "', " &
                    "[NameD] = '" & SqlText(DS.Tables("Stock_F").Rows(i).Item("TPayE").ToString) & "', " &
                    "[SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(i).Item("SP").ToString)),
                    " Where [UUID] = '" & T_UUID & "'", SSNumRec, SInvName, 0, False)
                Else
                    ' When the ACC_D row already exists, its Number becomes tNumInv, and only
                    ' NumRec, NumInv and Note are rewritten.
                    tNumInv = CInt(DS.Tables("ACC_D").Rows(0).Item("Number").ToString)
                    DataUpDate("ACC_D", "NumRec = '" & SSNumRec &
                    "', NumInv = " & T_NumRec & ", " & "[Note] = '" & SqlText(DS.Tables("Stock_F").Rows(i).Item("Note").ToString) & "'",
                    " Where [UUID] = '" & T_UUID & "'", SNumInv, SInvName, 0, False)
                End If

                ' ACC_E rows of Type 0 that point at this UUID take the new number string.
                DataUpDate("ACC_E", "[SNumDoc] = '" & SSNumRec & "'",
                " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", SNumInv, SInvName, 0, False)

                ' Stock_F gets the new NumB, the number string, and NumRec linked to the ACC_D
                ' Number.
                DataUpDate("Stock_F", "[NumB] = " & Number_B & ", [NumInv] = '" & SSNumRec &
                "', [NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID & "'",
                SNumInv, SInvName, 0, False)
                ' The ACC_D rows are cleared each pass, before the next UUID is looked up.
                DS.Tables("ACC_D").Clear() : Application.DoEvents()
            Next i : DS.Clear()
            ' Reloads once after all rows, so DG shows the new numbers.
            Flex_Ref() : Close_Net() : Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmSME08 for a new entry, with T_NumRec reset to 0. It reloads if Is_Save(31) comes
    ''' back True.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim FrmNew_Edit As New FrmSME08
        Is_Save(31) = False
        New_Edit(31) = True : T_NumRec = 0 : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then
            FrmNew_Edit.Show(Me)
        Else
            FrmNew_Edit.ShowDialog(Me)
        End If
        If Is_Save(31) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Picking a SalesMan or TPayE reloads at once, except during Me_Load.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Typing in a filter box does not reload; only Enter does.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown,
        SalesMan.KeyDown, Customer.KeyDown, CCode.KeyDown, NumInv.KeyDown, TDate.KeyDown,
        Note.KeyDown, FDate.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Any filter check box reloads, except during Me_Load.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles _
         CheckBox6.CheckedChanged, CheckBox4.CheckedChanged,
        CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged,
        CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on a row opens the editor the way P04 does. SuppressKeyPress stops DG from handling
    ''' the key itself.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim FrmNew_Edit As New FrmVELLANO70
            tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(31) = False
            New_Edit(31) = P04.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                FrmNew_Edit.Show(Me)
            Else
                FrmNew_Edit.ShowDialog(Me)
            End If
            If Is_Save(31) Then Flex_Ref()
        End If
    End Sub

End Class
