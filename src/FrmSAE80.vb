''' <summary>
''' Shows the Stock_L records of one record group, keyed by NoInv and CodeInv, in a grid filtered by
''' a date range, text boxes and check boxes, and lets the user add, edit, delete, print, export and
''' renumber them. Me_Load reads the group settings, builds the captions and the column list, and
''' only then sets Is_SP so that Flex_Ref may run. Flex_Ref asks Reading_Record for the WHERE
''' clause, keeps it in SWhere, appends the dialog filter TSFilter, fills DT and writes the count
''' and sums. The delete, report and summary queries reuse SWhere and TSFilter, so they follow the
''' last refresh. Editing goes through FrmVELLANO80 via the shared T_UUID, tNoInv, tCodeInv and
''' Is_Save(33) values, and the grid is refreshed only when Is_Save(33) comes back True.
''' </summary>
Public Class FrmSAE80
    ''' <summary>
    ''' Group key taken from Con_Rec.Shortcut1 in Me_Load; it is matched exactly in the WHERE clause
    ''' and handed to the edit form as tNoInv.
    ''' </summary>
    Dim NoInv      As String
    ''' <summary>
    ''' Parsed in DG_CellFormatting as three 3-digit numbers at positions 0, 5 and 10, so it needs
    ''' at least 13 characters with digits in those spots.
    ''' </summary>
    Dim SColor     As String
    Dim MeText     As String
    Dim DS         As New DataSet
    ''' <summary>
    ''' Only 1 and 0 are handled: 1 picks layout/filter record 139 and report 302, 0 picks 141 and
    ''' 306; any other value skips those steps.
    ''' </summary>
    Dim CodeInv    As Integer
    Dim Con_Rec    As Con_Recs
    Dim DT         As New DataTable
    ''' <summary>
    ''' Flex_Ref exits while this is False; Me_Load keeps it False during setup so change events
    ''' raised while controls are filled don't query.
    ''' </summary>
    Dim Is_SP      As Boolean = False
    ''' <summary>
    ''' These five list boxes are used as parallel lists, where index i in each describes the same
    ''' grid column; index 0 is the hidden UUID column with width 0.
    ''' </summary>
    Dim Width_List As New ListBox()
    Dim Field_List As New ListBox()
    Dim Serial_List As New ListBox()
    Dim Caption1_List As New ListBox()
    Dim Caption2_List As New ListBox()
    ''' <summary>
    ''' Extra SQL text from the filter dialog, appended after SWhere in every query; P02 replaces it
    ''' and Auto_Size clears it.
    ''' </summary>
    Dim TSFilter   As String
    ''' <summary>
    ''' Rebuilt by Reading_Record on each Flex_Ref and reused by P03 and P10, so it holds the clause
    ''' of the last refresh.
    ''' </summary>
    Dim SWhere     As String
    ''' <summary>
    ''' Passed to Read_Records in Get_Fields and spliced into the SELECT list right after [UUID] in
    ''' Flex_Ref.
    ''' </summary>
    Dim STable     As String

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal; for example it's
    ''' becomes it''s.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Fills the captions from the TInvoices11 and LCommand arrays, so Read_TInvoices(11) must run
    ''' first; several buttons take their tooltip from a different entry than their text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        '***********************  TInvoices11  (  6 +  17 = 23  )  *****************************

        Label8.Text = TInvoices11(1) + " : "
        Label7.Text = TInvoices11(2) + " : "

        ' Label4's caption depends on CodeInv; for any value other than 0 or 1 it keeps its
        ' designer text.
        If CodeInv = 1 Then
            Label4.Text = TInvoices11(3) + " : "
        Else
            If CodeInv = 0 Then
                Label4.Text = TInvoices11(22) + " : "
            End If
        End If

        Label5.Text = TInvoices11(4) + " : "
        Label3.Text = TInvoices11(5) + " : "
        Label9.Text = TInvoices11(6) + " : "
        Label2.Text = TInvoices11(7) + " : "
        CheckBox1.Text = TInvoices11(8)
        CheckBox2.Text = TInvoices11(9)
        CheckBox3.Text = TInvoices11(10)
        CheckBox4.Text = TInvoices11(11)
        CheckBox6.Text = TInvoices11(12)
        CheckBox5.Text = TInvoices11(13)


        TQty.ToolTipText = TInvoices11(14)
        STotal.ToolTipText = TInvoices11(15)
        SPaid.ToolTipText = TInvoices11(16)
        SBalance.ToolTipText = TInvoices11(17)

        '***********************  LCommand  (  122  )  ***************************************  
        GroupBox1.Text = " " + LCommand(24) + " "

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
        P11.ToolTipText = LCommand(111)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference, starting from the date range and adding one
    ''' condition per filter control and permission.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)

        ' A failing step is skipped, and S1 keeps whatever was built up to that point.
        On Error Resume Next

        ' Database type 1 wraps dates in # marks, and the other types use quoted strings; both use
        ' the R_Date format.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" + Format(TDate.Value, R_Date) + "#"
        Else
            S1 = " Where [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'"
        End If

        ' Each text box adds a Like '%text%' test, so a box matches any part of the field; NoInv
        ' and CodeInv must match exactly, and SSP(17) is appended as it stands.
        S1 += " And [Code] Like '%" + Sql_Text(SCode.Text) + "%' And [Name] Like '%" + Sql_Text(SName.Text) + "%' And [Note] Like '%" + Sql_Text(Note.Text) + "%' And [CCode] Like '%" + Sql_Text(CCode.Text) + "%' And [Customer] Like '%" + Sql_Text(Customer.Text) + "%' And [NumInv] Like '%" + Sql_Text(NumInv.Text) + "%' And [NoInv] = '" + Sql_Text(NoInv) + "' And [NCustomer] = " + CStr(CodeInv) + SSP(17)
        ' The salesman condition is added only when a name is chosen.
        If SalesMan.Text <> "" Then
            S1 += " And [SalesMan] = '" + Sql_Text(SalesMan.Text) + "'"
        End If

        '***************************    Find Filter
        If Filter_Parts(8) = "" And Users_EmpChk(90) = False Then
            ' Without a part filter and without permission 90, the user sees only rows with their
            ' own salesman name or a blank salesman.
            S1 += " And (SalesMan = '" + Sql_Text(Users_PartName) + "' Or SalesMan = '')"
        Else
            ' With permission 90 off and a part filter present, that filter text is appended
            ' verbatim instead.
            If Users_EmpChk(90) = False Then
                S1 += Filter_Parts(8)
            End If
        End If

        ' Permission 87 off limits the rows to Send false, and 88 off limits them to Send true. If
        ' both are off, both conditions apply and no row can match. Type 1 compares with bare
        ' True/False, and the other types compare with quoted strings.
        If Users_EmpChk(87) = False And DatabaseType <> 1 Then
            S1 += " And [Send] = 'False'"
        End If

        If Users_EmpChk(87) = False And DatabaseType = 1 Then
            S1 += " And [Send] = False"
        End If

        If Users_EmpChk(88) = False And DatabaseType <> 1 Then
            S1 += " And [Send] = 'True'"
        End If

        If Users_EmpChk(88) = False And DatabaseType = 1 Then
            S1 += " And [Send] = True"
        End If

        ' CheckBox1 and CheckBox2 add the same two Send tests; checking both yields an empty grid.
        If CheckBox1.Checked = True And DatabaseType <> 1 Then
            S1 += " And [Send] = 'True'"
        End If

        If CheckBox1.Checked = True And DatabaseType = 1 Then
            S1 += " And [Send] = True"
        End If

        If CheckBox2.Checked = True And DatabaseType <> 1 Then
            S1 += " And [Send] = 'False'"
        End If

        If CheckBox2.Checked = True And DatabaseType = 1 Then
            S1 += " And [Send] = False"
        End If

        If CheckBox5.Checked = True And DatabaseType <> 1 Then
            S1 += " And [SP] = 'True'"
        End If

        If CheckBox5.Checked = True And DatabaseType = 1 Then
            S1 += " And [SP] = True"
        End If

        ' Keeps rows whose SolNet and SolD differ, the same two columns Flex_Ref subtracts to get
        ' the balance.
        If CheckBox3.Checked = True Then
            S1 += " And [SolNet] <> [SolD]"
        End If

        ' CheckBox4 and CheckBox6 test SSend for '1' and '0'; with both checked no row matches.
        If CheckBox4.Checked = True Then
            S1 += " And [SSend] = '1'"
        End If

        If CheckBox6.Checked = True Then
            S1 += " And [SSend] = '0'"
        End If

        If Is_SP = False Then
            S1 += " And [Number] = " + "0"
        End If

        ' Replace_Sql runs once on the finished clause, so it sees every appended piece.
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the column layout: it clears the parallel lists, seeds the hidden UUID column at
    ''' index 0, then lets Read_Records append the columns stored under record 139 or 141.
    ''' </summary>
    Private Sub Get_Fields()

        On Error Resume Next

        ' Serial_List also gets an entry for the UUID slot so its indices stay aligned with the
        ' other four lists.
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

        If CodeInv = 1 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 139)
        Else
            If CodeInv = 0 Then
                Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 141)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: TInvoices11 must be loaded before C_Labels reads it, and CodeInv must
    ''' already be set because Get_Fields chooses its layout record from it.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(11)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        ' The form fills the main window, less a 20-pixel margin on each side.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        TSFilter = ""
        ' CheckBox5, which adds the [SP] condition, is shown only to users with permission 86.
        CheckBox5.Visible = Users_EmpChk(86)

    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each status panel gets a quarter of SubTotal; CInt rounds half to even, so a width of
        ' 802 gives 200.5 and then 200.
        TQty.Width = CInt(SubTotal.Width / 4)
        STotal.Width = CInt(SubTotal.Width / 4)
        SPaid.Width = CInt(SubTotal.Width / 4)
        SBalance.Width = CInt(SubTotal.Width / 4)
    End Sub

    ''' <summary>
    ''' Enables the buttons from the user's permissions; the row-dependent buttons are turned off
    ''' when the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        ' P05 adds a record, so it depends only on permission 83 and not on the row count.
        P05.Enabled = Users_EmpChk(83)

        If DG.RowCount > 0 Then

            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_EmpChk(84)
            P04.Enabled = Users_EmpChk(82)
            P06.Enabled = Users_EmpChk(85)
            P09.Enabled = Users_EmpChk(85)
            P10.Enabled = Users_EmpChk(85)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Runs after both branches, so P08 follows Users_CheckL(0) even on an empty grid and
        ' overrides the False set above.
        P08.Enabled = Users_CheckL(0)

        ' Clipboard copy of the grid is tied to P06 and so follows the same permission.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid and the four status panels from the current filters.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next
        If Is_SP = False Then Exit Sub

        ' The grid is unbound before DT is refilled so it doesn't draw a half-loaded table.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        ' Rebuilds SWhere on every refresh; P03 and P10 rely on it being current.
        Reading_Record(SWhere)

        Read_To_DataTable("SELECT [UUID], " + STable + " FROM Stock_L" + SWhere + TSFilter + " Order By [Date], [NumB]", DT)

        ' Stores a UUID-only query with the same filter and order as the grid in the shared
        ' GSearch(21) slot.
        GSearch(21) = "SELECT [UUID] FROM [Stock_L]" + SWhere + TSFilter + " Order By [Date], [NumB]"

        If DatabaseType <> 1 Then
            GSearch(21) = Replace_Sql(GSearch(21))
        End If

        DG.DataSource = DT
        S_Enabled()

        ' Applies the widths and captions from the parallel lists, so Get_Fields must have run.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TInvoices11(14) + " : " + CStr(DG.Rows.Count)

            ' The sums come from the database over the same WHERE clause and TSFilter, not from
            ' the grid rows.
            Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" + SWhere + TSFilter, "Stock_L", DS)
            If DS.Tables("Stock_L").Rows.Count > 0 Then
                STotal.Text = TInvoices11(15) + " : " + Format(Math.Round(CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("STotal").ToString)), CInt(Users_Digits)), Users_Format)
                SPaid.Text = TInvoices11(16) + " : " + Format(Math.Round(CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("SSolPay").ToString)), CInt(Users_Digits)), Users_Format)
                ' Balance is STotal minus SSolPay, rounded to Users_Digits; for example 1500.456 -
                ' 1000.2 = 500.256 becomes 500.26 with 2 digits. Val turns an empty sum into 0.
                SBalance.Text = TInvoices11(17) + " : " + Format(Math.Round(CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("STotal").ToString) - CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("SSolPay").ToString))), CInt(Users_Digits)), Users_Format)
            Else
                STotal.Text = TInvoices11(15) + " : " + "0"
                SPaid.Text = TInvoices11(16) + " : " + "0"
                SBalance.Text = TInvoices11(17) + " : " + "0"
            End If
            ' Empties the form-wide DS so this result leaves no rows behind for later queries.
            DS.Clear()
        Else
            TQty.Text = TInvoices11(14) + " : " + "0"
            STotal.Text = TInvoices11(15) + " : " + "0"
            SPaid.Text = TInvoices11(16) + " : " + "0"
            SBalance.Text = TInvoices11(17) + " : " + "0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell and resets the same styles each time; a value laid out
        ' like "200, 220, 240" yields red 200, green 220, blue 240 for the rows that don't
        ' alternate.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Windows.Forms.Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Read_Con_Rec is called with the shared tNoInv and tCodeInv; the form then copies its
        ' values from Con_Rec, gStr, tColor and tCodeInv.
        Read_Con_Rec(0, tNoInv, tCodeInv, Con_Rec)
        MeText = gStr
        ' Is_SP stays False while the dates, layout and salesman list are loaded, so change events
        ' don't trigger queries before NoInv, CodeInv and STable are set; one explicit refresh
        ' follows.
        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "Stock_L", 1)
        NoInv = Con_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Auto_Size()
        Read_PartName(SalesMan, "Stock_L", "SalesMan")
        Text = MeText + " ..."
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Drops the loaded rows when the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Opens the filter dialog for this group's record number; on PassGo the returned SFilter
        ' replaces TSFilter instead of adding to it.
        If CodeInv = 1 Then
            T_NumRec = 139
            FrmFilterE.ShowDialog(Me)
        Else
            If CodeInv = 0 Then
                T_NumRec = 141
                FrmFilterE.ShowDialog(Me)
            End If
        End If

        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next

        '***************************    Check for Syncro   if send Return False
        If Check_Sync(True) = True Then Exit Sub
        ' The confirmation is asked only when Users_Check(1) is on; otherwise 6, the value MsgBox
        ' returns for Yes, is assumed.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbCritical Or vbYesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()

            ' Deletes each selected row in turn; a row failing one of the checks is skipped with a
            ' message and the loop goes on.
            For Each R As DataGridViewRow In DG.SelectedRows
                '***************************    Check for quarte
                If Check_For_Quarter(CDate(DG.Item(3, R.Index).Value)) = True Then
                    ' Check_For_Quarter is given the date in grid column 3; column indices 0, 3
                    ' and 20 depend on the layout loaded by Get_Fields.
                    MsgBox(LMessage(235), vbExclamation, STitle)
                    Continue For
                End If

                '*************************** Check for Customer/Vendor Part Name
                If Check_For_PartName(CStr(DG.Item(20, R.Index).Value), True) = False Then
                    ' Column 20 is passed to Check_For_PartName, and the row is skipped when it
                    ' returns False.
                    MsgBox(LMessage(229), vbExclamation, STitle)
                    Continue For
                End If

                ' The row's UUID is copied into the shared T_UUID and Last_UUID_History before the
                ' history and delete calls.
                T_UUID = CStr(DG.Item(0, R.Index).Value)
                Last_UUID_History = CStr(DG.Item(0, R.Index).Value)

                ' Rereads the full record; a row already gone from the table is skipped.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" + T_UUID + "'", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count = 0 Then Continue For
                ' NumInv and NoInvE go into tTPay and tNoInv, which are passed to History_Check
                ' and every DataDelete below.
                tTPay = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                tNoInv = DS.Tables("Stock_L").Rows(0).Item("NoInvE").ToString

                ' A Stock_I row with Num -9 links this record to a second key kept in SDesc;
                ' TTUUID is empty when there is none.
                Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" + T_UUID + "'", "Stock_I", DS)
                If DS.Tables("Stock_I").Rows.Count > 0 Then
                    TTUUID = DS.Tables("Stock_I").Rows(0).Item("SDesc").ToString
                Else
                    TTUUID = ""
                End If

                ' The history entry is written before the deletes, while the record still exists,
                ' using its Name, SolNet and Money.
                History_Check(114, tTPay, tNoInv, DS.Tables("Stock_L").Rows(0).Item("Name").ToString + " - " + DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString + " " + DS.Tables("Stock_L").Rows(0).Item("Money").ToString)

                ' Without a linked key only the account balance is reversed; with one, the items
                ' and accounts under TTUUID are reversed.
                If TTUUID = "" Then
                    RemoveAccountsBalance(T_UUID, 0, True)
                Else
                    RemoveItemsAndAccountsBalance(TTUUID, 0, 0, True)
                End If

                RemoveContractLink("", T_UUID)

                ' Deletes the record's rows from ACC_D, Stock_F (by the linked key), Stock_H,
                ' Stock_L, Stock_D and Stock_I, in that order.
                DataDelete("ACC_D", " Where [UUID] = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" + TTUUID + "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" + T_UUID + "'", tTPay, tNoInv, 0, False)

                DataDelete("Stock_L", " Where [UUID] = '" + T_UUID + "'", tTPay, tNoInv, 0, False)

                '***************************    Delete to Stock_D
                DataDelete("Stock_D", " Where NumInv = '" + T_UUID + "'", tTPay, tNoInv, 0, False)

                '***************************    Delete to Stock_I
                DataDelete("Stock_I", " Where I_UUID = '" + T_UUID + "'", tTPay, tNoInv, 0, False)

                ' The grid row is removed directly rather than reloading, and the totals below are
                ' recomputed from the database.
                Application.DoEvents()
                DG.Rows.RemoveAt(R.Index)

                Close_History()
                ' Clears DS so that Rows(0) on the next pass belongs to the next record.
                DS.Clear()

            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()

            ' Same summary as in Flex_Ref, using the SWhere and TSFilter of the last refresh.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices11(14) + " : " + CStr(DG.Rows.Count)

                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" + SWhere + TSFilter, "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    STotal.Text = TInvoices11(15) + " : " + Format(Math.Round(CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("STotal").ToString)), CInt(Users_Digits)), Users_Format)
                    SPaid.Text = TInvoices11(16) + " : " + Format(Math.Round(CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("SSolPay").ToString)), CInt(Users_Digits)), Users_Format)
                    SBalance.Text = TInvoices11(17) + " : " + Format(Math.Round(CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("STotal").ToString) - CDbl(Val(DS.Tables("Stock_L").Rows(0).Item("SSolPay").ToString))), CInt(Users_Digits)), Users_Format)
                Else
                    STotal.Text = TInvoices11(15) + " : " + "0"
                    SPaid.Text = TInvoices11(16) + " : " + "0"
                    SBalance.Text = TInvoices11(17) + " : " + "0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices11(14) + " : " + "0"
                STotal.Text = TInvoices11(15) + " : " + "0"
                SPaid.Text = TInvoices11(16) + " : " + "0"
                SBalance.Text = TInvoices11(17) + " : " + "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also runs on double click, and opens the current row in FrmVELLANO80.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim F = New FrmVELLANO80

        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv

        Is_Save(33) = False
        ' The edit form opens as editable only when P04 is enabled, that is when the user holds
        ' permission 82.
        New_Edit(33) = P04.Enabled

        T_UUID = CStr(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With Show the call returns at once, so the Is_Save(33) check below runs before the user
        ' can save.
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(33) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F = New FrmVELLANO80
        Is_Save(33) = False
        New_Edit(33) = True
        ' An empty T_UUID together with New_Edit(33) True opens the edit form for a new record.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(33) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values for the printer; the footer repeats the four status
        ' panels.
        Header = "* " + MeText + " *"
        Footer = TQty.Text + "    " + STotal.Text + "    " + SPaid.Text + "    " + SBalance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Get_Dates mode 0 resets the date range before the refresh.
        Get_Dates(FDate.Value, TDate.Value, "Stock_L", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' The fixed-columns dialog can change the layout, so on PassGo the fields are reloaded
        ' before the refresh.
        If CodeInv = 1 Then
            T_NumRec = 139
            FrmFixedE.ShowDialog(Me)
        Else
            If CodeInv = 0 Then
                T_NumRec = 141
                FrmFixedE.ShowDialog(Me)
            End If
        End If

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
        ' The report gets the date range via F_Date and T_Date and the full rows under the current
        ' filter in a table named Stock_L_M.
        F_Date = FDate.Value
        T_Date = TDate.Value

        Read_To_DataSet("SELECT * FROM Stock_L" + SWhere + TSFilter + " Order By [Date], [NumB]", "Stock_L_M", DS)
        If CodeInv = 1 Then
            ClassReportE.Print_Crystal(DS, 302, True)
            DS.Clear()
        Else
            If CodeInv = 0 Then
                ClassReportE.Print_Crystal(DS, 306, True)
                DS.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renumbers the user's records in this group from 1 upward and writes the new code into ACC_D,
    ''' ACC_E, Stock_F and Stock_L.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click

        On Error Resume Next
        '***************************    Check for Syncro   if send Return False
        If Check_Sync(True) = True Then Exit Sub

        ' Filled via Read_NumB_ACC_D and written into new ACC_D rows.
        Dim NumB   As Integer

        If MsgBox(LMessage(19), vbYesNo Or vbQuestion, STitle) = vbYes Then

            ' A single history entry covers the whole renumbering.
            History_Check(115, "", "", "")

            Dim Num    As Integer = 1
            Dim NCode  As String
            Dim RecNoInv As String
            Dim NumInv As String

            Me.Cursor = Cursors.WaitCursor
            Open_Net()

            ' This query ignores the on-screen filters: it takes every record of the current user
            ' in the group, by NCustomer when Con_Rec.NumInv is empty and by NoInv or NoInvE
            ' otherwise, ordered by date and number.
            If Con_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_L] Where [NCustomer] = " + CStr(CodeInv) + " And [SalesMan] = '" + Sql_Text(Users_PartName) + "' Order by [Date], [Number]", "Stock_L", DS)
            Else
                Read_To_DataSet("Select * From [Stock_L] Where ([NoInv] = '" + Sql_Text(NoInv) + "' Or [NoInvE] = '" + Sql_Text(NoInv) + "') And [SalesMan] = '" + Sql_Text(Users_PartName) + "' Order by [Date], [Number]", "Stock_L", DS)
            End If

            For I As Integer = 0 To DS.Tables("Stock_L").Rows.Count - 1

                T_UUID = DS.Tables("Stock_L").Rows(I).Item("UUID").ToString
                RecNoInv = DS.Tables("Stock_L").Rows(I).Item("NoInv").ToString
                NumInv = DS.Tables("Stock_L").Rows(I).Item("NumInv").ToString

                ' T_NumRec carries the row's Number into ACC_D's NumInv.
                T_NumRec = CInt(DS.Tables("Stock_L").Rows(I).Item("Number").ToString)
                ' The code is the year (if set), part code, Con_Rec.NumInv and Num, padded by the
                ' SInvQty format; for example part code A, NumInv S, SInvQty "000", year 0 and Num
                ' 7 give AS007.
                If Users_Year <> 0 And Con_Rec.SInvQty <> "" Then

                    NCode = CStr(Users_Year) + Users_PartCode + Con_Rec.NumInv + Num.ToString(Con_Rec.SInvQty)

                ElseIf Users_Year = 0 And Con_Rec.SInvQty <> "" Then

                    NCode = Users_PartCode + Con_Rec.NumInv + Num.ToString(Con_Rec.SInvQty)

                ElseIf Users_Year <> 0 And Con_Rec.SInvQty = "" Then

                    NCode = CStr(Users_Year) + Users_PartCode + Con_Rec.NumInv + CStr(Num)
                Else

                    NCode = Users_PartCode + Con_Rec.NumInv + CStr(Num)
                End If

                Last_UUID_History = T_UUID

                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" + T_UUID + "'", "ACC_D", DS)

                ' Without an ACC_D row, one is created and filled from the Stock_L row; otherwise
                ' the existing row gets the new code, the number and the note.
                If DS.Tables("ACC_D").Rows.Count = 0 Then

                    Read_NumB_ACC_D(8, "", "", "", NumB, 0, "")
                    tNumInv = CInt(Add_Empty_Rec(25, "ACC_D", 8, NCode, RecNoInv, T_UUID))

                    ' SolM is inserted unquoted as a number, and the date uses the S_Date format.
                    DataUpDate("ACC_D", "[NumInv] = " + CStr(T_NumRec) + ", [NumB] = " + CStr(NumB) + ", [Date] = '" + Format(CDate(DS.Tables("Stock_L").Rows(I).Item("Date").ToString), S_Date) + "', [NoInv] = '" + Sql_Text(DS.Tables("Stock_L").Rows(I).Item("NoInv").ToString) + "', [NoInvE] = '" + Sql_Text(DS.Tables("Stock_L").Rows(I).Item("NoInvE").ToString) + "', [Money] = '" + Sql_Text(DS.Tables("Stock_L").Rows(I).Item("Money").ToString) + "', [SolM] = " + DS.Tables("Stock_L").Rows(I).Item("SolM").ToString + ", [Note] = '" + Sql_Text(DS.Tables("Stock_L").Rows(I).Item("Note").ToString) + "', [NameD] = '" + Sql_Text(DS.Tables("Stock_L").Rows(I).Item("SalesMan").ToString) + "', [SP] = " + Change_To_String(CBool(DS.Tables("Stock_L").Rows(I).Item("SP").ToString)), " Where [UUID] = '" + Sql_Text(T_UUID) + "'", NCode, RecNoInv, 0, False)
                Else
                    tNumInv = CInt(DS.Tables("ACC_D").Rows(0).Item("Number").ToString)
                    DataUpDate("ACC_D", "NumRec = '" + Sql_Text(NCode) + "', NumInv = " + CStr(T_NumRec) + ", [Note] = '" + Sql_Text(DS.Tables("Stock_L").Rows(I).Item("Note").ToString) + "'", " Where [UUID] = '" + Sql_Text(T_UUID) + "'", NumInv, RecNoInv, 0, False)
                End If

                ' ACC_E entries of type 2 that point at this record get the new code as well.
                DataUpDate("ACC_E", "[SNumDoc] = '" + Sql_Text(NCode) + "'", " Where [Type] = 2 And [NumDoc] = '" + Sql_Text(T_UUID) + "'", NumInv, RecNoInv, 0, False)

                ' Stock_F and Stock_L store Num, the new code and the ACC_D number in tNumInv,
                ' which ties them to the ACC_D row.
                DataUpDate("Stock_F", "[NumB] = " + CStr(Num) + ", [NumInv] = '" + Sql_Text(NCode) + "', [NumRec] = " + CStr(tNumInv), " Where [UUID] = '" + Sql_Text(T_UUID) + "'", NumInv, RecNoInv, 0, False)
                DataUpDate("Stock_L", "[NumB] = " + CStr(Num) + ", [NumInv] = '" + Sql_Text(NCode) + "', [NumRec] = " + CStr(tNumInv), " Where [UUID] = '" + Sql_Text(T_UUID) + "'", NumInv, RecNoInv, 0, False)

                ' Only ACC_D is cleared, so the Stock_L rows being looped over stay in DS.
                DS.Tables("ACC_D").Clear()

                Application.DoEvents()

                Num += 1
            Next

            DS.Clear()
            ' The refresh shows the new numbers once the loop ends.
            Flex_Ref()

            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged
        ' Guarded by Is_SP so that filling the list during Me_Load doesn't query.
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, SalesMan.KeyDown, SalesMan.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, CCode.KeyDown
        ' Enter in any filter box reapplies the filters.
        If e.KeyCode = Windows.Forms.Keys.Return Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged

        ' Any check box change reapplies the filters once loading has finished.
        If Is_SP = True Then Flex_Ref()

    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            If DG.RowCount > 0 Then
                ' SuppressKeyPress keeps the grid from moving to the next row before the current
                ' one is opened, the same way P04 opens it.
                e.SuppressKeyPress = True

                Dim F = New FrmVELLANO80
                tNoInv = NoInv
                tCodeInv = CodeInv
                Is_Save(33) = False
                New_Edit(33) = P04.Enabled
                T_UUID = CStr(DG.Item(0, DG.CurrentRow.Index).Value)
                If Users_Check(10) = True Then
                    F.Show(Me)
                Else
                    F.ShowDialog(Me)
                End If

                If Is_Save(33) = True Then
                    Flex_Ref()
                End If
            End If
        End If
    End Sub
End Class
