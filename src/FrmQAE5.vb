''' <summary>
''' Lists records of the ACC_K table in a grid, filtered by the search boxes, the date range, the
''' checkboxes and the user's rights, with a count and the amount, paid and balance sums under it.
''' Load reads the document record, fills the combo lists, dates and column lists, then sets Is_SP
''' to True and runs Flex_Ref, which builds SWhere with Reading_Record, binds DT and computes the
''' sums. The toolbar buttons open FrmQNE5 to add or edit a record and learn through Is_Save(14)
''' whether to refresh. Other buttons delete the selected rows with their related rows, renumber
''' documents, or post the selected rows into new vouchers through FrmQNE4. Shared globals such as
''' T_UUID, tNoInv, tCodeInv and T_NumRec carry values to the other forms and helpers, so each one
''' is set just before the call that reads it.
''' </summary>
Public Class FrmQAE5
    ''' <summary>
    ''' Set from Doc_Rec.Shortcut1 on load. Reading_Record matches it exactly against [NoInv], and
    ''' the edit buttons copy it into tNoInv.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Copied from tColor on load. DG_CellFormatting reads three-character numbers from it at
    ''' offsets 0, 5 and 10.
    ''' </summary>
    Private SColor As String
    ''' <summary>
    ''' Taken from gStr after Read_Doc_Rec. It supplies the window title and the print header.
    ''' </summary>
    Private MeText As String
    ''' <summary>
    ''' Scratch dataset shared by the sums, the delete, the renumbering, the report and the voucher
    ''' posting. Each user clears it afterwards so a later read into a table of the same name does
    ''' not keep earlier rows.
    ''' </summary>
    Private DS As New DataSet
    Private CodeInv As Integer

    ''' <summary>
    ''' Data source of the grid. Flex_Ref refills it on every refresh, and FormClosing empties it.
    ''' </summary>
    Private DT As New DataTable

    ''' <summary>
    ''' Filled in Load. P11 builds its numbers from NumInv and SInvQty, and P11 chooses its query by
    ''' whether NumInv is empty.
    ''' </summary>
    Private Doc_Rec As Doc_Recs
    ''' <summary>
    ''' False while Load fills the controls, so the change handlers and Flex_Ref do nothing until
    ''' the single refresh at the end of Load.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Five parallel lists that describe the grid columns, kept in step by index. Index 0 is always
    ''' the hidden UUID column with width 0.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL condition returned by FrmFilterE. It is appended after SWhere in every query, so
    ''' it must begin with its own connector; it is empty until the user sets a filter.
    ''' </summary>
    Private TSFilter As String

    ''' <summary>
    ''' Rebuilt on each refresh. P03 and P10 reuse it so their sums and report rows match what the
    ''' grid shows.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Placed after [UUID] in the grid's SELECT, and handed to Read_Records together with the
    ''' column lists in Get_Fields.
    ''' </summary>
    Private STable As String

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal; for example ab'c
    ''' becomes ab''c.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Sets captions and tooltips from the TVoucher04, DocumentStatus2 and LCommand arrays.
    ''' Auto_Size calls Read_TVoucher(4) first so TVoucher04 holds text when this runs. Buttons P02
    ''' and P08–P11 take their tooltip from a different index than their caption.
    ''' </summary>
    Private Sub C_Labels()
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
        CheckBox7.Text = DocumentStatus2(0)
        CheckBox8.Text = DocumentStatus2(1)
        CheckBox9.Text = DocumentStatus2(2)
        CheckBox10.Text = DocumentStatus2(3)
        CheckBox11.Text = DocumentStatus2(4)
        CheckBox12.Text = DocumentStatus2(5)

        TQty.ToolTipText = TVoucher04(18)
        STotal.ToolTipText = TVoucher04(19)
        SPaid.ToolTipText = TVoucher04(20)
        SBalance.ToolTipText = TVoucher04(21)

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
    ''' Writes the full WHERE clause into S1, which is passed by reference (SWhere in practice).
    ''' Date literals use # when DatabaseType is 1 and quotes otherwise.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [TDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [TDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box becomes a contains match with Like '%text%', so an empty box adds no
        ' restriction on that field. The NumDoc box matches either [NumDoc] or [SPayE]. [NoInv]
        ' must equal this form's document code exactly, and SSP(4) is appended as it stands.
        S1 = S1 & " And [Code1] Like '%" & Sql_Text(Code1.Text) & "%' And [Name1] Like '%" & Sql_Text(Name1.Text) & "%' And [Code2] Like '%" & Sql_Text(Code2.Text) & "%' And [Name2] Like '%" & Sql_Text(Name2.Text) & "%' And [Code3] Like '%" & Sql_Text(Code3.Text) & "%' And [Name3] Like '%" & Sql_Text(Name3.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [Type] Like '%" & Sql_Text(SType.Text) & "%' And ([NumDoc] Like '%" & Sql_Text(NumDoc.Text) & "%' Or [SPayE] Like '%" & Sql_Text(NumDoc.Text) & "%') And [NoInv] = '" & NoInv & "'" & SSP(4)
        ' The part combo adds an exact match only when it holds a value.
        If SPay.Text <> "" Then
            S1 = S1 & " And [SPay] = '" & Sql_Text(SPay.Text) & "'"
        End If
        ' Without right 50, rows are limited to the user's own part name or a blank one, unless
        ' Filter_Parts(3) supplies its own condition. With right 50 no part restriction is added.
        If Filter_Parts(3) = "" And Not Users_CheckL(50) Then
            S1 = S1 & " And (SPay = '" & Sql_Text(Users_PartName) & "' Or SPay = '')"
        Else
            If Not Users_CheckL(50) Then S1 = S1 & Filter_Parts(3)
        End If

        ' Missing right 47 hides sent rows, and missing right 48 hides unsent ones, so a user
        ' lacking both gets an empty list. The same happens when CheckBox1 and CheckBox2 are both
        ' ticked. Each test is written twice because the boolean literal differs by DatabaseType.
        If Not Users_CheckL(47) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(47) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(48) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(48) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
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

        ' Keeps rows whose [NumCode3] is neither 0 nor 3 and whose [TDate] is today or earlier.
        If CheckBox6.Checked And DatabaseType <> 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= '" & Format(Now.Date, R_Date) & "'"
        If CheckBox6.Checked And DatabaseType = 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= #" & Format(Now.Date, R_Date) & "#"

        ' Each of these checkboxes requires one [NumCode3] value, and the conditions are joined
        ' with And. Ticking two of them, say 0 and 1, therefore returns nothing. CheckBox12 keeps
        ' rows with a non-blank [EmDate].
        If CheckBox7.Checked Then S1 = S1 & " And [NumCode3] = 0"
        If CheckBox8.Checked Then S1 = S1 & " And [NumCode3] = 1"
        If CheckBox9.Checked Then S1 = S1 & " And [NumCode3] = 2"
        If CheckBox10.Checked Then S1 = S1 & " And [NumCode3] = 3"
        If CheckBox11.Checked Then S1 = S1 & " And [NumCode3] = 4"
        If CheckBox12.Checked Then S1 = S1 & " And [EmDate] <> ''"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Replace_Sql is applied only for the non-1 database types, after the whole clause is
        ' built.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Resets the column lists so that entry 0 is the UUID column with width 0 and blank captions.
    ''' Read_Records then appends the configured columns for 121, the same value P02 and P08 put
    ''' into T_NumRec.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 121)

    End Sub
    ''' <summary>
    ''' The calls must stay in this order: the text arrays are loaded before C_Labels uses them, and
    ''' the column lists are built before the first Flex_Ref. The form is placed 20 pixels inside
    ''' the main window.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(4)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(46)
    End Sub

    ''' <summary>
    ''' Splits the SubTotal width evenly among the four status labels; for example, a width of 800
    ''' gives 200 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' P05 (add) depends only on right 43. The other buttons also need at least one grid row,
    ''' because they act on rows.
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
        ' Set after the If, so P08 follows right 0 even when the grid is empty.
        P08.Enabled = Users_CheckL(0)

        ' Copying from the grid to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Detaches the grid from its data before DT is refilled, and does nothing until Load has
    ''' finished.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        ' SWhere is rebuilt from the controls on every refresh.
        Reading_Record(SWhere)

        ' [UUID] is selected first so grid column 0 holds the row key that the edit, delete and
        ' posting code read.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]", DT)

        ' GSearch(15) keeps a UUID-only query with the same filter and order, for use elsewhere.
        GSearch(15) = "SELECT [UUID] FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]"
        If DatabaseType <> 1 Then GSearch(15) = Replace_Sql(GSearch(15))


        DG.DataSource = DT
        S_Enabled()

        ' Captions and widths are applied after binding, since binding recreates the columns.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TVoucher04(18) & " : " & DG.Rows.Count

            ' The sums come from a separate query with the same WHERE clause. Balance is STotal
            ' minus SSolPay; for example, 1500 and 600 give 900, rounded to Users_Digits and
            ' formatted with Users_Format. Val turns a NULL sum, seen as an empty string, into 0.
            Read_To_DataSet("Select Sum([Amount]) AS STotal, Sum([SolPay]) AS SSolPay From [ACC_K]" & SWhere & TSFilter, "ACC_K", DS)
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                STotal.Text = TVoucher04(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TVoucher04(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TVoucher04(21) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0)("STotal").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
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
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every cell that is painted and sets the shared styles each time. For a value
        ' such as "200, 220, 240", the substrings at 0, 5 and 10 give red 200, green 220 and blue
        ' 240. A shorter string throws here, because this handler has no error trap.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 requeries with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Uses the tNoInv and tCodeInv values that the caller set before opening the form.
        Read_Doc_Rec(0, tNoInv, tCodeInv, Doc_Rec)
        MeText = gStr
        ' Kept False while the combos are filled, so their change events do not query before the
        ' column lists exist.
        Is_SP = False

        ' Sets the initial date range with mode 1; P07 resets it with mode 0.
        Get_Dates_K(FDate.Value, TDate.Value, 1)

        NoInv = Doc_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv

        Read_PartName(SPay, "ACC_K", "SPay")

        TSFilter = ""
        Auto_Size()

        Read_Text(SType, "ACC_K", "Type")

        Me.Text = MeText & " ..."
        Is_SP = True
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties the grid's table when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec = 121 tells the filter dialog which list to use. The dialog reports through PassGo
    ''' and returns the condition in SFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 121
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes each selected row after checks, then updates the count and sums without a full
    ''' requery. Check_Sync returning True stops the delete.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        ' Only users with check 1 are asked to confirm; the others go ahead as if they answered
        ' Yes. T_NumRec temporarily holds the answer.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each Row As DataGridViewRow In DG.SelectedRows
                ' Skips, with a message, rows whose date (grid column 4) falls in a quarter
                ' Check_For_Quarter rejects, and rows whose part (column 27) fails
                ' Check_For_PartName. The other selected rows are still processed.
                If Check_For_Quarter(CDate(DG.Item(4, Row.Index).Value)) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                If Check_For_PartName(DG.Item(27, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                T_UUID = DG.Item(0, Row.Index).Value
                Last_UUID_History = DG.Item(0, Row.Index).Value
                ' Re-reads the whole record by UUID, since the grid holds only the displayed
                ' columns. A row no longer in the table is skipped.
                Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & T_UUID & "'", "ACC_K", DS)
                If DS.Tables("ACC_K").Rows.Count = 0 Then
                    DS.Clear()
                    Continue For
                End If
                tTPay = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                tNoInv = DS.Tables("ACC_K").Rows(0)("NoInvE").ToString
                History_Check(50, tTPay, tNoInv, DS.Tables("ACC_K").Rows(0)("Name1").ToString & " - " & DS.Tables("ACC_K").Rows(0)("Amount").ToString & " " & DS.Tables("ACC_K").Rows(0)("Money").ToString)
                ' A row with NumRec1 set together with any of NumRec2–NumRec5 is refused.
                ' Otherwise the account balances are reversed before the rows in ACC_D, ACC_K,
                ' Stock_D (by NumInv) and Stock_I (by I_UUID) that carry the same UUID are
                ' deleted.
                If DS.Tables("ACC_K").Rows(0)("NumRec1").ToString <> "" And (DS.Tables("ACC_K").Rows(0)("NumRec2").ToString <> "" Or DS.Tables("ACC_K").Rows(0)("NumRec3").ToString <> "" Or DS.Tables("ACC_K").Rows(0)("NumRec4").ToString <> "" Or DS.Tables("ACC_K").Rows(0)("NumRec5").ToString <> "") Then
                    MsgBox(LMessage(137), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                    DS.Clear()
                    System.Windows.Forms.Application.DoEvents()
                Else
                    RemoveVouchersAccountsBalance(T_UUID, 0, "")
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("ACC_K", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    System.Windows.Forms.Application.DoEvents()
                    ' The grid row is removed directly instead of requerying, so the totals below
                    ' are recomputed on their own.
                    DG.Rows.RemoveAt(Row.Index)
                    Close_History()
                    DS.Clear()
                End If
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The sums are recomputed with the stored SWhere and TSFilter, the same clause the
            ' grid was loaded with.
            If DG.RowCount > 0 Then
                TQty.Text = TVoucher04(18) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([Amount]) AS STotal, Sum([SolPay]) AS SSolPay From [ACC_K]" & SWhere & TSFilter, "ACC_K", DS)
                If DS.Tables("ACC_K").Rows.Count > 0 Then
                    STotal.Text = TVoucher04(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TVoucher04(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TVoucher04(21) & " : " & Format(Math.Round(Val(DS.Tables("ACC_K").Rows(0)("STotal").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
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
    ''' Also handles a double-click on the grid. New_Edit(14) tells FrmQNE5 whether editing is
    ''' allowed, and Is_Save(14) is cleared so the form can report a save. When Users_Check(10) is
    ''' True, Show returns at once, so the check below runs before the user has saved anything.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmEdit As New FrmQNE5
        DG.Focus()

        tNoInv = NoInv
        tCodeInv = CodeInv

        New_Edit(14) = P04.Enabled
        Is_Save(14) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then
            FrmEdit.Show(Me)
        Else
            FrmEdit.ShowDialog(Me)
        End If

        If Is_Save(14) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmQNE5 for a new record. An empty T_UUID with New_Edit(14) True marks it as new, and
    ''' the list is requeried only if the form reports a save.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmEdit As New FrmQNE5

        Is_Save(14) = False
        New_Edit(14) = True
        T_UUID = ""

        tNoInv = NoInv
        tCodeInv = CodeInv

        If Users_Check(10) = True Then
            FrmEdit.Show(Me)
        Else
            FrmEdit.ShowDialog(Me)
        End If

        If Is_Save(14) = True Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Header and Footer are shared values the printer reads. The footer repeats the current count
    ''' and sums.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterE.Print_DataGridView(Me.DG)
    End Sub

    ''' <summary>
    ''' Resets the dates with mode 0 and requeries.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates_K(FDate.Value, TDate.Value, 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column setup for list 121. On confirmation the column lists are rebuilt before the
    ''' refresh so new columns appear.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 121
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid itself to the export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Report 212 gets ACC_A, ACC_B and ACC_Y in full, plus the ACC_K rows matching the current
    ''' filter in grid order. The date range is passed through F_Date and T_Date.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        Read_To_DataSet("Select * FROM ACC_B", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]", "ACC_K", DS)

        ClassReportE.Print_Crystal(DS, 212, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers all of the user's part records for this document, not only the selected rows, in
    ''' [FDate] then [Number] order, with Kn counting from 1. The new number is also written to
    ''' ACC_D and ACC_E rows that refer to each record.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            History_Check(51, "", "", "")
            Dim Kn As Integer = 1
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' When the document has no NumInv, records are matched by [NCustomer] = CodeInv;
            ' otherwise [NoInv] or [NoInvE] must equal NoInv.
            If Doc_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [ACC_K] Where [NCustomer] = " & CodeInv & " And [SPay] = '" & Sql_Text(Users_PartName) & "' Order by [FDate], [Number]", "ACC_K", DS)
            Else
                Read_To_DataSet("Select * From [ACC_K] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [SPay] = '" & Sql_Text(Users_PartName) & "' Order by [FDate], [Number]", "ACC_K", DS)
            End If
            Dim TS As String, TC As String, TP As String
            For I As Integer = 0 To DS.Tables("ACC_K").Rows.Count - 1
                T_UUID = DS.Tables("ACC_K").Rows(I)("UUID").ToString
                TC = DS.Tables("ACC_K").Rows(I)("NoInv").ToString
                TP = DS.Tables("ACC_K").Rows(I)("NumDoc").ToString
                T_NumRec = DS.Tables("ACC_K").Rows(I)("Number").ToString

                ' The number is the year (when non-zero), the part code, Doc_Rec.NumInv and Kn, in
                ' that order. When SInvQty is set, Kn is formatted with it as a pattern; for
                ' example, Kn 7 with "000" becomes "007", and without a pattern it stays "7".
                If Users_Year <> 0 And Doc_Rec.SInvQty <> "" Then
                    TS = Users_Year & Users_PartCode & Doc_Rec.NumInv & Kn.ToString(Doc_Rec.SInvQty)
                ElseIf Users_Year = 0 And Doc_Rec.SInvQty <> "" Then
                    TS = Users_PartCode & Doc_Rec.NumInv & Kn.ToString(Doc_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Doc_Rec.SInvQty = "" Then
                    TS = Users_Year & Users_PartCode & Doc_Rec.NumInv & Kn
                Else
                    TS = Users_PartCode & Doc_Rec.NumInv & Kn
                End If

                Last_UUID_History = T_UUID

                ' A record with NumRec1 set must have an ACC_D row with the same UUID. A missing
                ' one is created and filled from the ACC_K row; an existing one gets the new
                ' number and note. TTUUID then becomes the UUID, which is written back as NumRec1;
                ' otherwise NumRec1 is cleared.
                If DS.Tables("ACC_K").Rows(I)("NumRec1").ToString <> "" Then

                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                    If DS.Tables("ACC_D").Rows.Count = 0 Then
                        Dim NumB As Integer

                        Read_NumB_ACC_D(6, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 6, TS, TC, T_UUID)
                        DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumB & ", [Date] = '" & Format(CDate(DS.Tables("ACC_K").Rows(I)("FDate").ToString), S_Date) & "', [NoInv] = '" & Sql_Text(DS.Tables("ACC_K").Rows(I)("NoInv").ToString) & "', [NoInvE] = '" & Sql_Text(DS.Tables("ACC_K").Rows(I)("NoInvE").ToString) & "', [Money] = '" & Sql_Text(DS.Tables("ACC_K").Rows(I)("Money").ToString) & "', [SolM] = " & DS.Tables("ACC_K").Rows(I)("SolM").ToString & ", [Note] = '" & Sql_Text(DS.Tables("ACC_K").Rows(I)("Note").ToString) & "', [NameD] = '" & Sql_Text(DS.Tables("ACC_K").Rows(I)("SPay").ToString) & "', [SP] = " & Change_To_String(DS.Tables("ACC_K").Rows(I)("SP").ToString), " Where [UUID] = '" & Sql_Text(T_UUID) & "'", TS, TC, 0, False)
                    Else
                        tNumInv = DS.Tables("ACC_D").Rows(0)("Number").ToString
                        DataUpDate("ACC_D", "NumRec = '" & Sql_Text(TS) & "', NumInv = " & T_NumRec & ", [Note] = '" & Sql_Text(DS.Tables("ACC_K").Rows(I)("Note").ToString) & "'", " Where [UUID] = '" & Sql_Text(T_UUID) & "'", TP, TC, 0, False)
                    End If
                    DS.Tables("ACC_D").Clear()
                    TTUUID = T_UUID
                Else
                    TTUUID = ""
                End If
                ' Type 1 ACC_E rows that point at this UUID take the new number. The record itself
                ' gets NumB = Kn and the new NumDoc.
                DataUpDate("ACC_E", "[SNumDoc] = '" & Sql_Text(TS) & "'", " Where [Type] = 1 And [NumDoc] = '" & Sql_Text(T_UUID) & "'", TP, TC, 0, False)
                DataUpDate("ACC_K", "[NumB] = " & Kn & ", [NumDoc] = '" & Sql_Text(TS) & "', [NumRec1] = '" & Sql_Text(TTUUID) & "'", " Where [UUID] = '" & Sql_Text(T_UUID) & "'", TP, TC, 0, False)
                System.Windows.Forms.Application.DoEvents()
                Kn = Kn + 1
            Next
            DS.Clear()
            ' The refresh runs before Close_Net.
            Flex_Ref()
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Posts the selected rows through FrmQNE4. With CodeInv 0 all eligible rows go into one new
    ''' voucher; with any other CodeInv, each row gets its own two-line voucher. Option2 and NoInv2
    ''' are offered only when CodeInv is 0.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim FrmEdit As New FrmQNE4
        If CodeInv = 0 Then
            FrmEdit.Option2.Visible = True
            FrmEdit.NoInv2.Visible = True
        Else
            FrmEdit.Option2.Visible = False
            FrmEdit.NoInv2.Visible = False
        End If
        If FrmEdit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Check_Sync(True) = True Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            Dim NDoc As Integer, DT As Double, SolM As Double, TS As String, Head As Integer, DRM As Double, DM As Double
            Open_Net()
            Dim Name1 As String, Name2 As String, Additions As Integer, NumB2 As Integer
            ' Option1 selects document code 0 and Option2 selects code 3. Read_Doc_Rec is given
            ' that code plus 2.
            If CodeInv = 0 Then
                If FrmEdit.Option1.Checked = True Then
                    tCodeInv = 0
                    tNoInv = FrmEdit.NoInv1.Text
                Else
                    tCodeInv = 3
                    tNoInv = FrmEdit.NoInv2.Text
                End If

                ' A local record, so the form's own Doc_Rec stays for a later P11.
                Dim Doc_Rec As Doc_Recs
                Read_Doc_Rec(0, tNoInv, CInt(tCodeInv + 2), Doc_Rec)

                ' A second account chosen in the dialog replaces the document's Code2.
                If FrmEdit.Name3.Text <> "" Then Doc_Rec.Code2 = FrmEdit.Code3.Text

                ' SolM is the rate of the document currency taken from ACC_Y; it falls back to 1
                ' when the currency is not found.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Sql_Text(Doc_Rec.Money) & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    SolM = CDbl(DS.Tables("ACC_Y").Rows(0)("SolM").ToString)
                Else
                    SolM = 1
                End If
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Sql_Text(Doc_Rec.Code1) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Name1 = DS.Tables("ACC_A").Rows(0)("Name").ToString
                Else
                    Name1 = ""
                End If
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Sql_Text(Doc_Rec.Code2) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Name2 = DS.Tables("ACC_A").Rows(0)("Name").ToString
                Else
                    Name2 = ""
                End If
                DS.Clear()

                TS = ""
                tNoInv = Doc_Rec.Shortcut1

                ' Read_NumB_ACCS returns the voucher number TS and Additions. Add_Empty_Rec then
                ' creates the ACC_S header (its result goes into T_NumRec) and the ACC_D head row
                ' (Head), both sharing T_UUID.
                Read_NumB_ACCS(tCodeInv, tNoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, Additions, TS)
                History_Check(52, TS, Doc_Rec.Shortcut2, Name1 & " - " & Name2)

                T_NumRec = Add_Empty_Rec(5, "ACC_S", tCodeInv, TS, tNoInv, T_UUID)
                Read_NumB_ACC_D(7, "", "", "", NumB2, 0, "")
                Head = Add_Empty_Rec(25, "ACC_D", 7, TS, tNoInv, T_UUID)

                NumP = 1
                NDoc = -1
                DT = 0
                ' DG1 is emptied so that NDoc, starting at -1, indexes the rows added below.
                Do Until DG1.RowCount = 0
                    DG1.Rows.RemoveAt(0)
                Loop
                For Each Row As DataGridViewRow In DG.SelectedRows

                    Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & DG.Item(0, Row.Index).Value & "'", "ACC_K", DS)
                    ' Rows whose [NumCode3] is 0 or 3 are skipped and not posted.
                    If CDbl(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString) = 0 Or CDbl(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString) = 3 Then
                        DS.Tables("ACC_K").Clear()
                        Continue For
                    End If
                    With DG1
                        .RowCount += 1
                        NDoc = NDoc + 1
                        DG1(14, NDoc).Value = ""
                        DG1(0, NDoc).Tag = DS.Tables("ACC_K").Rows(0)("NoInv").ToString
                        DG1(0, NDoc).Value = DS.Tables("ACC_K").Rows(0)("NoInvE").ToString
                        DG1(1, NDoc).Value = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString 'NumDoc
                        DG1(2, NDoc).Value = DS.Tables("ACC_K").Rows(0)("Name1").ToString 'Name1
                        DG1(3, NDoc).Value = DS.Tables("ACC_K").Rows(0)("Customer").ToString
                        DG1(4, NDoc).Value = DS.Tables("ACC_K").Rows(0)("Name2").ToString
                        If Users_Check(33) = True Then
                            ' The amount is converted to the voucher currency. With check 33 it is
                            ' multiplied by row rate / SolM, otherwise by SolM / row rate; for
                            ' example, 100 at row rate 2 into rate 4 gives 50 in the first case
                            ' and 200 in the second.
                            DG1(5, NDoc).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * (Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / SolM), Users_Digits)
                        Else
                            DG1(5, NDoc).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * (SolM / Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString)), Users_Digits)
                        End If

                        DG1(6, NDoc).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("FDate").ToString), "dd/MM/yyyy") 'FDate
                        DG1(7, NDoc).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("TDate").ToString), "dd/MM/yyyy") 'TDate
                        If Users_Check(33) = True Then
                            ' Column 8 holds the unpaid part, Amount minus SolPay, converted the
                            ' same way. That is the value posted and summed into DT.
                            DG1(8, NDoc).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString)) * (Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / SolM), Users_Digits)
                        Else
                            DG1(8, NDoc).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString)) * (SolM / Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString)), Users_Digits)
                        End If
                        DG1(9, NDoc).Value = DocumentStatus1(Val(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString))
                        DG1(10, NDoc).Value = DS.Tables("ACC_K").Rows(0)("Note").ToString 'Note
                        DG1(11, NDoc).Value = DS.Tables("ACC_K").Rows(0)("Number").ToString
                        DG1(12, NDoc).Value = DS.Tables("ACC_K").Rows(0)("UUID").ToString 'UUID
                        DG1(13, NDoc).Value = DS.Tables("ACC_K").Rows(0)("CCode").ToString 'CCode
                        DG1(15, NDoc).Value = DS.Tables("ACC_K").Rows(0)("Code1").ToString 'Code1

                        ' Without a document Code2, the movement goes to the row's own Code1 and
                        ' Name1; otherwise it goes to Code2 and Name2.
                        If Doc_Rec.Code2 = "" Then
                            Save_Documents_To_Movements(DG1(0, NDoc).Tag, DG1(1, NDoc).Value, Val(DG1(8, NDoc).Value), DG1(14, NDoc).Value, DG1(12, NDoc).Value, TS, tNoInv, tCodeInv, FrmEdit.TDate.Value, SolM, Doc_Rec.Check(0), T_UUID, DG1(15, NDoc).Value, DG1(2, NDoc).Value)
                        Else
                            Save_Documents_To_Movements(DG1(0, NDoc).Tag, DG1(1, NDoc).Value, Val(DG1(8, NDoc).Value), DG1(14, NDoc).Value, DG1(12, NDoc).Value, TS, tNoInv, tCodeInv, FrmEdit.TDate.Value, SolM, Doc_Rec.Check(0), T_UUID, Doc_Rec.Code2, Name2)
                        End If
                        DT = DT + Val(DG1(8, NDoc).Value)
                    End With
                    DS.Tables("ACC_K").Clear()
                Next
                DRM = 0
                DM = 0
                Dim CurrencyM As Double = 0
                NumP = 1
                DT = Math.Round(DT, Users_Digits)
                ' Ins_To_Doc_Flex builds the voucher lines in DG2 from DG1, and each line is then
                ' saved.
                Ins_To_Doc_Flex(DG1, DG2, Doc_Rec, tCodeInv, DT, Doc_Rec.Code1, Name1, Doc_Rec.Code2, Name2, Doc_Rec.Money, SolM, FrmEdit.TDate.Value)
                Dim For_Doc_Flex As String = ""
                For I As Integer = 0 To DG2.RowCount - 1
                    ' A line that has an account but no date gets the dialog date.
                    If DG2(9, I).Value = "" And DG2(2, I).Value <> "" Then DG2(9, I).Value = Format(FrmEdit.TDate.Value, "dd/MM/yyyy")
                    ' For_Doc_Flex keeps the last value that is not "Document", so a line without
                    ' its own value carries the one before it.
                    If DG2(13, I).Value <> "Document" Then
                        For_Doc_Flex = DG2(13, I).Value
                    End If

                    Save_Accounts_To_Vouchers(Val(DG2(0, I).Value), Val(DG2(1, I).Value), DG2(2, I).Value, DG2(3, I).Value, DG2(4, I).Value, DG2(5, I).Value, DG2(6, I).Value, DG2(7, I).Value, Val(DG2(8, I).Value), "Document", For_Doc_Flex, 44, DG2(10, I).Value, DG2(11, I).Value, CByte(Val(DG2(12, I).Value)), DG2(9, I).Value, T_UUID, TS, tNoInv, Doc_Rec.Money, SolM, Doc_Rec.Check(0), "", 0, DG2(14, I).Value, 7)

                    ' A line uses its own rate from column 8 only when it has an account and a
                    ' currency different from the document's; otherwise it uses SolM.
                    If DG2(7, I).Value = "" Or DG2(2, I).Value = "" Or DG2(7, I).Value = Doc_Rec.Money Then
                        CurrencyM = SolM
                    Else
                        CurrencyM = Val(DG2(8, I).Value)
                    End If

                    ' Debits (DRM) and credits (DM) are converted with each line's rate, summed,
                    ' and brought back to the voucher currency with SolM. For example, without
                    ' check 33, a debit of 100 at rate 2 adds 50, and 50 times SolM 4 gives 200.
                    If Users_Check(33) = True Then
                        DRM = DRM + (Val(DG2(0, I).Value) * CurrencyM)
                        DM = DM + (Val(DG2(1, I).Value) * CurrencyM)
                    Else
                        DRM = DRM + (Val(DG2(0, I).Value) / CurrencyM)
                        DM = DM + (Val(DG2(1, I).Value) / CurrencyM)
                    End If
                Next
                If Users_Check(33) = True Then
                    DRM = Math.Round(DRM / SolM, Users_Digits)
                    DM = Math.Round(DM / SolM, Users_Digits)
                Else
                    DRM = Math.Round(DRM * SolM, Users_Digits)
                    DM = Math.Round(DM * SolM, Users_Digits)
                End If

                DataUpDate("ACC_D", "[NumRec] = '" & Sql_Text(TS) & "', [Date] = '" & Format(FrmEdit.TDate.Value, S_Date) & "', [NumB] = " & NumB2 & ", [Code] = 7, [NoInv] = '" & Sql_Text(tNoInv) & "', [SSendE] = '', [NoInvE] = '" & Sql_Text(Doc_Rec.Shortcut2) & "', [NumInv] = " & T_NumRec & ", [Maden] = " & DRM & ", [Daen] = " & DM & ", [Money] = '" & Sql_Text(Doc_Rec.Money) & "', [SolM] = " & SolM & ", [NameD] = '" & Sql_Text(Users_PartName) & "', [Send] = " & Change_To_String(Doc_Rec.Check(0)) & ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Sql_Text(T_UUID) & "'", TS, tNoInv, 0, False)

                ' NDoc + 1 is the number of rows actually posted, because NDoc started at -1.
                DataUpDate("ACC_S", "[NumInv] = '" & Sql_Text(TS) & "', [Date] = '" & Format(FrmEdit.TDate.Value, S_Date) & "', [NumB] = " & Additions & ", [NumRec] = " & Head & ", [CodeInv] = " & tCodeInv & ", [SSendE] = '', [NoInv] = '" & Sql_Text(tNoInv) & "', [NoInvE] = '" & Sql_Text(Doc_Rec.Shortcut2) & "', [Total] = " & DT & ", [NDoc] = " & NDoc + 1 & ", [Money] = '" & Sql_Text(Doc_Rec.Money) & "', [SolM] = " & SolM & ", [Code1] = '" & Sql_Text(Doc_Rec.Code1) & "', [Name1] = '" & Sql_Text(Users_PartName) & "', [Code2] = '" & Sql_Text(Doc_Rec.Code2) & "', [Note] = '" & Sql_Text(Note.Text.Trim) & "', [Send] = " & Change_To_String(Doc_Rec.Check(0)) & ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Sql_Text(T_UUID) & "'", TS, tNoInv, 0, False)
            Else

                ' Each eligible row gets a separate voucher of operation type 0 in the row's own
                ' currency, with equal debit and credit of the row's Amount.
                DS.Clear()
                TS = ""
                tCodeInv = 0
                tNoInv = OperationType1(0)
                For Each Row As DataGridViewRow In DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & DG.Item(0, Row.Index).Value & "'", "ACC_K", DS)
                    If CDbl(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString) = 0 Or CDbl(DS.Tables("ACC_K").Rows(0)("NumCode3").ToString) = 3 Then
                        DS.Tables("ACC_K").Clear()
                        Continue For
                    End If

                    tMoney = DS.Tables("ACC_K").Rows(0)("Money").ToString
                    SolM = Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString)
                    DT = Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString)

                    Read_NumB_ACC_D(0, tNoInv, "", "000000", NumB2, Additions, TS)
                    History_Check(36, TS, OperationType2(0), DT & " " & tMoney)
                    Head = Add_Empty_Rec(12, "ACC_D", 0, TS, tNoInv, T_UUID)

                    DRM = DT
                    DM = DT


                    DataUpDate("ACC_D", "[NumRec] = '" & Sql_Text(TS.Trim) & "', [NumCodeD] = " & Additions & ", [Date] = '" & Format(FrmEdit.TDate.Value, S_Date) & "', [NoInvE] = '" & Sql_Text(OperationType2(0)) & "', [SSendE] = '', [NumB] = " & NumB2 & ", [Code] = 0, [Maden] = " & DRM & ", [Daen] = " & DM & ", [Money] = '" & Sql_Text(tMoney) & "', [SolM] = " & SolM & ", [NameD] = '" & Sql_Text(Users_PartName) & "', [SP] = " & Change_To_String(Users_Check(19)) & ", [Send] = " & Change_To_String(Users_Check(12)) & ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Sql_Text(T_UUID) & "'", TS, tNoInv, 0, False)

                    ' The debit goes to the row's Code2 and references the source record. The
                    ' credit goes to the account chosen in the dialog.
                    Save_Accounts_To_Vouchers(DT, 0, DS.Tables("ACC_K").Rows(0)("Code2").ToString, DS.Tables("ACC_K").Rows(0)("Name2").ToString, DS.Tables("ACC_K").Rows(0)("CCode").ToString, DS.Tables("ACC_K").Rows(0)("Customer").ToString, FrmEdit.Option1.Text, tMoney, SolM, "", DS.Tables("ACC_K").Rows(0)("NoInv").ToString, 45, DS.Tables("ACC_K").Rows(0)("NumDoc").ToString, DS.Tables("ACC_K").Rows(0)("UUID").ToString, 1, FrmEdit.TDate.Value, T_UUID, TS, tNoInv, tMoney, SolM, Users_Check(12), "", 0, "", 0)

                    Save_Accounts_To_Vouchers(0, DT, FrmEdit.Code3.Text, FrmEdit.Name3.Text, "", "", FrmEdit.Option1.Text, tMoney, SolM, "", "", 0, "", "", 0, FrmEdit.TDate.Value, T_UUID, TS, tNoInv, tMoney, SolM, Users_Check(12), "", 0, "", 0)

                    ' The source ACC_K row records the dialog's account as Code3 and Name3.
                    DataUpDate("ACC_K", "[Code3] = '" & Sql_Text(FrmEdit.Code3.Text) & "', [Name3] = '" & Sql_Text(FrmEdit.Name3.Text) & "', [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Sql_Text(DG.Item(0, Row.Index).Value.ToString) & "'", DS.Tables("ACC_K").Rows(0)("NumDoc").ToString, DS.Tables("ACC_K").Rows(0)("NoInv").ToString, 0, False)
                    Close_History()
                Next
                DS.Clear()
            End If
            Close_Net()
            Me.Cursor = Cursors.Default
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' A combo change requeries only after Load has finished.
    ''' </summary>
    Private Sub SType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SType.SelectedIndexChanged, SPay.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any search box or date box requeries.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown, Name1.KeyDown, Code2.KeyDown, Name2.KeyDown, Code3.KeyDown, Name3.KeyDown, NumDoc.KeyDown, Note.KeyDown, CCode.KeyDown, Customer.KeyDown, SType.KeyDown, FDate.KeyDown, TDate.KeyDown, SPay.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Any status checkbox change requeries at once, combining all ticked boxes.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged, CheckBox9.CheckedChanged, CheckBox10.CheckedChanged, CheckBox11.CheckedChanged, CheckBox12.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on the grid opens the same editor as P04. SuppressKeyPress stops the grid from also
    ''' acting on the Enter key.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            Dim FrmEdit As New FrmQNE5
            e.SuppressKeyPress = True

            tNoInv = NoInv
            tCodeInv = CodeInv

            Is_Save(14) = False
            New_Edit(14) = P04.Enabled

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            If Users_Check(10) = True Then
                FrmEdit.Show(Me)
            Else
                FrmEdit.ShowDialog(Me)
            End If

            If Is_Save(14) = True Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
