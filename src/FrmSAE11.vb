' A Windows Forms list screen that shows [Stock_F] rows for one invoice kind (NoInv and CodeInv),
' with filters, totals and commands to add, edit, delete, print, export, renumber, back up and
' upload them. Me_Load reads the invoice settings, fills the combo boxes and calls Auto_Size to
' set captions and the column lists. It then sets Is_SP and runs Flex_Ref, the one routine that
' reloads the grid. Flex_Ref has Reading_Record build the WHERE clause into SWhere and appends the
' dialog filter TSFilter. The delete and report commands reuse that stored SWhere, so they follow
' the filters of the last refresh. Data passes to other forms through shared globals such as
' T_UUID, tNoInv, T_NumRec and PassGo, which are set before each dialog opens and read after it
' closes.
Imports ACCOUNT.MdlConnection

Imports ACCOUNT.Module09
Imports ACCOUNT.ClassReportE
Imports ACCOUNT.ClassPrinterE

Public Class FrmSAE11
    ''' <summary>
    ''' Taken from Inv_Rec.Shortcut1 on load. Every list query matches it exactly, and it is passed
    ''' to the editor as tNoInv.
    ''' </summary>
    Private NoInv As String

    ''' <summary>
    ''' Copied from MdlConnection.tColor on load. DG_CellFormatting parses it as three 3-character
    ''' numbers.
    ''' </summary>
    Private SColor As String

    ''' <summary>
    ''' Window caption from gStr after Read_Inv_Rec; it is also the print header.
    ''' </summary>
    Private MeText As String

    ''' <summary>
    ''' Shared scratch DataSet for totals, delete lookups, renumbering, upload checks and the
    ''' report. Each user clears it afterwards so the next load of the same table starts empty.
    ''' </summary>
    Private DS As New DataSet

    Private CodeInv As Integer

    ''' <summary>
    ''' Filled by Read_Inv_Rec. NumInv and SInvQty control how P11 builds new invoice numbers.
    ''' </summary>
    Private Inv_Rec As Inv_Recs

    ''' <summary>
    ''' Grid data source, reloaded by every Flex_Ref.
    ''' </summary>
    Private DT As New DataTable

    ''' <summary>
    ''' Stays False while Me_Load fills the combo boxes, so the change handlers and Flex_Ref do
    ''' nothing until loading ends.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are parallel: item n of each
    ''' describes grid column n.
    ''' </summary>
    Private Width_List As New ListBox

    Private Field_List As New ListBox

    Private Serial_List As New ListBox

    ''' <summary>
    ''' Toggled by P14. With Users_Check(32) it limits the list to sent rows that have no upload
    ''' record.
    ''' </summary>
    Private IsUpload As Boolean = False

    Private Caption1_List As New ListBox

    Private Caption2_List As New ListBox

    ''' <summary>
    ''' Extra SQL from the filter dialog, appended after SWhere. Auto_Size resets it to empty.
    ''' </summary>
    Private TSFilter As String

    ''' <summary>
    ''' Rebuilt by Reading_Record on each refresh. P03 and P10 reuse it, so they act on the filters
    ''' of the last refresh.
    ''' </summary>
    Private SWhere As String

    ''' <summary>
    ''' Passed to Read_Records in Get_Fields, then placed after [UUID] in the SELECT list.
    ''' </summary>
    Private STable As String

    ''' <summary>
    ''' Sets captions from the TInvoices01 and LCommand text tables. Indexes 16 to 19 are also the
    ''' prefixes Flex_Ref writes into the four total panels, so tooltips and texts match.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices01(1) + " : "
        Label7.Text = TInvoices01(2) + " : "
        Label6.Text = TInvoices01(3) + " : "
        Label4.Text = TInvoices01(4) + " : "
        Label5.Text = TInvoices01(5) + " : "
        Label3.Text = TInvoices01(6) + " : "
        Label9.Text = TInvoices01(7) + " : "
        Label2.Text = TInvoices01(8) + " : "
        Label1.Text = TInvoices01(9) + " : "
        CheckBox1.Text = TInvoices01(10)
        CheckBox2.Text = TInvoices01(11)
        CheckBox3.Text = TInvoices01(12)
        CheckBox4.Text = TInvoices01(13)
        CheckBox6.Text = TInvoices01(14)
        CheckBox5.Text = TInvoices01(15)
        TQty.ToolTipText = TInvoices01(16)
        STotal.ToolTipText = TInvoices01(17)
        SPaid.ToolTipText = TInvoices01(18)
        SBalance.ToolTipText = TInvoices01(19)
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
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(87)
        P12.Text = LCommand(25) : P12.ToolTipText = LCommand(102)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1. Access (DatabaseType 1) gets #date# literals and bare
    ''' True/False; other engines get quoted strings. Each text box becomes Like '%text%' with
    ''' single quotes doubled, so a code O'Brien becomes '%O''Brien%'. An empty box matches any
    ''' non-null value.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' The NumInv box matches either [NumInv] or [NumOrder]. NoInv and CodeInv are exact
        ' matches, so the list never mixes invoice kinds.
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") & "%' And ([NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' Or [NumOrder] Like '%" & NumInv.Text.Replace("'", "''") & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(6)

        ' Combo index 0 means no filter. Index n filters on the stored value n-1, so index 3
        ' matches '2'.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"

        ' Without permission 70 and with no part filter, the user sees only rows whose TPayE is
        ' their own part name or blank. With a part filter and no permission, Filter_Parts(7) is
        ' appended instead.
        If Filter_Parts(7) = "" And Not Users_CheckL(70) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(70) Then S1 = S1 & Filter_Parts(7)
        End If

        ' Lacking permission 67 limits the list to rows whose Send is False. Lacking permission 68
        ' limits it to rows whose Send is True.
        If Not Users_CheckL(67) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(67) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If Not Users_CheckL(68) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(68) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' CheckBox1 and CheckBox2 add opposite Send conditions, so ticking both returns no rows.
        ' CheckBox3 and CheckBox4 work the same way on Audit.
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

        ' Keeps rows whose [SolNet] differs from [SolPay], the same two columns summed for the
        ' totals.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        ' Runs before the upload condition, so that condition is never passed through Replace_Sql.
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)

        ' Stock_H.Uploaded exists only in Flex_Ref's LEFT JOIN, which it adds whenever
        ' Users_Check(32) holds. Rows with no Stock_H match give Null here.
        If Users_Check(32) And IsUpload And Not DatabaseType = 1 Then
            S1 = S1 & " And Stock_H.Uploaded Is Null And [Send] = 'True'"
        ElseIf Users_Check(32) And IsUpload And DatabaseType = 1 Then
            S1 = S1 & " And Stock_H.Uploaded Is Null And [Send] = True"
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the parallel column lists. Entry 0 is UUID with width 0, so the key stays as column
    ''' 0 but is hidden; the code reads DG(0, row) as the UUID.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        ' 106 is the same record number P02 and P08 pass through T_NumRec, so the filter and
        ' column dialogs work on this list's layout.
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 106)

        ' Uploaded is appended last to match the extra column Flex_Ref selects. P03 reads the last
        ' grid column for this reason.
        If Users_Check(32) Then
            Field_List.Items.Add("Uploaded") : Serial_List.Items.Add("0") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        End If

    End Sub

    ''' <summary>
    ''' Read_TInvoices must run before C_Labels, which reads TInvoices01. Get_Fields must run before
    ''' the first Flex_Ref.
    ''' </summary>
    Private Sub Auto_Size()

        Read_TInvoices(1)
        C_Labels()
        Get_Fields()

        ' Places the form 20 pixels in from the main window. With a main window 800 high, the form
        ' is 760 high.
        Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
        TSFilter = ""
        CheckBox5.Visible = Users_CheckL(66)

    End Sub

    ''' <summary>
    ''' Splits SubTotal equally among the four panels. Width/4 is a Double rounded on assignment, so
    ''' 1002 gives 250.5, which becomes 250 for each panel.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Enables commands from permissions and whether the grid has rows. An empty grid disables
    ''' every row command except new and P08.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next
        P05.Enabled = Users_CheckL(63)

        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0) And Not Users_Check(32)
            P03.Enabled = Users_CheckL(64)
            P04.Enabled = Users_CheckL(62)
            P06.Enabled = Users_CheckL(65)
            P09.Enabled = Users_CheckL(65)
            P10.Enabled = Users_CheckL(65)
            P14.Visible = Users_Check(32)
            P15.Visible = Users_Check(32)
            ToolStripSeparator14.Visible = Users_Check(32)
            ToolStripSeparator15.Visible = Users_Check(32)
        Else
            ToolStripSeparator14.Visible = False
            ToolStripSeparator15.Visible = False
            P14.Visible = False
            P15.Visible = False
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' Runs after both branches, so P08 depends only on permission 0, even when the empty-grid
        ' branch has just disabled it.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard follows the print permission state of P06.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Unbinds the grid, loads DT with the filtered rows ordered by Date and NumB, then fills the
    ''' count and money totals with a separate SUM query on the same filter.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' With Users_Check(32), the LEFT JOIN to Stock_H adds the Uploaded column last, as
        ' Get_Fields expects. Rows without an upload record are kept.
        If Not Users_Check(32) Then
            Read_To_DataTable("SELECT [UUID], " + STable + " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' GSearch(5) keeps a UUID-only form of the same query, with the same filter and order,
            ' for use elsewhere.
            GSearch(5) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " + STable + ", Uploaded FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(5) = "SELECT [UUID] FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If

        ' SWhere already went through Replace_Sql inside Reading_Record. Only the new text around
        ' it is converted here.
        If Not DatabaseType = 1 Then GSearch(5) = Replace_Sql(GSearch(5))

        DG.DataSource = DT
        S_Enabled()

        ' Applies captions, widths and order from the parallel lists to the newly bound columns.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TInvoices01(16) + " : " & DG.Rows.Count
            If Not Users_Check(32) Then
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val of an empty sum gives 0. Balance is net minus paid: 1500.456 and 1000.2 at 2
                ' digits show 500.26.
                STotal.Text = TInvoices01(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices01(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices01(19) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices01(17) + " : " + "0"
                SPaid.Text = TInvoices01(18) + " : " + "0"
                SBalance.Text = TInvoices01(19) + " : " + "0"
            End If
            ' Clears the totals so the next Read_To_DataSet into "Stock_F" does not add to old
            ' rows.
            DS.Clear()
        Else
            TQty.Text = TInvoices01(16) + " : " + "0"
            STotal.Text = TInvoices01(17) + " : " + "0"
            SPaid.Text = TInvoices01(18) + " : " + "0"
            SBalance.Text = TInvoices01(19) + " : " + "0"
        End If

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs for every cell. It takes the characters at offsets 0, 5 and 10 of SColor, three each,
    ''' as red, green and blue, and keeps alternate rows white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form; F5 reloads with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Reads the invoice record for the global tNoInv and tCodeInv first, because NoInv, the
    ''' caption and the number format all come from it. The one real refresh runs after Is_SP is
    ''' set.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        Read_Inv_Rec(0, tNoInv, tCodeInv, Inv_Rec)
        MeText = gStr
        Is_SP = False

        ' Mode 1 here differs from the mode 0 used by P07 to reset the date range.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)

        NoInv = Inv_Rec.Shortcut1 : SColor = MdlConnection.tColor : CodeInv = MdlConnection.tCodeInv

        Read_PartName(TPayE, "Stock_F", "TPayE")

        Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)
        Me.Text = MeText + " ..." : Is_SP = True

        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties the grid's table as the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog reports success through PassGo and its clause through SFilter. TSFilter then
    ''' stays in force for later refreshes.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        T_NumRec = 106
        FrmFilterE.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Deletes each selected invoice together with its dependent rows in the related tables.
    ''' Check_Sync returning True stops the whole command.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next

        If Check_Sync(True) Then
            Exit Sub
        End If

        ' Without a prompt, T_NumRec is set to 6, the value of vbYes, so deletion goes ahead
        ' unasked.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = vbYes Then

            Cursor = Cursors.WaitCursor
            Dim k5 As Integer
            Open_Net()

            For Each Row As DataGridViewRow In DG.SelectedRows

                ' The last column is Uploaded when Users_Check(32) holds. Val turns an empty value
                ' into 0, so rows never uploaded can be deleted.
                k5 = Val(DG(DG.ColumnCount - 1, Row.Index).Value)
                If Users_Check(32) And k5 <> 0 Then

                    MsgBox("You Cannot Delete Invoice Issued To Portal", vbExclamation, STitle)

                Else

                    ' Columns 25 and 24 are positions from Read_Records' layout. Reordering fields
                    ' changes which values these checks read.
                    If Check_For_Quarter(DG(25, Row.Index).Value) Then
                        MsgBox(LMessage(235), vbExclamation, STitle)
                    Else
                        If Not Check_For_PartName(DG(24, Row.Index).Value, True) Then
                            MsgBox(LMessage(229), vbExclamation, STitle)
                        Else
                            T_UUID = DG(0, Row.Index).Value : Last_UUID_History = DG(0, Row.Index).Value
                            ' Under Resume Next, a missing Stock_F row makes Rows(0) fail
                            ' silently. Err is cleared first so that failure is detected and the
                            ' row skipped.
                            Err.Clear()
                            Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                            tTPay = DS.Tables("Stock_F").Rows(0)("NumInv").ToString : tNoInv = DS.Tables("Stock_F").Rows(0)("NoInvE").ToString
                            If Err.Number <> 0 Then DS.Clear() : GoTo NEXTI

                            ' Logs name, amount and currency before anything is removed.
                            History_Check(69, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0)("Name").ToString + " - " + DS.Tables("Stock_F").Rows(0)("SolNet").ToString + " " + DS.Tables("Stock_F").Rows(0)("Money").ToString)

                            ' Balances and contract links are undone while the records still
                            ' exist. The six deletes then remove every table's rows keyed to this
                            ' UUID.
                            RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                            RemoveContractLink(T_UUID, "")

                            DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                            ' Removes the grid row directly rather than reloading, so the rest of
                            ' the selection is still processed.
                            Application.DoEvents() : DG.Rows.RemoveAt(Row.Index)

                            Close_History() : DS.Clear()
                        End If

                    End If

                End If
NEXTI:
            Next

            ' Close_Net pairs with the Open_Net before the loop. S_Enabled updates commands for
            ' the new row count.
            Cursor = Cursors.Default : S_Enabled() : Close_Net()

            ' Recomputes totals with the stored SWhere and TSFilter, as Flex_Ref does, so the
            ' deleted rows drop out of the sums.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices01(16) + " : " & DG.Rows.Count
                If Not Users_Check(32) Then
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
                End If
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices01(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices01(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices01(19) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices01(17) + " : " + "0"
                    SPaid.Text = TInvoices01(18) + " : " + "0"
                    SBalance.Text = TInvoices01(19) + " : " + "0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices01(16) + " : " + "0"
                STotal.Text = TInvoices01(17) + " : " + "0"
                SPaid.Text = TInvoices01(18) + " : " + "0"
                SBalance.Text = TInvoices01(19) + " : " + "0"
            End If


        End If
    End Sub

    ''' <summary>
    ''' Also handles double-click. Opens the editor on the current row's UUID. New_Edit(9) copies
    ''' P04's enabled state, so a user without edit rights opens the record with that flag off.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim ISE As New FrmVELLANO11 : DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv
        Is_Save(9) = False : New_Edit(9) = P04.Enabled
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' With Users_Check(10) the editor opens modeless and Show returns at once, so the
        ' Is_Save(9) check reads the flag as it stands at that moment.
        If Users_Check(10) Then ISE.Show(Me) Else ISE.ShowDialog(Me)
        If Is_Save(9) Then Flex_Ref()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        ' An empty T_UUID asks the editor for a new record. Is_Save(9) is reset so only a save in
        ' this session triggers a refresh.
        Dim ISE As New FrmVELLANO11 : Is_Save(9) = False : New_Edit(9) = True
        T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then ISE.Show(Me) Else ISE.ShowDialog(Me)
        If Is_Save(9) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are globals read by Print_DataGridView. The footer repeats the four total
    ''' panels.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text + "    " + STotal.Text + "    " + SPaid.Text + "    " + SBalance.Text
        Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range with mode 0 and reloads.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click

        T_NumRec = 106
        FrmFixedE.ShowDialog(Me)

        ' In a single-line If, both statements after Then depend on PassGo, so columns and data
        ' reload only after a confirmed change.
        If PassGo Then Get_Fields() : Flex_Ref()

    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click

        ' The export dialog works directly on the grid, so it exports what is shown.
        ExpExcelE.DG = DG

        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Prints the same filtered set from Stock_F_G using the stored SWhere and TSFilter. F_Date and
    ''' T_Date give the report its range.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click

        F_Date = FDate.Value : T_Date = TDate.Value
        If Not Users_Check(32) Then
            Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        Else
            ' The Stock_H join is needed whenever Users_Check(32) holds, because SWhere may then
            ' refer to Stock_H.Uploaded.
            Read_To_DataSet("SELECT Stock_F_G.* FROM Stock_F_G LEFT JOIN [Stock_H] ON Stock_F_G.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        End If

        Print_Crystal(DS, 267, True)
        DS.Clear()

    End Sub

    ''' <summary>
    ''' Renumbers this user's invoices in date and Number order, rewriting NumInv in Stock_F and the
    ''' matching ACC_D and ACC_E references.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click

        Dim Answer As Integer

        On Error Resume Next
        If Check_Sync(True) Then
            Exit Sub
        End If

        Answer = MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle)

        If Answer = vbYes Then

            History_Check(70, "", "", "")

            Dim i As Integer, j As Integer, k As Integer, TMoney As String, TPay As String, OldNumInv As String
            Dim K1 As Integer, K2 As Integer, TName As String
            Dim Sum As Integer

            j = 1
            i = 0
            Cursor = Cursors.WaitCursor : Open_Net()
            ' From here any error jumps to Renumber_Error. Rows already rewritten stay changed;
            ' the rest keep their old numbers.
            On Error GoTo Renumber_Error

            ' With no NumInv prefix, every invoice in the listed CodeInv groups is renumbered in
            ' one sequence. Otherwise only rows whose NoInv or NoInvE equals this form's NoInv are
            ' included.
            If Inv_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If

            For i1 = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(i1)("UUID").ToString() : TPay = DS.Tables("Stock_F").Rows(i1)("NoInv").ToString : OldNumInv = DS.Tables("Stock_F").Rows(i1)("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(i1)("Number").ToString
                ' CodeInv 7 or 8 rows with NCustomer 1 keep their own Number and get NumB 0. All
                ' other rows take the next counter value, so the counter skips them.
                If (DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 7 Or DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 8) And DS.Tables("Stock_F").Rows(i1)("NCustomer").ToString = 1 Then
                    j = 0 : k = DS.Tables("Stock_F").Rows(i1)("Number").ToString()
                Else
                    i = i + 1
                    j = i
                    k = i
                End If

                ' The number is year, part code, NumInv prefix and counter. SInvQty is a .NET
                ' format string, so "0000" turns k=7 into 0007, and year 24, code A and prefix S
                ' give 24AS0007.
                If Users_Year <> 0 And Inv_Rec.SInvQty <> "" Then
                    TMoney = Users_Year & Users_PartCode & Inv_Rec.NumInv & k.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year = 0 And Inv_Rec.SInvQty <> "" Then
                    TMoney = Users_PartCode & Inv_Rec.NumInv & k.ToString(Inv_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Inv_Rec.SInvQty = "" Then
                    TMoney = Users_Year & Users_PartCode & Inv_Rec.NumInv & k
                Else
                    TMoney = Users_PartCode & Inv_Rec.NumInv & k
                End If

                Last_UUID_History = T_UUID

                ' A missing ACC_D row is created with the K1 code for its CodeInv group: 1/3 uses
                ' 15, 7/8 uses 18, 24/26 uses 14 and 35/37 uses 13.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)

                If DS.Tables("ACC_D").Rows.Count = 0 Then

                    If DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 1 Or DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 3 Then
                        K1 = 15 : K2 = 0 : TName = ""
                        Read_NumB_ACC_D(K1, "", "", "", Sum, K2, TName)
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 15, TMoney, TPay, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 7 Or DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 8 Then
                        K1 = 18 : K2 = 0 : TName = ""
                        Read_NumB_ACC_D(K1, "", "", "", Sum, K2, TName)
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 18, TMoney, TPay, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 24 Or DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 26 Then
                        K1 = 14 : K2 = 0 : TName = ""
                        Read_NumB_ACC_D(K1, "", "", "", Sum, K2, TName)
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 14, TMoney, TPay, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 35 Or DS.Tables("Stock_F").Rows(i1)("CodeInv").ToString = 37 Then
                        K1 = 13 : K2 = 0 : TName = ""
                        Read_NumB_ACC_D(K1, "", "", "", Sum, K2, TName)
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 13, TMoney, TPay, T_UUID)
                    End If

                    ' SolM is written in invariant culture so the SQL decimal separator is always
                    ' a dot, whatever the user's locale.
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & Sum & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i1)("Date").ToString()), S_Date) & "', [NoInv] = '" & DS.Tables("Stock_F").Rows(i1)("NoInv").ToString().Replace("'", "''") & "', " & "[NoInvE] = '" & DS.Tables("Stock_F").Rows(i1)("NoInvE").ToString().Replace("'", "''") & "', [Money] = '" & DS.Tables("Stock_F").Rows(i1)("Money").ToString().Replace("'", "''") & "', " & _
                    "[SolM] = " & Val(DS.Tables("Stock_F").Rows(i1)("SolM").ToString()).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", [Note] = '" & DS.Tables("Stock_F").Rows(i1)("Note").ToString().Replace("'", "''") & "', [NameD] = '" & DS.Tables("Stock_F").Rows(i1)("TPayE").ToString().Replace("'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(i1)("SP").ToString())), " Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", TMoney, TPay, 0, False)
                Else
                    ' An existing ACC_D row keeps its Number, which becomes tNumInv for the
                    ' Stock_F link below.
                    tNumInv = DS.Tables("ACC_D").Rows(0)("Number").ToString()

                    DataUpDate("ACC_D", "NumRec = '" & TMoney.Replace("'", "''") & "', NumInv = " & T_NumRec & ", [Note] = '" & DS.Tables("Stock_F").Rows(i1)("Note").ToString().Replace("'", "''") & "'", " Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", OldNumInv, TPay, 0, False)
                End If

                ' Type 0 ACC_E rows that point to this UUID receive the new number.
                DataUpDate("ACC_E", "[SNumDoc] = '" & TMoney.Replace("'", "''") & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID.Replace("'", "''") & "'", OldNumInv, TPay, 0, False)

                ' NumRec links the invoice to its ACC_D Number.
                DataUpDate("Stock_F", "[NumB] = " & j & ", " & "[NumInv] = '" & TMoney.Replace("'", "''") & "', " & "[NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", OldNumInv, TPay, 0, False)
                ' Clearing only ACC_D keeps the Stock_F rows the loop is still reading.
                DS.Tables("ACC_D").Clear() : Application.DoEvents()

            Next
            On Error Resume Next

            DS.Clear() : Flex_Ref()

            Close_Net()
            Cursor = Cursors.Default

        End If
        ' Stops the normal path from running into the error handler.
        Exit Sub
' Restores the cursor and connection, reports the error, and reloads to show the partly renumbered
' state.
Renumber_Error:
        Cursor = Cursors.Default
        Close_Net()
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Flex_Ref()
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) Then Exit Sub
        BackUp_Database_Invoices_Access(NoInv)
    End Sub

    ''' <summary>
    ''' Switches between the full list and the not-yet-uploaded list. It has effect only when
    ''' Users_Check(32) holds.
    ''' </summary>
    Private Sub P14_Click(sender As System.Object, e As EventArgs) Handles P14.Click
        IsUpload = Not IsUpload
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Uploads each listed invoice that has no Stock_H record, is sent and belongs to the user's
    ''' part. A date other than today asks once; No cancels the whole run.
    ''' </summary>
    Private Sub P15_Click(sender As System.Object, e As EventArgs) Handles P15.Click
        On Error Resume Next
        Dim y As Integer, IsDoQ As Boolean = True, IsCheck As Boolean = False

        Cursor = Cursors.WaitCursor

        For y = 0 To DG.RowCount - 1
            T_UUID = DG(0, y).Value
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & T_UUID & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count = 0 Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) Then
                        DS.Clear() : Continue For
                    End If
                    If Not DS.Tables("Stock_F").Rows(0)("TPayE").ToString = Users_PartName Then
                        DS.Clear() : Continue For
                    End If
                    ' Once confirmed, IsDoQ is False, so later rows with other dates take the Else
                    ' branch with no further prompt.
                    If Not CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString) = Now.Date And IsDoQ Then
                        If MsgBox("Notice ! You Are Trying To Export Invoices With Different Date Than Export Date, Are you Sure ?", vbQuestion + vbYesNo, STitle) = vbYes Then
                            IsDoQ = False : IsCheck = True
                        Else
                            DS.Clear() : Cursor = Cursors.Default : Close_Net() : Flex_Ref() : Exit Sub
                        End If

                    Else
                        IsCheck = True
                    End If

                    If IsCheck Then
                        ' Waits 2 between successful uploads. A failure clears IsCheck and stops
                        ' the loop, so the success message is not shown.
                        If UpLoad_Invoice(T_UUID) Then
                            Wait(2)
                        Else
                            IsCheck = False : Exit For
                        End If
                    End If

                End If
            End If
            DS.Clear()
        Next y

        Cursor = Cursors.Default

        If IsCheck Then
            MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Flex_Ref()
    End Sub


    ''' <summary>
    ''' Combo changes reload at once, but only after loading ends.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Text boxes and date pickers do not refresh as the user types; Enter applies all filters.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, SalesMan.KeyDown, SSend.KeyDown, CCode.KeyDown, Customer.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the current row in the editor, like P04. SuppressKeyPress stops the grid from
    ''' moving to the next row first.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim ISE As New FrmVELLANO11 : tNoInv = NoInv : tCodeInv = CodeInv
            Is_Save(9) = False : New_Edit(9) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then ISE.Show(Me) Else ISE.ShowDialog(Me)
            If Is_Save(9) Then Flex_Ref()
        End If
    End Sub

End Class
