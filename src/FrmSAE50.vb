' The form lists the Stock_F rows of one invoice kind in the grid DG, filtered by a date range,
' text boxes, combos and checkboxes, and shows their count and the sum of SolNet. Me_Load reads
' the order record into NoInv, CodeInv and SColor, sets captions and columns through Auto_Size,
' and then calls Flex_Ref. Flex_Ref builds the WHERE clause with Reading_Record and keeps it in
' SWhere, which P03 and P10 later reuse together with TSFilter. Toolbar buttons hand work to other
' forms through shared globals such as T_UUID, tNoInv, tCodeInv, T_NumRec and Is_Save(17), then
' reload the grid when those report a change.
Imports System.ComponentModel
Public Class FrmSAE50
    ''' <summary>
    ''' Taken from Order_Rec.Shortcut1 on load; matched exactly against [NoInv] in every list query
    ''' and passed to the editor form through tNoInv.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' DG_CellFormatting reads this as three 3-character pieces at offsets 0, 5 and 10, so it must
    ''' be at least 13 characters long.
    ''' </summary>
    Dim SColor As String
    Dim MeText As String
    ReadOnly DS As New DataSet
    ''' <summary>
    ''' A value of 13 or less selects field set 115, label text 4 and report 284; anything above 13
    ''' selects 116, 15 and 287.
    ''' </summary>
    Dim CodeInv As Integer
    ReadOnly DT As New DataTable
    Dim Order_Rec As Order_Recs
    ''' <summary>
    ''' Stays False during Me_Load so the combo and checkbox handlers, and Flex_Ref itself, do
    ''' nothing until the controls are filled.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists are parallel: index 0 is always the hidden UUID column with width 0 and empty
    ''' captions, and Read_Records appends the remaining columns after it.
    ''' </summary>
    ReadOnly Width_List As New ListBox
    ReadOnly Field_List As New ListBox
    ReadOnly Serial_List As New ListBox
    ReadOnly Caption1_List As New ListBox
    ReadOnly Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL returned by the filter dialog and appended after SWhere; Auto_Size clears it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Holds the last clause built by Flex_Ref, so P03's total and P10's report only match the grid
    ''' after Flex_Ref has run.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Used as the column list after [UUID] in Flex_Ref's SELECT and passed to Read_Records
    ''' together with the lists.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Reads the TInvoices07 and LCommand text arrays, so Read_TInvoices must have filled them
    ''' first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        ' Labels On Form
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
        '
        GroupBox1.Text = " " & LCommand(24) & " "
        '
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
    ''' <summary>
    ''' Doubles single quotes so user text can sit inside a '...' literal; for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function Sql_Quote(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Writes the complete WHERE clause into the caller's variable; Flex_Ref passes SWhere here.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Type 1 databases take dates between # marks, and the others take quoted strings, both
        ' formatted with R_Date.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each box is wrapped in %...% so an empty box matches any value, and the NumInv box
        ' matches either NumInv or NumOrder. NoInv and CodeInv must match exactly, and SSP(11) is
        ' appended as it stands.
        S1 = S1 + " And [Code] Like '%" & Sql_Quote(SCode.Text) & "%' And [Name] Like '%" & Sql_Quote(SName.Text) & "%' And [Note] Like '%" & Sql_Quote(Note.Text) & "%' And [CCode] Like '%" & Sql_Quote(CCode.Text) & "%' And [Customer] Like '%" & Sql_Quote(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Quote(SalesMan.Text) & "%' And ([NumInv] Like '%" & Sql_Quote(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Quote(NumInv.Text) & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(11)
        ' Index 0 means no status filter; any other index n filters on the stored value n-1, so
        ' index 3 gives '2'.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Quote(TPayE.Text) & "'"
        '
        If Filter_Parts(7) = "" And Users_CheckL(118) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_CheckL(118) = False Then
            S1 = S1 & Filter_Parts(7)
        End If
        ' Boolean fields are compared as True/False literals on type 1 and as quoted strings
        ' elsewhere.
        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Replace_Sql runs once on the finished clause, after every condition has been added.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Resets the column lists and then loads field set 115 or 116 by CodeInv; P08 calls it again
    ''' after the fixed-columns dialog.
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
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 115)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 116)
        End If
    End Sub
    ''' <summary>
    ''' Read_TInvoices must come before C_Labels, and Get_Fields must come before the first Flex_Ref
    ''' sizes the columns.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(7)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        ' Fits the form inside the main window with a 20-pixel margin on each side.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        TSFilter = ""
        '
        CheckBox5.Visible = Users_CheckL(116)
        '
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The count and total labels each take a quarter of the SubTotal width.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Button states follow user permissions, and the row-dependent buttons are disabled while the
    ''' grid is empty.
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
        ' Set after the branch, so P08 follows permission 0 even when the grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is enabled.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' The count and total shown come from the same SWhere and TSFilter as the grid rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Dim STotal As Double
        If Is_SP = False Then Exit Sub
        '
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' Keeps a UUID-only query with the same filter and order in GSearch(13) for use outside
        ' this form.
        GSearch(13) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(13) = Replace_Sql(GSearch(13))
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices07(13) & " : " & DG.Rows.Count
            ' The total comes from a separate SUM query and is rounded to Users_Digits; with 2
            ' digits, 10.456 shows as 10.46 in Users_Format.
            Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal = Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString)
                STotal = Math.Round(STotal, Users_Digits)
                Me.STotal.Text = TInvoices07(14) & " : " & Format(STotal, Users_Format)
            Else
                Me.STotal.Text = TInvoices07(14) & " : 0"
            End If
            ' Emptied so the next Read_To_DataSet into "Stock_F" does not see these rows.
            DS.Clear()
        Else
            TQty.Text = TInvoices07(13) & " : 0"
            Me.STotal.Text = TInvoices07(14) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' For SColor "200, 220, 240" the pieces are "200", "220" and "240", which convert to the
        ' red, green and blue values.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The caller sets tNoInv and tCodeInv before opening the form; Read_Order_Rec turns them into
    ''' Order_Rec, and gStr supplies the title.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_Order_Rec(0, tNoInv, tCodeInv, Order_Rec)
        MeText = gStr
        ' Filling the date, part, salesman and status controls raises change events, and this flag
        ' stops them from querying early.
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Order_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)
        Text = MeText & " ..."
        ' Only from here on do control changes trigger Flex_Ref.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Clear DataTable
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec tells the filter dialog which field set to offer; PassGo reports whether it was
        ' confirmed.
        If CodeInv <= 13 Then T_NumRec = 115 Else T_NumRec = 116
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' Delete
        On Error Resume Next
        ' Check_Sync returning True stops the delete before anything changes.
        If Check_Sync(True) Then Exit Sub
        ' Without option 1 the delete goes ahead without a confirmation box.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec <> vbYes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Open net if it close
        Open_Net()
        '
        For Each Row As DataGridViewRow In DG.SelectedRows
            ' Delete
            If Check_For_PartName(DG.Item(18, Row.Index).Value, True) = False Then
                MsgBox(LMessage(229), vbExclamation, STitle)
            Else
                '
                T_UUID = DG.Item(0, Row.Index).Value
                Last_UUID_History = DG.Item(0, Row.Index).Value
                ' The full record is read first for its NumInv, NoInvE and the history text.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
                History_Check(96, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
                '
                'Delete Link with Contract
                RemoveContractLink(T_UUID, "")
                ' The main row is deleted, followed by its linked rows in Stock_H, Stock_D,
                ' Stock_G, Stock_I and Stock_J, all keyed by the same UUID.
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_G", " Where G_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                '
                Application.DoEvents()
                '
                DG.Rows.RemoveAt(Row.Index)
                Close_History()
                DS.Clear()
            End If
        Next
        Me.Cursor = Cursors.Default
        S_Enabled()
        Close_Net()
        ' Count and total are recomputed with the stored SWhere and TSFilter instead of reloading
        ' the grid.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices07(13) & " : " & DG.Rows.Count
            Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                Dim STotal As Double = Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString)
                STotal = Math.Round(STotal, Users_Digits)
                Me.STotal.Text = TInvoices07(14) & " : " & Format(STotal, Users_Format)
            Else
                Me.STotal.Text = TInvoices07(14) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices07(13) & " : 0"
            Me.STotal.Text = TInvoices07(14) & " : 0"
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click and opens the editor for the current row.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim NewForm As New FrmVELLANO50
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(17) = False
        ' The editor receives whether the edit button is enabled.
        New_Edit(17) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Option 10 opens the editor modeless; otherwise the call waits until the editor closes.
        If Users_Check(10) = True Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If
        If Is_Save(17) = True Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim NewForm As New FrmVELLANO50
        Is_Save(17) = False
        New_Edit(17) = True
        ' An empty T_UUID makes the editor start a new record.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If
        If Is_Save(17) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared globals read by the grid printer.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range through Get_Dates and reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' Fixed
        If CodeInv <= 13 Then T_NumRec = 115 Else T_NumRec = 116
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The report reads the date range from F_Date and T_Date and its rows from Stock_F_G,
        ' filtered by the same SWhere and TSFilter as the grid.
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        If CodeInv <= 13 Then
            ClassReportE.Print_Crystal(DS, 284, True)
            DS.Clear()
        Else
            ClassReportE.Print_Crystal(DS, 287, True)
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Renumbers the user's part's records in order of [Date] then [Number], rewriting NumB and
    ''' NumInv.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        Dim S1 As String
        Dim S2 As String
        Dim S3 As String
        Dim I As Integer
        Dim R As Integer
        If Check_Sync(True) Then Exit Sub
        If (MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle)) = vbYes Then
            History_Check(97, "", "", "")
            I = 1
            Me.Cursor = Cursors.WaitCursor
            ' Open net if it close
            Open_Net()
            ' With no NumInv prefix in the order record, every row of this CodeInv is taken;
            ' otherwise only rows whose NoInv or NoInvE equals NoInv.
            If Order_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For R = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(R).Item("UUID").ToString
                S2 = DS.Tables("Stock_F").Rows(R).Item("NoInv").ToString
                S3 = DS.Tables("Stock_F").Rows(R).Item("NumInv").ToString
                T_NumRec = CInt(DS.Tables("Stock_F").Rows(R).Item("Number").ToString)
                ' The new number is an optional Users_Year, then the part code, the prefix and the
                ' counter formatted with SInvQty; with no year, part "A", prefix "S" and SInvQty
                ' "000", the third row becomes "AS003".
                If Users_Year <> 0 And Order_Rec.SInvQty <> "" Then
                    S1 = Users_Year & Users_PartCode & Order_Rec.NumInv & I.ToString(Order_Rec.SInvQty)
                ElseIf Users_Year = 0 And Order_Rec.SInvQty <> "" Then
                    S1 = Users_PartCode & Order_Rec.NumInv & I.ToString(Order_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Order_Rec.SInvQty = "" Then
                    S1 = Users_Year & Users_PartCode & Order_Rec.NumInv & I
                Else
                    S1 = Users_PartCode & Order_Rec.NumInv & I
                End If
                Last_UUID_History = T_UUID
                ' NumB receives the same counter, so both numbers follow the [Date] then [Number]
                ' order.
                DataUpDate("Stock_F", "[NumB] = " & I & ", [NumInv] = '" & S1 & "'", " Where [UUID] = '" & T_UUID & "'", S3, S2, 0, False)
                Application.DoEvents()
                I = I + 1
            Next R
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Combo changes refresh the grid only after loading has finished.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SSend.SelectedIndexChanged, SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any filter control reloads the grid.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, NumInv.KeyDown, SSend.KeyDown, CCode.KeyDown, Customer.KeyDown, SalesMan.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode <> Keys.Enter Or DG.RowCount = 0 Then Exit Sub
        ' Suppressing the key stops the grid from moving to the next row before the editor opens
        ' for the current one.
        e.SuppressKeyPress = True
        Dim NewForm As New FrmVELLANO50
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(17) = False
        New_Edit(17) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If
        If Is_Save(17) = True Then Flex_Ref()
    End Sub

End Class
