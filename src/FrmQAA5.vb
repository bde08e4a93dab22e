''' <summary>
''' Lists ACC_K records of one document type within a date range, filtered by text boxes, drop-downs
''' and check boxes, and lets the user open, add, delete, renumber, print, export and post selected
''' records into a voucher. Me_Load reads the type's settings into Doc_Rec, sets captions and the
''' column layout, then sets Is_SP so that Flex_Ref may run. Filter changes and most commands end in
''' Flex_Ref, which rebuilds SWhere through Reading_Record, refills DT and recomputes the quantity,
''' total, paid and balance labels. SWhere and TSFilter persist between calls, so the grid, the
''' totals recomputed after a delete and the report all use the last built filter. Globals such as
''' T_UUID, tNoInv, tCodeInv, Is_Save(14) and New_Edit(14) carry context to and from the editor
''' forms, and the one DataSet DS is reused by each query and emptied after use.
''' </summary>
Public Class FrmQAA5
    ''' <summary>
    ''' Document-type value taken from Doc_Rec.Shortcut1 at load; Reading_Record restricts every
    ''' listing to rows whose [NoInv] equals it, and P04, P05 and DG_KeyDown hand it on through
    ''' tNoInv.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Row colour string read in DG_CellFormatting as three 3-digit parts at offsets 0, 5 and 10,
    ''' so it must hold at least 13 characters in a layout such as "255, 240, 200".
    ''' </summary>
    Private SColor As String
    ''' <summary>
    ''' Base caption from gStr, reused for the window title and the print header.
    ''' </summary>
    Private MeText As String
    ''' <summary>
    ''' Shared by every query in the form; each user empties it after reading so stale ACC_K, ACC_D
    ''' or ACC_A rows are not picked up by the next reader.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Document-type code passed on as tCodeInv; in P11 it selects records by [NCustomer], and in
    ''' P12 a value of 0 picks the branch that builds one combined voucher.
    ''' </summary>
    Private CodeInv As Integer
    ''' <summary>
    ''' Data source of the grid; Flex_Ref refills it and FormClosing empties it.
    ''' </summary>
    Private DT As New DataTable
    Private Doc_Rec As Doc_Recs
    ''' <summary>
    ''' Guard that stays False while Me_Load fills the filter controls, so their change events and
    ''' Flex_Ref do nothing until loading ends.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists are parallel: item i of each describes grid column i, and Get_Fields seeds
    ''' item 0 as the hidden UUID column before the stored layout is appended.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is the extra condition from the filter dialog, SWhere the last WHERE clause built
    ''' by Reading_Record, and STable the column list that Flex_Ref selects after [UUID].
    ''' </summary>
    Private TSFilter, SWhere, STable As String
    ''' <summary>
    ''' Doubles each single quote so user text can sit inside a quoted SQL literal, e.g. it's
    ''' becomes it''s.
    ''' </summary>
    Private Function SQL_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    Private Sub C_Labels()
        ' Captions come from the TVoucher04, DocumentStatus1 and LCommand text tables; CheckBox7
        ' to CheckBox12 take the six status names in index order 0 to 5, matching the [NumCode3]
        ' values tested in Reading_Record.
        SetDoubleBuffered(DG)
        Label3.Text = TVoucher04(1) & " : "
        Label4.Text = TVoucher04(2) & " : "
        Label9.Text = TVoucher04(3) & " : "
        Label10.Text = TVoucher04(4) & " : "
        Label8.Text = TVoucher04(5) & " : "
        Label1.Text = TVoucher04(6) & " : "
        Label2.Text = TVoucher04(7) & " : "
        Label6.Text = TVoucher04(8) & " : "
        Label11.Text = TVoucher04(9) & " : "
        Label12.Text = TVoucher04(10) & " : "
        CheckBox1.Text = TVoucher04(11)
        CheckBox2.Text = TVoucher04(12)
        CheckBox3.Text = TVoucher04(13)
        CheckBox4.Text = TVoucher04(14)
        CheckBox5.Text = TVoucher04(15)
        CheckBox6.Text = TVoucher04(16)
        Label7.Text = TVoucher04(17)
        CheckBox7.Text = DocumentStatus1(0)
        CheckBox8.Text = DocumentStatus1(1)
        CheckBox9.Text = DocumentStatus1(2)
        CheckBox10.Text = DocumentStatus1(3)
        CheckBox11.Text = DocumentStatus1(4)
        CheckBox12.Text = DocumentStatus1(5)
        TQty.ToolTipText = TVoucher04(18)
        STotal.ToolTipText = TVoucher04(19)
        SPaid.ToolTipText = TVoucher04(20)
        SBalance.ToolTipText = TVoucher04(21)
        ' Some buttons take a different entry for tooltip than for text (P02, P08 to P11); the
        ' rest reuse the same entry.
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
        P11.ToolTipText = LCommand(79)
        P12.Text = LCommand(80)
        P12.ToolTipText = LCommand(80)
    End Sub
    ''' <summary>
    ''' Builds into S1 the WHERE clause shared by the grid query, the totals query and the report,
    ''' adding one condition per active filter.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 needs dates wrapped in # marks; other types take them as quoted strings,
        ' both formatted with R_Date.
        If DatabaseType = 1 Then
            S1 = " Where [TDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [TDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each box adds a Like '%text%' test, so an empty box matches any value; under SQL rules a
        ' NULL in that column still fails the test. NumDoc text is matched against both [NumDoc]
        ' and [SPayE].
        S1 = S1 & " And [Code1] Like '%" & SQL_Text(Code1.Text) & "%' And [Name1] Like '%" & SQL_Text(Name1.Text) &
                  "%' And [Code2] Like '%" & SQL_Text(Code2.Text) & "%' And [Name2] Like '%" & SQL_Text(Name2.Text) &
                  "%' And [Code3] Like '%" & SQL_Text(Code3.Text) & "%' And [Name3] Like '%" & SQL_Text(Name3.Text) &
                  "%' And [CCode] Like '%" & SQL_Text(CCode.Text) & "%' And [Customer] Like '%" & SQL_Text(Customer.Text) &
                  "%' And [Note] Like '%" & SQL_Text(Note.Text) & "%' And [Type] Like '%" & SQL_Text(SType.Text) &
                  "%' And ([NumDoc] Like '%" & SQL_Text(NumDoc.Text) & "%' Or [SPayE] Like '%" & SQL_Text(NumDoc.Text) & "%')" &
                  " And [NoInv] = '" & SQL_Text(NoInv) & "'" & SSP(4)

        ' The drop-down narrows to one exact [SPay]; an empty selection adds nothing.
        If SPay.Text <> "" Then S1 = S1 & " And [SPay] = '" & SQL_Text(SPay.Text) & "'"
        ' Without right 50, a user with no Filter_Parts(3) entry sees only rows of their own part
        ' name or with an empty [SPay]; otherwise that stored clause is appended. With right 50 no
        ' part restriction is added.
        If Filter_Parts(3) = "" And Users_CheckL(50) = False Then
            S1 = S1 & " And (SPay = '" & SQL_Text(Users_PartName) & "' Or SPay = '')"
        ElseIf Users_CheckL(50) = False Then
            S1 = S1 & Filter_Parts(3)
        End If
        ' Rights 47 and 48 each hide one [Send] state; with both off both tests apply and no row
        ' can match. The Access form uses bare booleans, the other form quoted text.
        If Users_CheckL(47) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(47) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(48) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(48) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        ' CheckBox1 and CheckBox2, like CheckBox3 and CheckBox4, add opposite tests on one column,
        ' so ticking both of a pair returns no rows.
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
        ' Rows whose status is neither 0 nor 3 and whose [TDate] is today or earlier; the date is
        ' quoted in the same two ways as the range above.
        If CheckBox6.Checked And DatabaseType <> 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= '" & Format(Now.Date, R_Date) & "'"
        If CheckBox6.Checked And DatabaseType = 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= #" & Format(Now.Date, R_Date) & "#"
        ' Status boxes are ANDed, not ORed: ticking two different [NumCode3] values yields an
        ' empty list.
        If CheckBox7.Checked Then S1 = S1 & " And [NumCode3] = 0"
        If CheckBox8.Checked Then S1 = S1 & " And [NumCode3] = 1"
        If CheckBox9.Checked Then S1 = S1 & " And [NumCode3] = 2"
        If CheckBox10.Checked Then S1 = S1 & " And [NumCode3] = 3"
        If CheckBox11.Checked Then S1 = S1 & " And [NumCode3] = 4"
        ' Keeps only rows with a non-empty [EmDate].
        If CheckBox12.Checked Then S1 = S1 & " And [EmDate] <> ''"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column layout lists for layout number 21; the UUID entry must be added first so
    ''' that it stays at index 0, the column Flex_Ref hides and other methods read with DG(0, row).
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 21)
    End Sub
    ''' <summary>
    ''' Sets captions and column lists before the form is placed 20 pixels from the main form's
    ''' corner, 40 pixels narrower than its toolbar and 40 lower than its height.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(4)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' The SP filter box is only offered to users with right 46.
        CheckBox5.Visible = Users_CheckL(46)
    End Sub
    ''' <summary>
    ''' Splits the status strip width evenly over the four summary labels, e.g. 1000 pixels gives
    ''' each 250.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Enables commands by user rights, with row-bound commands forced off when the grid is empty;
    ''' P05 (new) does not need rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(44)
            P04.Enabled = Users_CheckL(42)
            P06.Enabled = Users_CheckL(45)
            P09.Enabled = Users_CheckL(45)
            P10.Enabled = Users_CheckL(45)
            P11.Enabled = Users_CheckL(0)
            P12.Enabled = Users_CheckL(42)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' Set after the branch, so P08 follows right 0 even when the grid is empty, overriding the
        ' False above.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid content to the clipboard is allowed exactly when printing (P06) is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid and summary labels from the current filter controls; does nothing while
    ''' Is_SP is False.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is detached from DT before the refill so it does not show the old binding while
        ' DT is reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' [UUID] comes first so the hidden key lands in column 0; ordering by [TDate] then [NumB]
        ' fixes the row order used by delete, print and export.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]", DT)
        ' Stores a key-only query with the same filter and order in GSearch(15), turned into the
        ' server form for non-Access databases.
        GSearch(15) = "SELECT [UUID] FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]"
        If DatabaseType <> 1 Then GSearch(15) = Replace_Sql(GSearch(15))
        DG.DataSource = DT
        S_Enabled()
        ' Column captions and widths are applied after binding, since binding regenerates the
        ' columns.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher04(18) & " : " & DG.Rows.Count
            ' Totals come from a separate aggregate query over the same filter rather than from
            ' the grid rows. Balance is total minus paid, e.g. 1500 and 600 give 900, each rounded
            ' to Users_Digits and shown in Users_Format.
            Read_To_DataSet("Select Sum([Amount]) AS STotal, Sum([SolPay]) AS SSolPay From [ACC_K]" & SWhere & TSFilter, "ACC_K", DS)
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                STotal.Text = TVoucher04(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TVoucher04(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TVoucher04(21) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("STotal").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TVoucher04(19) & " : 0"
                SPaid.Text = TVoucher04(20) & " : 0"
                SBalance.Text = TVoucher04(21) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TVoucher04(18) & " : 0"
            STotal.Text = TVoucher04(19) & " : 0"
            SPaid.Text = TVoucher04(20) & " : 0"
            SBalance.Text = TVoucher04(21) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell paint: even rows get the colour parsed from SColor and alternate rows
        ' white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' tNoInv and tCodeInv must be set by the caller before the form opens; they choose which
        ' document settings Read_Doc_Rec loads into Doc_Rec.
        Read_Doc_Rec(0, tNoInv, tCodeInv, Doc_Rec)
        MeText = gStr
        Is_SP = False
        ' Mode 1 fills the starting date range; P07 uses mode 0 to reset it.
        Get_Dates_K(FDate.Value, TDate.Value, 1)
        NoInv = Doc_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(SPay, "ACC_K", "SPay")
        TSFilter = ""
        ' Auto_Size runs after SPay is filled and before SType is filled; both fills happen while
        ' Is_SP is False, so their change events skip the reload.
        Auto_Size()
        Read_Text(SType, "ACC_K", "Type")
        Me.Text = MeText & " ..."
        ' Only now may change events and the call below query the database.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        ' 21 is the same layout number Get_Fields reads; PassGo and SFilter come back from the
        ' dialog, and the new filter is kept in TSFilter for later reloads.
        T_NumRec = 21
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected records after checks; with On Error Resume Next a failing statement is
    ''' skipped and the loop goes on.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' A True result from Check_Sync stops the whole delete before anything is asked or
        ' touched.
        If Check_Sync(True) = True Then Exit Sub
        ' Confirmation is asked only when setting 1 is on; otherwise the answer is taken as Yes.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo Or vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each R As DataGridViewRow In DG.SelectedRows
                ' Rows failing the period check on column 4 or the part check on column 27 are
                ' reported and skipped, leaving them in the grid.
                If Check_For_Quarter(DG(4, R.Index).Value) = True Then
                    MsgBox(LMessage(235), vbExclamation, STitle)
                    Continue For
                End If
                If Check_For_PartName(DG(27, R.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                    Continue For
                End If
                T_UUID = DG(0, R.Index).Value : Last_UUID_History = DG(0, R.Index).Value
                ' The full record is re-read by UUID because the grid holds only the configured
                ' columns; a missing record is skipped.
                Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & T_UUID & "'", "ACC_K", DS)
                If DS.Tables("ACC_K").Rows.Count = 0 Then
                    DS.Clear()
                    Continue For
                End If
                tTPay = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                tNoInv = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                History_Check(50, tTPay, tNoInv, DS.Tables("ACC_K").Rows(0).Item("Name1").ToString &
                              " - " & DS.Tables("ACC_K").Rows(0).Item("Amount").ToString & " " &
                              DS.Tables("ACC_K").Rows(0).Item("Money").ToString)
                ' A record whose [NumRec1] is set together with any of [NumRec2] to [NumRec5] is
                ' refused with a message and kept.
                If DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString <> "" And (DS.Tables("ACC_K").Rows(0).Item("NumRec2").ToString <> "" Or DS.Tables("ACC_K").Rows(0).Item("NumRec3").ToString <> "" Or DS.Tables("ACC_K").Rows(0).Item("NumRec4").ToString <> "" Or DS.Tables("ACC_K").Rows(0).Item("NumRec5").ToString <> "") Then
                    MsgBox(LMessage(137), vbExclamation, STitle)
                    DS.Clear()
                    Application.DoEvents()
                    Continue For
                End If
                ' Balances are reversed while the voucher rows still exist, before the deletes
                ' below remove them.
                RemoveVouchersAccountsBalance(T_UUID, 0, "")

                ' Removes the record and everything tied to it: ACC_D and ACC_K by [UUID], stock
                ' movement rows by [NumInv], and stock item rows by [I_UUID].
                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)    'ACC_D
                DataDelete("ACC_K", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)    'ACC_K
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Application.DoEvents()
                ' The row is removed from the grid directly instead of reloading, so the grid
                ' keeps its position.
                DG.Rows.RemoveAt(R.Index)
                Close_History()
                DS.Clear()
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The summary labels are recomputed with the last SWhere and TSFilter, the same way
            ' Flex_Ref does, since no full reload follows.
            If DG.RowCount > 0 Then
                TQty.Text = TVoucher04(18) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([Amount]) AS STotal, Sum([SolPay]) AS SSolPay From [ACC_K]" & SWhere & TSFilter, "ACC_K", DS)
                If DS.Tables("ACC_K").Rows.Count > 0 Then
                    STotal.Text = TVoucher04(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TVoucher04(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TVoucher04(21) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("STotal").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TVoucher04(19) & " : 0"
                    SPaid.Text = TVoucher04(20) & " : 0"
                    SBalance.Text = TVoucher04(21) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TVoucher04(18) & " : 0"
                STotal.Text = TVoucher04(19) & " : 0"
                SPaid.Text = TVoucher04(20) & " : 0"
                SBalance.Text = TVoucher04(21) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor for the current row, also on double click; P04.Enabled passes edit
    ''' permission through New_Edit(14).
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim MF As New FrmQNA5
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        New_Edit(14) = P04.Enabled
        Is_Save(14) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' With setting 10 the editor is modeless and Show returns at once, so Is_Save(14) is read
        ' before that form closes; only the modal path waits for the result.
        If Users_Check(10) = True Then
            MF.Show(Me)
        Else
            MF.ShowDialog(Me)
        End If
        If Is_Save(14) = True Then Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim MF As New FrmQNA5
        Is_Save(14) = False
        New_Edit(14) = True
        ' An empty T_UUID tells the editor to start a new record.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            MF.Show(Me)
        Else
            MF.ShowDialog(Me)
        End If
        If Is_Save(14) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are globals read by the printer class, so they must be set before the
        ' print call; the footer repeats the four summary labels.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates_K(FDate.Value, TDate.Value, 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Column layout editor for layout 21; the lists are rebuilt before the reload because Flex_Ref
    ''' reads STable and the lists.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 21
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Feeds report 12 with the full ACC_A, ACC_B and ACC_Y tables plus the ACC_K rows of the last
    ''' built filter; a filter box changed without a reload is not reflected.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        Read_To_DataSet("Select * FROM ACC_B", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]", "ACC_K", DS)
        ClassReportA.Print_Crystal(DS, 12, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers this type's records for the user's part in [FDate], [Number] order, giving
    ''' consecutive numbers from 1 and rewriting the linked ACC_D and ACC_E rows to match.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(19), vbYesNo Or vbQuestion, STitle) = vbYes Then
            History_Check(51, "", "", "")
            Dim CountB, i As Integer
            Dim NumRec, NumDoc, NameD As String
            CountB = 1
            Cursor = Cursors.WaitCursor
            Open_Net()
            ' Without a NumInv prefix the records are picked by [NCustomer] = CodeInv; otherwise
            ' by document type in either [NoInv] or [NoInvE]. Both are limited to the user's own
            ' [SPay].
            If Doc_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [ACC_K] Where [NCustomer] = " & CodeInv & " And [SPay] = '" & SQL_Text(Users_PartName) & "' Order by [FDate], [Number]", "ACC_K", DS)
            Else
                Read_To_DataSet("Select * From [ACC_K] Where ([NoInv] = '" & SQL_Text(NoInv) & "' Or [NoInvE] = '" & SQL_Text(NoInv) & "') And [SPay] = '" & SQL_Text(Users_PartName) & "' Order by [FDate], [Number]", "ACC_K", DS)
            End If
            For i = 0 To DS.Tables("ACC_K").Rows.Count - 1
                T_UUID = DS.Tables("ACC_K").Rows(i).Item("UUID").ToString
                NameD = DS.Tables("ACC_K").Rows(i).Item("NoInv").ToString
                NumDoc = DS.Tables("ACC_K").Rows(i).Item("NumDoc").ToString
                T_NumRec = DS.Tables("ACC_K").Rows(i).Item("Number").ToString
                ' New number is year (when non-zero), part code, the type's NumInv prefix and the
                ' counter, padded by the SInvQty format when set. E.g. year 5, part A, prefix Q
                ' and format 0000 give 5AQ0007 for the seventh record.
                If Users_Year <> 0 And Doc_Rec.SInvQty <> "" Then
                    NumRec = Users_Year & Users_PartCode & Doc_Rec.NumInv & CountB.ToString(Doc_Rec.SInvQty)
                ElseIf Users_Year = 0 And Doc_Rec.SInvQty <> "" Then
                    NumRec = Users_PartCode & Doc_Rec.NumInv & CountB.ToString(Doc_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Doc_Rec.SInvQty = "" Then
                    NumRec = Users_Year & Users_PartCode & Doc_Rec.NumInv & CInt(CountB)
                Else
                    NumRec = Users_PartCode & Doc_Rec.NumInv & CInt(CountB)
                End If
                Last_UUID_History = T_UUID
                ' Only records with [NumRec1] set get an ACC_D row: one is created and filled from
                ' the ACC_K record if absent, else its number and note are updated. [NumRec1] is
                ' then pointed at the record's own UUID, or blanked when unset.
                If DS.Tables("ACC_K").Rows(i).Item("NumRec1").ToString <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                    If DS.Tables("ACC_D").Rows.Count = 0 Then
                        Dim NumCountB As Integer
                        ' Fetches the next [NumB] sequence for code 6 before the empty row is
                        ' added with it.
                        Read_NumB_ACC_D(6, "", "", "", NumCountB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 6, NumRec, NameD, T_UUID)
                        DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumCountB &
                                   ", [Date] = '" & Format(CDate(DS.Tables("ACC_K").Rows(i).Item("FDate").ToString), S_Date) &
                                   "', [NoInv] = '" & SQL_Text(DS.Tables("ACC_K").Rows(i).Item("NoInv").ToString) &
                                   "', [NoInvE] = '" & SQL_Text(DS.Tables("ACC_K").Rows(i).Item("NoInvE").ToString) &
                                   "', [Money] = '" & SQL_Text(DS.Tables("ACC_K").Rows(i).Item("Money").ToString) &
                                   "', [SolM] = " & DS.Tables("ACC_K").Rows(i).Item("SolM").ToString &
                                   ", [Note] = '" & SQL_Text(DS.Tables("ACC_K").Rows(i).Item("Note").ToString) &
                                   "', [NameD] = '" & SQL_Text(DS.Tables("ACC_K").Rows(i).Item("SPay").ToString) &
                                   "', [SP] = " & Change_To_String(DS.Tables("ACC_K").Rows(i).Item("SP").ToString),
                                   " Where [UUID] = '" & T_UUID & "'", NumRec, NameD, 0, False)
                    Else
                        tNumInv = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                        DataUpDate("ACC_D", "NumRec = '" & NumRec & "', NumInv = " & T_NumRec &
                                   ", [Note] = '" & SQL_Text(DS.Tables("ACC_K").Rows(i).Item("Note").ToString) & "'",
                                   " Where [UUID] = '" & T_UUID & "'", NumDoc, NameD, 0, False)
                    End If
                    ' Only the ACC_D table is emptied, so the ACC_K rows being looped over stay in
                    ' DS.
                    DS.Tables("ACC_D").Clear()
                    TTUUID = T_UUID
                Else
                    TTUUID = ""
                End If
                ' ACC_E rows of type 1 that reference this record store its number in [SNumDoc]
                ' and must follow the new number.
                DataUpDate("ACC_E", "[SNumDoc] = '" & NumRec & "'", " Where [Type] = 1 And [NumDoc] = '" &
                           T_UUID & "'", NumDoc, NameD, 0, False)     'ACC_E
                DataUpDate("ACC_K", "[NumB] = " & CountB & ", [NumDoc] = '" & NumRec &
                           "', [NumRec1] = '" & TTUUID & "'", " Where [UUID] = '" & T_UUID & "'", NumDoc, NameD, 0, False)     'ACC_K
                Application.DoEvents()
                ' The counter advances even for records without an ACC_D row, so numbering follows
                ' the query order without gaps.
                CountB = CountB + 1
            Next
            DS.Clear()
            ' The grid is reloaded before the connection is closed.
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Posts the selected records into a new voucher. With CodeInv 0 they are combined into one
    ''' voucher; otherwise each record gets its own voucher against the account chosen in the
    ''' dialog.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim MF As New FrmQNA4
        ' The second option and its box are offered only when CodeInv is 0, the case that lets the
        ' user choose between two voucher kinds.
        If CodeInv = 0 Then
            MF.Option2.Visible = True
            MF.NoInv2.Visible = True
        Else
            MF.Option2.Visible = False
            MF.NoInv2.Visible = False
        End If
        Dim N_Code1, N_Code2, N_NumDoc As String
        Dim NumB, TNumInvD, CountBD As Integer
        If MF.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Check_Sync(True) = True Then Exit Sub
            Cursor = Cursors.WaitCursor
            Open_Net()
            Dim CountRec As Integer
            Dim SolM, Sum_Amount, Sum_Amount1, Sum_Amount_P As Double
            If CodeInv = 0 Then
                ' Option1 selects kind 0, otherwise kind 3; Read_Doc_Rec is then called with the
                ' kind plus 2.
                If MF.Option1.Checked = True Then
                    tCodeInv = 0
                    tNoInv = MF.NoInv1.Text
                Else
                    tCodeInv = 3
                    tNoInv = MF.NoInv2.Text
                End If
                Dim Me_Amount As Double
                ' This local record shadows the form-level Doc_Rec, so a later P11 on this screen
                ' still uses the screen's own record.
                Dim Doc_Rec As Doc_Recs
                Read_Doc_Rec(0, tNoInv, tCodeInv + 2, Doc_Rec)
                ' A chosen account in the dialog replaces the type's default second account.
                If MF.Name3.Text <> "" Then Doc_Rec.Code2 = MF.Code3.Text
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SQL_Text(Doc_Rec.Money) & "'", "ACC_Y", DS)
                ' Document rate comes from ACC_Y for the type's currency and falls back to 1 when
                ' the currency is not listed.
                If DS.Tables("ACC_Y").Rows.Count > 0 Then SolM = CDbl(DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString) Else SolM = 1
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SQL_Text(Doc_Rec.Code1) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then N_Code1 = DS.Tables("ACC_A").Rows(0).Item("Name").ToString Else N_Code1 = ""
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SQL_Text(Doc_Rec.Code2) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then N_Code2 = DS.Tables("ACC_A").Rows(0).Item("Name").ToString Else N_Code2 = ""
                DS.Clear()
                N_NumDoc = ""
                tNoInv = Doc_Rec.Shortcut1
                ' Reserves the next voucher number into N_NumDoc and sequence into NumB before the
                ' history entry and the empty records use them.
                Read_NumB_ACCS(tCodeInv, tNoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, N_NumDoc)
                History_Check(52, N_NumDoc, Doc_Rec.Shortcut1, N_Code1 & " - " & N_Code2)

                ' Voucher header in ACC_S and journal row in ACC_D are created empty under the
                ' same T_UUID and filled by the updates at the end.
                T_NumRec = Add_Empty_Rec(5, "ACC_S", tCodeInv, N_NumDoc, tNoInv, T_UUID)
                Read_NumB_ACC_D(7, "", "", "", CountBD, 0, "")
                TNumInvD = Add_Empty_Rec(25, "ACC_D", 7, N_NumDoc, tNoInv, T_UUID)
                NumP = 1
                CountRec = -1
                Sum_Amount = 0
                ' Removes row 0 once per existing row, emptying DG1 before it is reused as the
                ' work list.
                For cnt = 0 To DG1.RowCount - 1
                    DG1.Rows.RemoveAt(0)
                Next
                For Each R1 As DataGridViewRow In DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & DG(0, R1.Index).Value & "'", "ACC_K", DS)
                    ' Records with status 0 or 3 are skipped; CountRec only advances for included
                    ' ones, so after the loop it is their count minus one.
                    If DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString = 0 Or DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString = 3 Then
                        DS.Tables("ACC_K").Clear()
                        Continue For
                    End If
                    With DG1
                        .RowCount += 1
                        CountRec += 1
                        DG1(14, CountRec).Value = ""
                        DG1(0, CountRec).Tag = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                        DG1(0, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                        DG1(1, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                        DG1(2, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                        DG1(3, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                        DG1(4, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                        If Users_Check(33) = True Then
                            ' Amounts are converted from the record's rate to the document rate.
                            ' E.g. amount 100, record rate 4 and document rate 2 give 100 * 4 / 2
                            ' = 200 with setting 33 on, and 100 * 2 / 4 = 50 with it off.
                            DG1(5, CountRec).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / SolM), Users_Digits)
                        Else
                            DG1(5, CountRec).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (SolM / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)), Users_Digits)
                        End If
                        DG1(6, CountRec).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "yyyy/MM/dd")
                        DG1(7, CountRec).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "yyyy/MM/dd")
                        If Users_Check(33) = True Then
                            ' Column 8 is the unpaid part, amount minus [SolPay], converted the
                            ' same way; it is what is posted and summed.
                            DG1(8, CountRec).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / SolM), Users_Digits)
                        Else
                            DG1(8, CountRec).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * (SolM / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)), Users_Digits)
                        End If
                        DG1(9, CountRec).Value = DocumentStatus1(Val(DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString))
                        DG1(10, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("Note").ToString
                        DG1(11, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                        DG1(12, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("UUID").ToString
                        DG1(13, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                        DG1(15, CountRec).Value = DS.Tables("ACC_K").Rows(0).Item("Code1").ToString
                        ' Without a chosen second account each movement goes to the record's own
                        ' [Code1] and [Name1]; otherwise to the chosen account.
                        If Doc_Rec.Code2 = "" Then
                            Save_Documents_To_Movements(DG1(0, CountRec).Tag, DG1(1, CountRec).Value, Val(DG1(8, CountRec).Value), DG1(14, CountRec).Value, DG1(12, CountRec).Value, N_NumDoc, tNoInv, tCodeInv, MF.TDate.Value, SolM, Doc_Rec.Check(0), T_UUID, DG1(15, CountRec).Value, DG1(2, CountRec).Value)
                        Else
                            Save_Documents_To_Movements(DG1(0, CountRec).Tag, DG1(1, CountRec).Value, Val(DG1(8, CountRec).Value), DG1(14, CountRec).Value, DG1(12, CountRec).Value, N_NumDoc, tNoInv, tCodeInv, MF.TDate.Value, SolM, Doc_Rec.Check(0), T_UUID, Doc_Rec.Code2, N_Code2)
                        End If
                        Sum_Amount += Val(DG1(8, CountRec).Value)
                        DS.Tables("ACC_K").Clear()
                    End With
                Next
                Sum_Amount1 = 0
                Sum_Amount_P = 0
                Me_Amount = 0
                NumP = 1
                Sum_Amount = Math.Round(Sum_Amount, Users_Digits)
                ' Ins_To_Doc_Flex builds the voucher lines in DG2 from the rounded total and the
                ' two accounts.
                Ins_To_Doc_Flex(DG1, DG2, Doc_Rec, tCodeInv, Sum_Amount, Doc_Rec.Code1, N_Code1, Doc_Rec.Code2, N_Code2, Doc_Rec.Money, SolM, MF.TDate.Value)
                Dim NumDoc1 As String = ""
                For Rex As Integer = 0 To DG2.RowCount - 1
                    ' A line with an account but no date gets the voucher date; NumDoc1 carries
                    ' the last value that is not "Document" down to later lines.
                    If DG2(9, Rex).Value = "" And DG2(2, Rex).Value <> "" Then DG2(9, Rex).Value = Format(MF.TDate.Value, "yyyy/MM/dd")
                    If DG2(13, Rex).Value <> "Document" Then NumDoc1 = DG2(13, Rex).Value
                    Save_Accounts_To_Vouchers(Val(DG2(0, Rex).Value), Val(DG2(1, Rex).Value), DG2(2, Rex).Value, DG2(3, Rex).Value, DG2(4, Rex).Value, DG2(5, Rex).Value, DG2(6, Rex).Value, DG2(7, Rex).Value, Val(DG2(8, Rex).Value), "Document", NumDoc1, 44, DG2(10, Rex).Value, DG2(11, Rex).Value, Val(DG2(12, Rex).Value), DG2(9, Rex).Value, T_UUID, N_NumDoc, tNoInv, Doc_Rec.Money, SolM, Doc_Rec.Check(0), "", 0, DG2(14, Rex).Value, 7)
                    ' Each line's rate is the document rate when the line has no currency, no
                    ' account or the document's currency, and otherwise the rate in its column 8.
                    If DG2(7, Rex).Value = "" Or DG2(2, Rex).Value = "" Or DG2(7, Rex).Value = Doc_Rec.Money Then
                        Me_Amount = SolM
                    Else
                        Me_Amount = Val(DG2(8, Rex).Value)
                    End If
                    ' Debits and credits are brought to a common base per line and back to the
                    ' document rate after the loop. E.g. debit 50, line rate 4, document rate 2
                    ' with setting 33: 50 * 4 = 200, then 200 / 2 = 100.
                    If Users_Check(33) = True Then
                        Sum_Amount1 += Val(DG2(0, Rex).Value) * Me_Amount
                        Sum_Amount_P += Val(DG2(1, Rex).Value) * Me_Amount
                    Else
                        Sum_Amount1 += Val(DG2(0, Rex).Value) / Me_Amount
                        Sum_Amount_P += Val(DG2(1, Rex).Value) / Me_Amount
                    End If
                Next
                If Users_Check(33) = True Then
                    Sum_Amount1 = Math.Round(Sum_Amount1 / SolM, Users_Digits)
                    Sum_Amount_P = Math.Round(Sum_Amount_P / SolM, Users_Digits)
                Else
                    Sum_Amount1 = Math.Round(Sum_Amount1 * SolM, Users_Digits)
                    Sum_Amount_P = Math.Round(Sum_Amount_P * SolM, Users_Digits)
                End If
                ' Fills the ACC_D journal row with the converted debit and credit totals and the
                ' ACC_S header with the summed unpaid amount and the number of included documents,
                ' CountRec + 1.
                DataUpDate("ACC_D", "[NumRec] = '" & N_NumDoc & "', [Date] = '" & Format(MF.TDate.Value, S_Date) &
                           "', [NumB] = " & CountBD & ", [Code] = 7, [NoInv] = '" & SQL_Text(tNoInv) & "', [SSendE] = '', [NoInvE] = '" &
                           SQL_Text(Doc_Rec.Shortcut2) & "', [NumInv] = " & T_NumRec & ", [Maden] = " & Sum_Amount1 & ", [Daen] = " & Sum_Amount_P &
                           ", [Money] = '" & SQL_Text(Doc_Rec.Money) & "', [SolM] = " & SolM & ", [NameD] = '" & SQL_Text(Users_PartName) & "', [Send] = " &
                           Change_To_String(Doc_Rec.Check(0)) & ", [UserName] = '" & SQL_Text(Users_UserName) & "', [LastDate] = '" &
                           Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", N_NumDoc, tNoInv, 0, False)  'ACC_D
                DataUpDate("ACC_S", "[NumInv] = '" & N_NumDoc & "', [Date] = '" & Format(MF.TDate.Value, S_Date) &
                           "', [NumB] = " & NumB & ", [NumRec] = " & TNumInvD & ", [CodeInv] = " & tCodeInv &
                           ", [SSendE] = '', [NoInv] = '" & SQL_Text(tNoInv) & "', [NoInvE] = '" & SQL_Text(Doc_Rec.Shortcut2) & "', [Total] = " &
                           Sum_Amount & ", [NDoc] = " & CountRec + 1 & ", [Money] = '" & SQL_Text(Doc_Rec.Money) & "', [SolM] = " &
                           SolM & ", [Code1] = '" & SQL_Text(Doc_Rec.Code1) & "', [Name1] = '" & SQL_Text(Users_PartName) & "', [Code2] = '" &
                           SQL_Text(Doc_Rec.Code2) & "', [Note] = '" & SQL_Text(Note.Text.Trim) & "', [Send] = " & Change_To_String(Doc_Rec.Check(0)) &
                           ", [UserName] = '" & SQL_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                           " Where [UUID] = '" & T_UUID & "'", N_NumDoc, tNoInv, 0, False)     'ACC_S
            Else
                DS.Clear()
                N_NumDoc = ""
                ' Each record becomes its own kind 0 voucher; the number is reserved per record
                ' inside the loop.
                tCodeInv = 0
                tNoInv = OperationType1(0)
                For Each R1 As DataGridViewRow In DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & DG(0, R1.Index).Value & "'", "ACC_K", DS)
                    If DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString = 0 Or DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString = 3 Then
                        DS.Tables("ACC_K").Clear()
                        Continue For
                    End If
                    tMoney = DS.Tables("ACC_K").Rows(0).Item("Money").ToString
                    SolM = Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)
                    ' This branch posts the full [Amount], not the unpaid part, at the record's
                    ' own currency and rate, with equal debit and credit totals.
                    Sum_Amount = Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString)
                    Read_NumB_ACC_D(0, tNoInv, "", "000000", CountBD, NumB, N_NumDoc)
                    History_Check(36, N_NumDoc, OperationType1(0), Sum_Amount & " " & tMoney)
                    TNumInvD = Add_Empty_Rec(12, "ACC_D", 0, N_NumDoc, tNoInv, T_UUID)
                    Sum_Amount1 = Sum_Amount
                    Sum_Amount_P = Sum_Amount
                    DataUpDate("ACC_D", "[NumRec] = '" & N_NumDoc.Trim & "', [NumCodeD] = " & NumB & ", [Date] = '" & Format(MF.TDate.Value, S_Date) &
                               "', [NoInvE] = '" & SQL_Text(OperationType2(0)) & "', [SSendE] = '', [NumB] = " & CountBD & ", [Code] = 0, [Maden] = " & Sum_Amount1 &
                               ", [Daen] = " & Sum_Amount_P & ", [Money] = '" & SQL_Text(tMoney) & "', [SolM] = " & SolM & ", [NameD] = '" & SQL_Text(Users_PartName) &
                               "', [SP] = " & Change_To_String(Users_Check(19)) & ", [Send] = " & Change_To_String(Users_Check(12)) & ", [UserName] = '" & SQL_Text(Users_UserName) &
                               "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", N_NumDoc, tNoInv, 0, False)      'ACC_D
                    ' Two lines per voucher: a debit to the record's second account and customer,
                    ' linked back to the record by its number and UUID, and a matching credit to
                    ' the account chosen in the dialog.
                    Save_Accounts_To_Vouchers(Sum_Amount, 0, DS.Tables("ACC_K").Rows(0).Item("Code2").ToString, DS.Tables("ACC_K").Rows(0).Item("Name2").ToString,
                    DS.Tables("ACC_K").Rows(0).Item("CCode").ToString, DS.Tables("ACC_K").Rows(0).Item("Customer").ToString, MF.Option1.Text, tMoney, SolM, "",
                    DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString, 45, DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString, DS.Tables("ACC_K").Rows(0).Item("UUID").ToString,
                    1, MF.TDate.Value, T_UUID, N_NumDoc, tNoInv, tMoney, SolM, Users_Check(12), "", 0, "", 0)

                    Save_Accounts_To_Vouchers(0, Sum_Amount, MF.Code3.Text, MF.Name3.Text, "", "", MF.Option1.Text, tMoney, SolM, "", "", 0, "", "", 0, MF.TDate.Value, T_UUID, N_NumDoc, tNoInv, tMoney, SolM, Users_Check(12), "", 0, "", 0)

                    ' The chosen account is written back into the record's [Code3] and [Name3],
                    ' stamped with the user and today's date.
                    DataUpDate("ACC_K", "[Code3] = '" & SQL_Text(MF.Code3.Text) & "', [Name3] = '" & SQL_Text(MF.Name3.Text) & "', [UserName] = '" & SQL_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & DG(0, R1.Index).Value & "'", DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString, DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString, 0, False)
                    Close_History()
                Next
                DS.Clear()
            End If
            Close_Net()
            Cursor = Cursors.Default
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Drop-down changes reload at once, but only after loading has finished.
    ''' </summary>
    Private Sub SType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SType.SelectedIndexChanged, SPay.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Text boxes and date pickers reload only when Enter is pressed, not on every change.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SType.KeyDown, SPay.KeyDown, NumDoc.KeyDown, CCode.KeyDown, Customer.KeyDown, Note.KeyDown, Code1.KeyDown, Code2.KeyDown, Code3.KeyDown, Name1.KeyDown, Name2.KeyDown, Name3.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged, CheckBox9.CheckedChanged, CheckBox10.CheckedChanged, CheckBox11.CheckedChanged, CheckBox12.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current row in the editor the same way as P04; SuppressKeyPress keeps the
    ''' grid from moving to the next row first.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim MF As New FrmQNA5
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(14) = False
            New_Edit(14) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                MF.Show(Me)
            Else
                MF.ShowDialog(Me)
            End If
            If Is_Save(14) = True Then Flex_Ref()
        End If
    End Sub
End Class
