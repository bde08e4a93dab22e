' Lists the stock records of one CodeInv (20, 21 or 22) in DG and lets the user filter, open, add,
' delete, renumber, print and export them. Me_Load copies the shared transfer values (tCodeInv,
' tColor, Transfer_Rec) into fields and fills the filter controls while Is_SP is False, then sets
' Is_SP and calls Flex_Ref. Flex_Ref builds the WHERE clause through Reading_Record, appends any
' TSFilter chosen in the filter dialog, loads DT with UUID plus the STable columns, and sums the
' Total column for the status labels. Editing and new entries go through FrmVELLANO40, handed off
' by shared values such as T_UUID, tNoInv and Is_Save(16). When that form reports a save, Flex_Ref
' runs again.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module08
Imports ACCOUNT.Module09

Public Class FrmSAE40
    ''' <summary>
    ''' NoInv comes from Transfer_Rec.Shortcut1 and is matched against [NoInv] in every query.
    ''' SColor holds the grid back colour text read in DG_CellFormatting. MeText is the caption
    ''' reused in the print header.
    ''' </summary>
    Private NoInv As String, SColor As String, MeText As String
    Dim DS As New DataSet
    Dim CodeInv As Integer
    Private DT As New DataTable
    ''' <summary>
    ''' Gate for every automatic refresh. It stays False while Me_Load fills combos and dates, so
    ''' their change events do not query a half-set filter, and it becomes True just before the
    ''' first Flex_Ref.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' These hidden lists run in parallel, one entry per grid column. Get_Fields fills them, and
    ''' Flex_Size_Caption later uses them to set widths and captions on DG.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim Transfer_Rec As Transfer_Recs
    ''' <summary>
    ''' Extra filter text taken from SFilter after the filter dialog returns PassGo. It is appended
    ''' after SWhere in the data query, the GSearch(17) query and the sum query.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause built by Reading_Record. It is kept between calls so P03 can recompute totals
    ''' after deleting without rebuilding it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Passed to Read_Records in Get_Fields and spliced into the SELECT column list after [UUID] in
    ''' Flex_Ref.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Applies the TInvoices06 and LCommand texts to the labels, check boxes and command buttons.
    ''' Auto_Size calls it after Read_TInvoices(6).
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG)

        Label8.Text = TInvoices06(1) & " : "
        Label7.Text = TInvoices06(2) & " : "
        Label3.Text = TInvoices06(3) & " : "
        Label4.Text = TInvoices06(4) & " : "
        Label5.Text = TInvoices06(5) & " : "
        Label9.Text = TInvoices06(6) & " : "
        Label2.Text = TInvoices06(7) & " : "
        Label1.Text = TInvoices06(8) & " : "
        CheckBox1.Text = TInvoices06(9)
        CheckBox2.Text = TInvoices06(10)
        CheckBox3.Text = TInvoices06(11)
        CheckBox4.Text = TInvoices06(12)
        CheckBox5.Text = TInvoices06(13)
        TQty.ToolTipText = TInvoices06(14)
        STotal.ToolTipText = TInvoices06(15)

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

        P11.Text = LCommand(75)
        P11.ToolTipText = LCommand(104)

    End Sub
    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles each single quote so user text can sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil.
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the WHERE clause for the current filter controls and returns it through the ByRef S1,
    ''' which Flex_Ref passes as SWhere. Every condition is joined with And, so each filled control
    ''' narrows the result.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' On Error Resume Next
        If DatabaseType = 1 Then
            ' DatabaseType 1 takes #-delimited date literals, while the other branch quotes the
            ' dates as strings. Both formats come from R_Date, and both ends of the range are
            ' inclusive.
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Note and NumInv match as substrings, so an empty box matches every row. NoInv and
        ' CodeInv must match exactly.
        S1 = S1 & " And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(9)
        ' CodeInv 21 and 22 read from the same Stock_F_G source in Flex_Ref, and [Num] 1 or 2
        ' keeps them apart.
        If CodeInv = 21 Then S1 = S1 & " And [Num] = 1"
        If CodeInv = 22 Then S1 = S1 & " And [Num] = 2"
        ' Name and Customer only filter above 20. For CodeInv 20, Auto_Size hides these two boxes
        ' and their labels.
        If CodeInv > 20 Then S1 = S1 & " And [Name] Like '%" & Sql_Text(SName.Text) & "%'"
        If CodeInv > 20 Then S1 = S1 & " And [Customer] Like '%" & Sql_Text(Customer.Text) & "%'"
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' For CodeInv 20 without right 100, rows are limited to the user's own TPayE or a blank
        ' one. Filter_Parts(7) replaces that rule when it is not empty.
        If CodeInv = 20 Then
            If Filter_Parts(7) = "" And Users_CheckL(100) = False Then
                S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
            Else
                If Not Users_CheckL(100) Then S1 = S1 & Filter_Parts(7)
            End If
        End If
        ' A chosen SalesMan is matched exactly. With none chosen and no right 100, the user's
        ' Users_PartName must appear in SalesMan or TPayE.
        If SalesMan.Text <> "" Then
            S1 = S1 & " And [SalesMan] = '" & Sql_Text(SalesMan.Text) & "'"
        Else
            If Not Users_CheckL(100) Then S1 = S1 & " And ([SalesMan] Like '%" & Users_PartName & "%' Or [TPayE] Like '%" & Users_PartName & "%')"
        End If
        ' Each Boolean test exists twice. DatabaseType 1 compares to bare True/False, while the
        ' other branch compares to the quoted text 'True'/'False'.
        If Not Users_CheckL(97) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(97) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(98) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(98) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' The check boxes pair up on the same field (1/2 on Send, 3/4 on Audit). Ticking both in a
        ' pair adds contradicting conditions, so no row matches.
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        ' For other database types, the finished clause goes through Replace_Sql as a whole.
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists from scratch. Entry 0 is always the UUID key at width 0, which
    ''' keeps column 0 of DG hidden. Read_Records then appends the layout stored under record 124,
    ''' 126 or 127 for CodeInv 20, 21 or 22. Any other CodeInv leaves only the UUID entry.
    ''' </summary>
    Private Sub Get_Fields()
        ' On Error Resume Next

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

        If CodeInv = 20 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 124)
        ElseIf CodeInv = 21 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 126)
        ElseIf CodeInv = 22 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 127)
        End If

    End Sub
    ''' <summary>
    ''' Prepares the form once from Me_Load: texts, column layout, then a size of 20 pixels inside
    ''' the main window's tool strip width and height.
    ''' </summary>
    Private Sub Auto_Size()

        Read_TInvoices(6)
        C_Labels()
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' The SP filter box is shown only to users with right 96.
        CheckBox5.Visible = Users_CheckL(96)

        If CodeInv = 20 Then
            SName.Visible = False
            Customer.Visible = False
            Label4.Visible = False
            Label5.Visible = False
        End If

    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' Splits SubTotal's width into thirds between the count and total items, so they keep
        ' their share when the form resizes.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Sets button states from the user's rights. With an empty grid, the buttons that act on rows
    ''' are turned off whatever the rights say.
    ''' </summary>
    Private Sub S_Enabled()
        ' On Error Resume Next
        P05.Enabled = Users_CheckL(93)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(94)
            P04.Enabled = Users_CheckL(92)
            P06.Enabled = Users_CheckL(95)
            P09.Enabled = Users_CheckL(95)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode() = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode() = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads DG and the count and total labels. It does nothing until Is_SP is True.
    ''' </summary>
    Private Sub Flex_Ref()
        ' On Error Resume Next
        If Not Is_SP Then Exit Sub

        ' The grid is unbound before DT is refilled, so it does not redraw rows while the table
        ' changes.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        If CodeInv = 20 Then
            ' CodeInv 20 reads Stock_F and the others read Stock_F_G, both sorted by date then
            ' NumB. [UUID] is always the first selected column, so column 0 of every row holds the
            ' key that P03, P04 and DG_KeyDown read.
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' GSearch(17) keeps a UUID-only copy of the same query and order for other forms to
            ' use.
            GSearch(17) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(17) = "SELECT [UUID] FROM [Stock_F_G]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If

        If Not DatabaseType = 1 Then GSearch(17) = Replace_Sql(GSearch(17))

        DG.DataSource = DT
        S_Enabled()
        ' S_Enabled runs before the caption and width step, so button states follow the new row
        ' count right away.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then

            TQty.Text = TInvoices06(14) & " : " & DG.Rows.Count

            If CodeInv = 20 Then
                ' The sum uses the same SWhere and TSFilter as the grid, so the total matches the
                ' listed rows. The result goes into table "Stock_F" of DS, whichever source is
                ' summed.
                Read_To_DataSet("Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([Total]) AS STotal From Stock_F_G" & SWhere & TSFilter, "Stock_F", DS)
            End If

            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val turns a Null sum (empty text) into 0. The value is rounded to Users_Digits
                ' and shown with Users_Format, e.g. 1234.5678 with 2 digits becomes 1234.57.
                STotal.Text = TInvoices06(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices06(15) & " : 0"
            End If
            ' DS is shared with P03 and P11, so it is cleared after each use to avoid leftover
            ' rows.
            DS.Clear()

        Else
            TQty.Text = TInvoices06(14) & " : 0"
            STotal.Text = TInvoices06(15) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' SColor must hold three-digit numbers at offsets 0, 5 and 10. For example, "120, 200,
        ' 255" gives red 120, green 200, blue 255. Every other row is then painted white.
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reruns the current query.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Read_Transfer_Rec fills Transfer_Rec, whose Shortcut1, NumInv and SInvQty are used later
        ' for filtering and renumbering.
        Read_Transfer_Rec(0, tNoInv, tCodeInv, Transfer_Rec)
        MeText = gStr
        Is_SP = False

        ' Flag 1 is passed here, while P07 passes 0 when it resets the date range.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)

        NoInv = Transfer_Rec.Shortcut1
        SColor = tColor
        ' CodeInv must be set before Read_FSalesMan, Auto_Size and the Name/Customer lookups,
        ' because all of them depend on it.
        CodeInv = tCodeInv

        Read_PartName(TPayE, "Stock_F", "TPayE")
        TSFilter = ""

        Read_FSalesMan(SalesMan, CodeInv)

        Auto_Size()

        Read_Text_Where(SName, "Stock_F", "Name", " Where CodeInv = " & CodeInv)
        Read_Text_Where(Customer, "Stock_F", "Customer", " Where CodeInv = " & CodeInv)

        Me.Text = MeText & " ..."
        ' The controls are filled by now, so automatic refreshes are turned on and the first load
        ' runs.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click

        ' Opens the filter dialog for record 124, 126 or 127 through the shared T_NumRec. The
        ' filter is applied only when the dialog sets PassGo.
        If CodeInv = 20 Then
            T_NumRec = 124
            FrmFilterE.ShowDialog(Me)
        ElseIf CodeInv = 21 Then
            T_NumRec = 126
            FrmFilterE.ShowDialog(Me)
        ElseIf CodeInv = 22 Then
            T_NumRec = 127
            FrmFilterE.ShowDialog(Me)
        End If

        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Deletes each selected record with its linked rows, then updates the count and total labels
    ''' without requerying. Check_Sync returning True stops the whole action.
    ''' </summary>
    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        ' On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        ' The confirmation appears only when Users_Check(1) holds. Otherwise, 6 (the Yes result)
        ' is assumed.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor

            Open_Net()

            For Each R As DataGridViewRow In DG.SelectedRows
                ' Without right 27, each row passes two checks before deletion: Check_For_Quarter
                ' on one column and Check_For_PartName on another. A failing row shows a message
                ' and is skipped, and the remaining rows still run. These column positions follow
                ' the layout that Get_Fields loads for that CodeInv: 9 and 8 for 20, 12 and 11 for
                ' 21 and 22.
                If CodeInv = 20 And Not Users_Check(27) Then
                    If Check_For_Quarter(DG.Item(9, R.Index).Value) Then
                        MsgBox(LMessage(235), vbExclamation, STitle)
                        Continue For
                    End If
                    If Not Check_For_PartName(DG.Item(8, R.Index).Value, True) Then
                        MsgBox(LMessage(229), vbExclamation, STitle)
                        Continue For
                    End If
                ElseIf CodeInv = 21 And Not Users_Check(27) Then
                    If Check_For_Quarter(DG.Item(12, R.Index).Value) Then
                        MsgBox(LMessage(235), vbExclamation, STitle)
                        Continue For
                    End If
                    If Not Check_For_PartName(DG.Item(11, R.Index).Value, True) Then
                        MsgBox(LMessage(229), vbExclamation, STitle)
                        Continue For
                    End If
                ElseIf CodeInv = 22 And Not Users_Check(27) Then
                    If Check_For_Quarter(DG.Item(12, R.Index).Value) Then
                        MsgBox(LMessage(235), vbExclamation, STitle)
                        Continue For
                    End If
                    If Not Check_For_PartName(DG.Item(11, R.Index).Value, True) Then
                        MsgBox(LMessage(229), vbExclamation, STitle)
                        Continue For
                    End If
                End If

                ' Column 0 is the UUID, because Flex_Ref selects it first.
                T_UUID = DG.Item(0, R.Index).Value
                Last_UUID_History = DG.Item(0, R.Index).Value

                ' The full record is read first, so its NumInv, NoInvE, Note and Total can go to
                ' the history entry before the rows disappear.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString

                History_Check(92, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Note").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Total").ToString)

                'تعديل حركة أرصدة الحسابات
                RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)

                ' After balances are reversed, the record and its rows keyed by the same UUID are
                ' removed from Stock_F, Stock_H, Stock_D, Stock_I and Stock_J.
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                Application.DoEvents()

                ' The row is also removed from DG, so the grid stays in step without a requery.
                DG.Rows.RemoveAt(R.Index)
                Close_History()
                DS.Clear()
            Next


            Cursor = Cursors.Default
            S_Enabled()

            Close_Net()

            ' The count comes from the remaining grid rows, and the sum reruns the saved SWhere
            ' and TSFilter.
            If DG.RowCount > 0 Then

                TQty.Text = TInvoices06(14) & " : " & DG.Rows.Count

                If CodeInv = 20 Then
                    Read_To_DataSet("Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum([Total]) AS STotal From Stock_F_G" & SWhere & TSFilter, "Stock_F", DS)
                End If

                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices06(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices06(15) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices06(14) & " : 0"
                STotal.Text = TInvoices06(15) & " : 0"
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens FrmVELLANO40 for the current row. It runs from P04 and from a double click on DG.
    ''' </summary>
    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim F As New FrmVELLANO40

        DG.Focus()

        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(16) = False
        ' Editing is allowed in the opened form only when P04 is enabled. A double click with P04
        ' disabled therefore opens the record without edit rights.
        New_Edit(16) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        ' With Users_Check(10), the form opens modeless and Show returns at once, so Is_Save(16)
        ' is read before the user saves anything. ShowDialog waits and lets a save trigger the
        ' refresh.
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(16) Then
            Flex_Ref()
        End If

    End Sub
    Private Sub P05_Click(sender As System.Object, e As System.EventArgs) Handles P05.Click
        ' On Error Resume Next

        Dim F As New FrmVELLANO40

        Is_Save(16) = False
        New_Edit(16) = True
        ' An empty T_UUID, together with New_Edit(16) True, hands FrmVELLANO40 a new record rather
        ' than an existing one.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv

        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(16) Then
            Flex_Ref()
        End If

    End Sub
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before Print_DataGridView is called, so the printout carries
        ' the caption, count and total.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the column layout dialog for record 124, 126 or 127. On PassGo, Get_Fields reloads the
    ''' lists before Flex_Ref, so the new layout takes effect.
    ''' </summary>
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click

        If CodeInv = 20 Then
            T_NumRec = 124
            FrmFixedE.ShowDialog(Me)
        ElseIf CodeInv = 21 Then
            T_NumRec = 126
            FrmFixedE.ShowDialog(Me)
        ElseIf CodeInv = 22 Then
            T_NumRec = 127
            FrmFixedE.ShowDialog(Me)
        End If

        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If

    End Sub
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Renumbers the user's records in date and Number order. Each one gets NumB 1, 2, 3… and a
    ''' NumInv built from that counter.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' On Error Resume Next

        If Check_Sync(True) Then Exit Sub

        'التأكد من ترقيم السجلات قبل البدء في الترقيم
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbYes Then

            History_Check(93, "", "", "")

            Dim SInv As String
            Dim RInv As String
            Dim BInv As String
            Dim Num As Integer

            Num = 1

            Cursor = Cursors.WaitCursor

            Open_Net()

            ' With no Transfer_Rec.NumInv, every record of this CodeInv is renumbered. Otherwise,
            ' records matching NoInv in either NoInv or NoInvE are renumbered. Both paths are
            ' limited to the user's TPayE.
            If Transfer_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If

            For As_1 As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(As_1).Item("UUID").ToString
                RInv = DS.Tables("Stock_F").Rows(As_1).Item("NoInv").ToString
                BInv = DS.Tables("Stock_F").Rows(As_1).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(As_1).Item("Number").ToString

                ' SInvQty is used as a numeric format for the counter. For example, with PartCode
                ' "B", NumInv "S" and SInvQty "0000", counter 7 gives "BS0007". A nonzero
                ' Users_Year is put in front, and an empty SInvQty leaves the counter unpadded
                ' ("BS7").
                If Users_Year <> 0 And Not Transfer_Rec.SInvQty = "" Then
                    SInv = Users_Year & Users_PartCode & Transfer_Rec.NumInv & Num.ToString(Transfer_Rec.SInvQty)
                ElseIf Users_Year = 0 And Not Transfer_Rec.SInvQty = "" Then
                    SInv = Users_PartCode & Transfer_Rec.NumInv & Num.ToString(Transfer_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Transfer_Rec.SInvQty = "" Then
                    SInv = Users_Year & Users_PartCode & Transfer_Rec.NumInv & Num
                Else
                    SInv = Users_PartCode & Transfer_Rec.NumInv & Num
                End If

                Last_UUID_History = T_UUID

                ' NumB and NumInv are written together. The old NumInv and NoInv are passed along
                ' with them.
                DataUpDate("Stock_F", "[NumB] = " & Num & ", [NumInv] = '" & SInv & "'", " Where [UUID] = '" & T_UUID & "'", BInv, RInv, 0, False)

                Application.DoEvents()
                Num = Num + 1
            Next

            DS.Clear()
            ' The grid reloads while the connection is still open, and Close_Net runs afterwards.
            Flex_Ref()

            Close_Net()
            Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' A new choice in any filter combo requeries right away once Is_SP is set.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPayE.SelectedIndexChanged, SName.SelectedIndexChanged, SalesMan.SelectedIndexChanged, Customer.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub Note_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, TPayE.KeyDown, SName.KeyDown, Note.KeyDown, NumInv.KeyDown, SalesMan.KeyDown, Customer.KeyDown
        ' Text and date filters apply only on Enter, not on every keystroke.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on a row opens it the same way P04 does.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' On Error Resume Next

        If e.KeyCode = Keys.Enter And Not DG.RowCount = 0 Then

            ' Suppressing the key keeps the grid from moving to the next row before the current
            ' row's UUID is read.
            e.SuppressKeyPress = True

            Dim F As New FrmVELLANO40

            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(16) = False
            New_Edit(16) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            If Users_Check(10) Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If

            If Is_Save(16) Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
