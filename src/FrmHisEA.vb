''' <summary>
''' Lets the user browse a selectable history table, filter it, print or export the grid, and replay
''' a logged operation so it can be viewed in its editing form. Flex_Ref gets a WHERE clause from
''' Reading_Record, loads the matching head rows (SerialNo 0) into DT and binds them to DG. Every
''' row action then reads DG's current row by fixed column index, so the SELECT column order in
''' Flex_Ref must match what S_Send, Open_Form, Insert_Befor_Update and the right-click menu expect.
''' Is_SP keeps the change handlers from querying until Me_Load has set every filter. Open_Form
''' finds the follow-up rows of a head row, runs their stored SQL on the history connection, and
''' opens the form picked by the row's codes, after Insert_Befor_Update first adds records for
''' updates.
''' </summary>
Public Class FrmHisEA
    ''' <summary>
    ''' Scratch dataset for the single-record and block reads in S_Send and Open_Form; its table is
    ''' named after the history table, and it is cleared after each use.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Holds the CodeInv of the most recently replayed history row in Open_Form. The Case 20 and 24
    ''' branches read it after the replay loop, so it reflects the last row of the block, not the
    ''' grid's column 11.
    ''' </summary>
    Private CodeInv As Integer
    ''' <summary>
    ''' SQL text of the history row currently being replayed.
    ''' </summary>
    Private SSCommand As String
    ''' <summary>
    ''' Data source of DG; each Flex_Ref refills it, and it is emptied when the form closes.
    ''' </summary>
    Private DT As New DataTable
    Private DT1 As New DataTable
    '------------------------------
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' WHERE clause filled by Reading_Record for the grid query.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Column list of the grid query; Flex_Ref builds it with HTable.Text inserted into a
    ''' correlated subquery.
    ''' </summary>
    Private STable As String
    '------------------------------
    Private tMasterKey1 As String
    Private tMasterKey2 As String

    ''' <summary>
    ''' Fills captions from the TAdditional05 and LCommand text arrays. TAdditional05 must already
    ''' be loaded, which Auto_Size does by calling Read_TAdditional(5) before this. P09's tooltip
    ''' uses a different LCommand index than its caption.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional05(118) & " ..."
        Label6.Text = TAdditional05(40) & " : "
        Label5.Text = TAdditional05(41) & " : "
        Label1.Text = TAdditional05(119) & " : "
        Label18.Text = TAdditional05(120) & " : "
        Label2.Text = TAdditional05(121) & " : "
        Label8.Text = TAdditional05(122) & " : "
        Label4.Text = TAdditional05(65) & " : "
        Label3.Text = TAdditional05(123) & " : "
        Label7.Text = TAdditional05(129) & " : "
        Label9.Text = TAdditional05(130) & " : "

        CheckBox1.Text = TAdditional05(124)
        CheckBox2.Text = TAdditional05(125)
        TQty.ToolTipText = TAdditional05(126)
        GroupBox1.Text = " " & LCommand(24) & " "
        S_Cancel.Text = LCommand(9)
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into the ByRef argument from the filter controls and doubles single
    ''' quotes in each typed value before embedding it in the SQL text. Each call starts a fresh
    ''' string, so no earlier filter carries over.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 takes the OLE DB path that this form also uses for its other queries,
        ' where dates are wrapped in #. The SqlClient path quotes dates as strings and prefixes
        ' the SCommand pattern with N so that non-ASCII search text keeps its characters.
        If DatabaseType = 1 Then
            S1 = " Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "#" & " And " & "#" & Format(TDate.Value, R_Date) & "#"
            S1 = S1 & " And [SCommand] Like '%" & Replace(ASearch.Text, "'", "''") & "%'"
        Else
            S1 = " Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "'" & " And " & "'" & Format(TDate.Value, R_Date) & "'"
            S1 = S1 & " And [SCommand] Like N'%" & Replace(ASearch.Text, "'", "''") & "%'"
        End If

        ' These LIKE filters are added even when a box is empty. '%%' then matches any non-null
        ' value, so only rows with NULL in those columns drop out. SerialNo = 0 limits the grid to
        ' the head row of each logged block, and TableName ties the log to the current data file
        ' through Safe_Datafile(DataName).
        S1 = S1 & " And [UserName] Like '%" & Replace(UserName.Text, "'", "''") & "%'" _
            & " And [MasterKey1] Like '%" & Replace(MasterKey1.Text, "'", "''") & "%'" _
            & " And [MasterKey2] Like '%" & Replace(MasterKey2.Text, "'", "''") & "%'" _
            & " And [SerialNo] = 0 And [TableName] = '" & Safe_Datafile(DataName) & "'"

        ' S_UUID is the popup menu item whose text holds the UUID picked in DG_MouseDown. While
        ' that text is non-empty the grid shows only rows with that exact UUID, and S_Cancel
        ' clears it.
        If S_UUID.Text <> "" Then S1 = S1 & " And [UUID] = '" & Replace(S_UUID.Text, "'", "''") & "'"

        If PartName.Text <> "" Then
            S1 = S1 & " And [PartName] = '" & Replace(PartName.Text, "'", "''") & "'"
        End If

        If CommandType.Text <> "" Then
            S1 = S1 & " And [CommandType] = '" & Replace(CommandType.Text, "'", "''") & "'"
        End If

        ' The code filter uses the combo's SelectedIndex, so the item order loaded by
        ' Read_His_Command must line up with the stored CodeInv values; for example, the third
        ' item filters on CodeInv = 2.
        If SCommand.Text <> "" Then
            S1 = S1 & " And [CodeInv] = " & SCommand.SelectedIndex
        End If

        ' The two export checkboxes are joined with And, so with both checked no row can match and
        ' the grid comes back empty. With neither checked, the export flag is not filtered at all.
        If CheckBox1.Checked Then S1 = S1 & " And [IsExport] = 'X'"
        If CheckBox2.Checked Then S1 = S1 & " And [IsExport] <> 'X'"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Only the SqlClient text goes through Replace_Sql, and only after the whole clause has
        ' been built.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Loads the text table that C_Labels needs before applying captions, then sizes the form to
    ''' the main window with a 20-pixel margin at the top and on each side. HTable is emptied here
    ''' because Me_Load adds HistoryTableList to it right after this call.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TAdditional(5)
        Call C_Labels()
        HTable.Items.Clear()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        Read_History_Tables()
    End Sub

    ''' <summary>
    ''' Keeps the count label at a third of the SubTotal strip's width; for example, a 900-pixel
    ''' strip gives TQty 300 pixels.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Print and export are enabled only when the grid has rows. Clipboard copying with headers
    ''' follows the print button, so an empty grid cannot be copied.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = True
            P09.Enabled = True
        Else
            P06.Enabled = False
            P09.Enabled = False
        End If

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid from HTable with the current filters. HTable.Text goes into the SQL
    ''' unquoted, so the refresh stops unless Plain_Table accepts it. The old binding is cleared
    ''' before DT is refilled and bound again.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Makes every event-driven refresh a no-op while Me_Load is still setting controls.
        If Is_SP = False Then Exit Sub
        If Not Plain_Table(HTable.Text) Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        '-------------------------
        Call Reading_Record(SWhere)
        ' The subquery pulls the command title from HistoryList for the row's CodeInv, with xLang
        ' appended to Note to pick the column. The resulting order (Number, PartName, UserName,
        ' LastDate, LastTime, MasterKey1, MasterKey2, SSSCommand, SCommand, CommandType, IsExport,
        ' CodeInv, UUID) is indexed 0 to 12 everywhere else in the form: 0 for the record number,
        ' 5 and 6 for the keys, 8 for the command text, 9 for the type, 10 for the export flag, 11
        ' for the code and 12 for the UUID.
        STable = "[PartName], [UserName], [LastDate], [LastTime], [MasterKey1], [MasterKey2], (Select Note" & xLang & " From [HistoryList] Where HistoryList.Number = " _
            & HTable.Text & ".CodeInv) AS SSSCommand, [SCommand], [CommandType], [IsExport], [CodeInv], [UUID]"
        ' Ordering by Number keeps head rows in log order; Number is also the key that S_Send and
        ' Open_Form step through.
        Call Read_To_His_DataTable("SELECT [Number], " & STable & " FROM " & HTable.Text & SWhere & " Order By [Number]", DT)
        DG.DataSource = DT
        S_Enabled()
        ' Headers are set by position, so they depend on the column order above; column 10, the
        ' export flag, just shows "#".
        DG.Columns(1).HeaderText = TAdditional05(65)
        DG.Columns(2).HeaderText = TAdditional05(119)
        DG.Columns(3).HeaderText = TAdditional05(61)
        DG.Columns(4).HeaderText = TAdditional05(127)
        DG.Columns(5).HeaderText = TAdditional05(121)
        DG.Columns(6).HeaderText = TAdditional05(122)
        DG.Columns(7).HeaderText = TAdditional05(120)
        DG.Columns(8).HeaderText = TAdditional05(128)
        DG.Columns(9).HeaderText = TAdditional05(123)
        DG.Columns(10).HeaderText = "#"
        ' Number, CodeInv and UUID stay in the grid but hidden, because the row actions still read
        ' them by index.
        DG.Columns(0).Visible = False
        DG.Columns(12).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 80
        DG.Columns(3).Width = 90
        DG.Columns(4).Width = 50
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 100
        DG.Columns(7).Width = 170
        DG.Columns(9).Width = 65
        DG.Columns(10).Width = 30
        DG.Columns(11).Visible = False

        ' The SCommand column takes all the remaining width.
        DG.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Shows the row count after its caption, or 0 for an empty grid.
        If DG.RowCount > 0 Then TQty.Text = TAdditional05(126) & " : " & DG.Rows.Count Else TQty.Text = TAdditional05(126) & " : 0"
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid-wide row colors on every formatting event: light green for normal rows and
    ''' white for alternating ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form, and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Sets every filter to its default while Is_SP is False, so none of the change handlers query
    ''' early. It then turns refreshing on and loads the grid once. Both dates start at today, so
    ''' the first view lists only today's head rows.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        Call Auto_Size()
        Call Read_His_Command(SCommand)
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        SCommand.Text = ""
        ' Auto_Size has already cleared HTable, so the list is not doubled; setting HTable.Text
        ' then selects the current history table.
        HTable.Items.AddRange(HistoryTableList)
        HTable.Text = HistoryTable
        FDate.Value = Now.Date
        TDate.Value = Now.Date
        S_UUID.Text = ""
        ' Part names are read for the selected table, and the box is then blanked so the part
        ' filter starts empty.
        Call Read_His_PartName(PartName, HTable.Text)
        PartName.Text = ""
        CommandType.Text = ""
        ' Refreshing is enabled only now, after every filter has its starting value.
        Is_SP = True
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties the grid's data table when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The print routine takes its header and footer from the shared Header and Footer values, so
    ''' they are set just before printing; the footer is the row-count text.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TAdditional05(118) & " *"
        Footer = TQty.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Get_Dates receives both date values, the table name and 10, and the grid is reloaded
    ''' afterwards.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, HTable.Text, 10)
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Hands the grid to the export dialog and shows it modally.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Right-click on P07 purges history. It proposes a range from the table's earliest LastDate to
    ''' today, and once the options dialog returns OK and the user confirms, it deletes every row of
    ''' HTable whose LastDate falls in the chosen range, regardless of the grid filters.
    ''' </summary>
    Private Sub P07_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles P07.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The table name is concatenated into both the MIN query and the DELETE, so it must
            ' pass Plain_Table first.
            If Not Plain_Table(HTable.Text) Then Exit Sub
            If DatabaseType = 1 Then
                His_AccessDR = Nothing
                His_AccessCmd.CommandType = Data.CommandType.Text
                His_AccessCmd.CommandText = "SELECT Min(LastDate) AS A FROM " & HTable.Text
                His_AccessDR = His_AccessCmd.ExecuteReader
                His_AccessDR.Read()
                ' F_Date falls back to today only when the reader reports no rows.
                If His_AccessDR.HasRows Then F_Date = His_AccessDR("A") Else F_Date = Now.Date
                His_AccessDR.Close()
            Else
                His_GDR = Nothing
                His_GSQLCmd.CommandType = Data.CommandType.Text
                His_GSQLCmd.CommandText = "SELECT Min(LastDate) AS A FROM " & HTable.Text
                His_GDR = His_GSQLCmd.ExecuteReader
                His_GDR.Read()
                If His_GDR.HasRows Then F_Date = His_GDR("A") Else F_Date = Now.Date
                His_GDR.Close()
            End If
            T_Date = Now.Date
            ' OptionsA is opened with Tag 17 after F_Date and T_Date are set, and its own FDate
            ' and TDate values give the delete range.
            OptionsA.Tag = 17
            If OptionsA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The delete needs a second Yes answer and runs with a 1000-second command
                ' timeout. The grid is not reloaded afterwards.
                If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                    Cursor = Cursors.WaitCursor
                    Application.DoEvents()
                    If DatabaseType = 1 Then
                        His_AccessCmd = New OleDb.OleDbCommand("Delete From " & HTable.Text & " Where [LastDate] Between #" & Format(OptionsA.FDate.Value, R_Date) & "# And " & "#" & Format(OptionsA.TDate.Value, R_Date) & "#", His_AccessConnection)
                        His_AccessCmd.CommandTimeout = 1000
                        His_AccessCmd.ExecuteNonQuery()
                    Else
                        His_GSQLCmd = New SqlClient.SqlCommand("Delete From " & HTable.Text & " Where [LastDate] Between '" & Format(OptionsA.FDate.Value, R_Date) & "' And " & "'" & Format(OptionsA.TDate.Value, R_Date) & "'", His_GSQLConnection)
                        His_GSQLCmd.CommandTimeout = 1000
                        His_GSQLCmd.ExecuteNonQuery()
                    End If
                    Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in any filter box, date picker or the table list runs the query.
    ''' </summary>
    Private Sub PartName_KeyDown(sender As Object, e As KeyEventArgs) Handles PartName.KeyDown, _
        SCommand.KeyDown, CommandType.KeyDown, HTable.KeyDown, ASearch.KeyDown, FDate.KeyDown, _
        UserName.KeyDown, MasterKey1.KeyDown, TDate.KeyDown, MasterKey2.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Picking a part, command type or command code refreshes the grid as soon as loading has
    ''' finished.
    ''' </summary>
    Private Sub PartName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PartName.SelectedIndexChanged, CommandType.SelectedIndexChanged, SCommand.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Switching history table recomputes the date range and reloads the part-name list for that
    ''' table before requerying, so the query uses the new table's values.
    ''' </summary>
    Private Sub HTable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles HTable.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Get_Dates(FDate.Value, TDate.Value, HTable.Text, 10)
        Call Read_His_PartName(PartName, HTable.Text)
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Either export checkbox refreshes the grid; Reading_Record shows how the two combine.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opening a row requires SycVer to be True and a current row to exist.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If SycVer = True And DG.CurrentRow IsNot Nothing Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Right-click shows the popup menu for DG.CurrentRow, not for the row under the pointer. The
    ''' UUID items appear only when that row has a UUID, and the UUID is put into S_UUID's text so
    ''' that clicking it filters by that value. The menu still appears when the grid is empty.
    ''' </summary>
    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If DG.RowCount > 0 Then
                If DG(12, DG.CurrentRow.Index).Value = "" Then
                    S_UUID.Visible = False
                    ToolStripMenuItem1.Visible = False
                    S_Send.Visible = False
                    ToolStripMenuItem2.Visible = False
                Else
                    S_UUID.Visible = True
                    ToolStripMenuItem1.Visible = True
                    S_Send.Visible = True
                    ToolStripMenuItem2.Visible = True
                End If
                S_UUID.Text = DG(12, DG.CurrentRow.Index).Value
            End If
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the current row. Suppressing the key keeps the grid from first moving down a
    ''' row, which would make Open_Form read the wrong row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 And SycVer = True Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the UUID item requeries with the UUID filter now held in its text.
    ''' </summary>
    Private Sub S_UUID_Click(sender As Object, e As EventArgs) Handles S_UUID.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Clears the export flag for a logged block whose head row is marked "X". Starting at the head
    ''' row's Number, it reads one record at a time, blanks IsExport with UpDateData, and moves to
    ''' the next Number. It stops after a row with SerialNo 0 carrying the fixed end text, or when
    ''' no record has that Number. For example, if head row 120 has follow-ups 121 to 123 and row
    ''' 124 is the end row, rows 120 to 124 are cleared.
    ''' </summary>
    Private Sub S_Send_Click(sender As Object, e As EventArgs) Handles S_Send.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If Not Plain_Table(HTable.Text) Then Exit Sub
        ' Column 0 is the hidden Number; a value of zero or below stops here.
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If T_NumRec <= 0 Then Exit Sub

        If DG(10, DG.CurrentRow.Index).Value = "X" Then
            If MsgBox("Are You Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.No Then Exit Sub
            ' OpenHistory is set for the duration of the walk and reset afterwards.
            OpenHistory = True
            Do
                Call Read_To_His_DataSet("Select * From " & HTable.Text & " Where [Number] = " & T_NumRec, HTable.Text, DS)
                If DS.Tables(HTable.Text).Rows.Count > 0 Then
                    Call UpDateData(HTable.Text, "[IsExport] = ''", " Where [Number] = " & T_NumRec)
                    If Val(DS.Tables(HTable.Text).Rows(0)("SerialNo").ToString) = 0 And _
                        DS.Tables(HTable.Text).Rows(0)("SCommand").ToString = "انتهاء الأمر" Then
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
                T_NumRec += 1
            Loop
            ' The grid cell is blanked directly so the row shows the new state without a requery.
            DS.Clear() : OpenHistory = False : DG(10, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Drops the UUID filter and requeries.
    ''' </summary>
    Private Sub S_Cancel_Click(sender As Object, e As EventArgs) Handles S_Cancel.Click
        S_UUID.Text = "" : Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Rebuilds a logged operation so it can be viewed in its editing form. Only Insert, Update and
    ''' Attach rows qualify, with CodeInv below 38 or equal to 103 but not 16 or 17, and only if the
    ''' command text matches none of the listed patterns. The block's follow-up rows up to the next
    ''' SerialNo 0 row are replayed, and then the form for the row is opened modally.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        Dim YShowF As Boolean
        YShowF = True
        If Not Plain_Table(HTable.Text) Then Exit Sub
        ' The patterns come in pairs of an Arabic and an English text; a match only blocks the
        ' replay and form opening.
        If DG(8, DG.CurrentRow.Index).Value Like "تسليم الطلب - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value Like "Order Delivery - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value Like "أقساط الفاتورة - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value Like "Invoice Installments - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value Like "حوالات الفاتورة - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value Like "Invoice Transfers - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value Like "إقفال عقد مبرم - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value Like "Closing Contract - *" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value = "تجميع الفواتير" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value = "Invoices Collecting" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value = "تغيير محتوى حقل باستخدام معادلة" Then YShowF = False
        If DG(8, DG.CurrentRow.Index).Value = "Change Content Of Field Using An Equation" Then YShowF = False
        ' For example, an Update row with CodeInv 20 qualifies, while CodeInv 16, CodeInv 40, or
        ' an Insert whose text matches a pattern does not.
        If (DG(9, DG.CurrentRow.Index).Value = "Insert" Or DG(9, DG.CurrentRow.Index).Value = "Update" Or DG(9, DG.CurrentRow.Index).Value = "Attach") _
            And YShowF = True _
            And (Val(DG(11, DG.CurrentRow.Index).Value) < 38 Or _
            Val(DG(11, DG.CurrentRow.Index).Value) = 103) _
            And Not (Val(DG(11, DG.CurrentRow.Index).Value) = 16) _
            And Not (Val(DG(11, DG.CurrentRow.Index).Value) = 17) Then
            ' The UUID and master keys are saved here because Insert_Befor_Update reads them after
            ' DS has been reloaded.
            T_UUID = DG(12, DG.CurrentRow.Index).Value
            tMasterKey1 = DG(5, DG.CurrentRow.Index).Value
            tMasterKey2 = DG(6, DG.CurrentRow.Index).Value

            ' t_NumInv starts at 1 only so that the search loop below runs at least once.
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            t_NumInv = 1
            tNumInv = T_NumRec
            ' Finds the block end by reading records with increasing Number while their SerialNo
            ' is non-zero, stopping at the first record with SerialNo 0 or with no record. For
            ' example, head row 120 with follow-ups 121 to 123 and a SerialNo 0 row at 124 leaves
            ' tNumInv at 124, and the decrement below turns it into 123.
            While t_NumInv <> 0
                tNumInv += 1
                Call Read_To_His_DataSet("Select * From " & HTable.Text & " Where [Number] = " & tNumInv, HTable.Text, DS)
                If DS.Tables(HTable.Text).Rows.Count > 0 Then
                    t_NumInv = DS.Tables(HTable.Text).Rows(0)("SerialNo").ToString
                Else
                    t_NumInv = 0
                End If
            End While
            tNumInv -= 1
            ' Nothing is replayed, and no form is opened, when the head row has no follow-up rows.
            If tNumInv > T_NumRec Then
                ' CodeInv is reset so that the replay loop sets it from the block's own rows.
                OpenHistory = True : CodeInv = 0
                ' Each of these working tables is passed to DeleteData with an empty condition
                ' before the block's commands are run.
                Call DeleteData("ACC_A", "")
                Call DeleteData("ACC_B", "")
                Call DeleteData("ACC_D", "")
                Call DeleteData("ACC_E", "")
                Call DeleteData("ACC_K", "")
                Call DeleteData("ACC_S", "")
                Call DeleteData("ACC_T", "")
                Call DeleteData("ACC_X", "")
                Call DeleteData("ACC_Y", "")
                Call DeleteData("ACC_Z", "")
                Call DeleteData("Emp_A", "")
                Call DeleteData("Emp_B", "")
                Call DeleteData("Emp_C", "")
                Call DeleteData("Emp_S", "")
                Call DeleteData("Employee", "")
                Call DeleteData("Phones", "")
                Call DeleteData("Stock_A", "")
                Call DeleteData("Stock_B", "")
                Call DeleteData("Stock_C", "")
                Call DeleteData("Stock_D", "")
                Call DeleteData("Stock_F", "")
                Call DeleteData("Stock_G", "")
                Call DeleteData("Stock_I", "")
                Call DeleteData("Stock_J", "")
                Call DeleteData("Stock_L", "")
                Call DeleteData("Stock_M", "")
                Call DeleteData("Stock_V", "")
                Call DeleteData("Stock_W", "")

                ' Loads the rows after the head row up to the block end in Number order, skipping
                ' Delete commands. This load must come before Insert_Befor_Update, because its
                ' Case 33 reads the first loaded row.
                Call Read_To_His_DataSet("Select * From " & HTable.Text & " Where [Number] > " & T_NumRec & " And [Number] <= " & tNumInv & " And [CommandType] <> 'Delete' Order By [Number]", HTable.Text, DS)
                ' Update rows, and rows with CodeInv 31 or 33 whatever their type, get records
                ' added through Insert_Befor_Update before the replay.
                If DG(9, DG.CurrentRow.Index).Value = "Update" Or Val(DG(11, DG.CurrentRow.Index).Value) = 31 Or Val(DG(11, DG.CurrentRow.Index).Value) = 33 Then
                    Call Insert_Befor_Update()
                End If
                ' Each row's SCommand text is executed as a command on the history connection with
                ' a 500-second timeout. CodeInv and tNoInv are overwritten on every row, so after
                ' the loop they hold the last row's values.
                For ICount As Integer = 0 To DS.Tables(HTable.Text).Rows.Count - 1
                    SSCommand = DS.Tables(HTable.Text).Rows(ICount)("SCommand").ToString
                    CodeInv = DS.Tables(HTable.Text).Rows(ICount)("CodeInv").ToString
                    tNoInv = DS.Tables(HTable.Text).Rows(ICount)("MasterKey2").ToString
                    If DatabaseType = 1 Then
                        His_AccessCmd = New OleDb.OleDbCommand(SSCommand, His_AccessConnection)
                        His_AccessCmd.CommandTimeout = 500
                        His_AccessCmd.ExecuteNonQuery()
                    Else
                        His_GSQLCmd = New SqlClient.SqlCommand(SSCommand, His_GSQLConnection)
                        His_GSQLCmd.CommandTimeout = 500
                        His_GSQLCmd.ExecuteNonQuery()
                    End If
                Next

                ' T_NumRec, tNumInv and tCodeInv are reset before any form opens, which discards
                ' the values Insert_Befor_Update stored in them.
                T_NumRec = 0 : tNumInv = 0 : tCodeInv = -1
                ' The form is picked first by command type and command text, then by the grid's
                ' CodeInv in column 11. Most branches clear the form's GSearch slot and set its
                ' New_Edit slot to False before showing it modally.
                If DG(9, DG.CurrentRow.Index).Value = "Attach" Then
                    Dim fte As FrmDocE = New FrmDocE
                    fte.ShowDialog(Me)
                ElseIf DG(8, DG.CurrentRow.Index).Value Like "المصاريف التفصيلية - *" Or _
                        DG(8, DG.CurrentRow.Index).Value Like "Expenses - *" Then
                    Dim fse As FrmSME06 = New FrmSME06
                    fse.TNew_Edit = False : fse.ShowDialog(Me)
                ElseIf DG(8, DG.CurrentRow.Index).Value Like "قيد مصاريف - *" Or _
                        DG(8, DG.CurrentRow.Index).Value Like "Expense Voucher - *" Then
                    Dim fse As FrmSME07 = New FrmSME07
                    fse.TNew_Edit = False : fse.ShowDialog(Me)
                Else
                    Select Case Val(DG(11, DG.CurrentRow.Index).Value)
                        Case 1
                            Dim fae1 As FrmANE01 = New FrmANE01
                            GSearch(0) = "" : New_Edit(0) = False : fae1.ShowDialog(Me)
                        Case 2
                            Dim fae2 As FrmANE02 = New FrmANE02
                            GSearch(1) = "" : New_Edit(4) = False : fae2.ShowDialog(Me)
                        Case 3
                            Dim fae3 As FrmANE03 = New FrmANE03
                            GSearch(2) = "" : New_Edit(5) = False : fae3.ShowDialog(Me)
                        Case 4
                            Dim fae4 As FrmANE04 = New FrmANE04
                            GSearch(3) = "" : New_Edit(1) = False : fae4.ShowDialog(Me)
                        Case 5, 103
                            ' For CodeInv 5 and 103, the command text picks one of the table
                            ' forms. The additions-list pattern opens no form, and any other text
                            ' falls back to FrmBNE1.
                            If DG(8, DG.CurrentRow.Index).Value Like "جدول الباركود الإضافي - *" Or _
                                DG(8, DG.CurrentRow.Index).Value Like "Other BarCode Table - *" Then
                                Dim fba1 As FrmBME1 = New FrmBME1
                                fba1.NewEdit = False : fba1.ShowDialog(Me)
                            ElseIf DG(8, DG.CurrentRow.Index).Value Like "جدول نسب الحسم بحسب التاريخ - *" Or _
                                DG(8, DG.CurrentRow.Index).Value Like "Table Of Discount Rates By Bate - *" Then
                                Dim fba2 As FrmBME2 = New FrmBME2
                                fba2.NewEdit = False : fba2.ShowDialog(Me)
                            ElseIf DG(8, DG.CurrentRow.Index).Value Like "جدول الحد الأدنى بحسب المستودع - *" Or _
                            DG(8, DG.CurrentRow.Index).Value Like "Minimum Table According To Warehouse - *" Then
                                Dim fba3 As FrmBME3 = New FrmBME3
                                fba3.NewEdit = False : fba3.ShowDialog(Me)
                            ElseIf DG(8, DG.CurrentRow.Index).Value Like "جدول إضافات الوجبات - *" Or _
                            DG(8, DG.CurrentRow.Index).Value Like "Additions List - *" Then
                            Else
                                Dim fba4 As FrmBNE1 = New FrmBNE1
                                GSearch(4) = "" : New_Edit(3) = False : fba4.ShowDialog(Me)
                            End If
                        Case 6
                            Dim fce3 As FrmCNE3 = New FrmCNE3
                            New_Edit(6) = False : fce3.ShowDialog(Me)
                        Case 7
                            If DG(8, DG.CurrentRow.Index).Value = "تعديل قائمة العملات الخاصة بسند أو فاتورة" Or _
                                DG(8, DG.CurrentRow.Index).Value = "Modifying List Of Currencies For Voucher Or Invoice" Then
                                Dim fce4 As FrmMoneyE = New FrmMoneyE
                                fce4.ShowDialog(Me)
                            Else
                                Dim fce4 As FrmCNE4 = New FrmCNE4
                                New_Edit(6) = False : fce4.ShowDialog(Me)
                            End If
                        Case 8
                            Dim fce6 As FrmCNE6 = New FrmCNE6
                            New_Edit(6) = False : fce6.ShowDialog(Me)
                        Case 9
                            Dim fce7 As FrmCNE7 = New FrmCNE7
                            New_Edit(6) = False : fce7.ShowDialog(Me)
                        Case 10
                            Dim fbn3 As FrmBNE3 = New FrmBNE3
                            GSearch(12) = "" : New_Edit(2) = False : tCodeInv = 10 : fbn3.ShowDialog(Me)
                        Case 11
                            Dim fqn1 As FrmQNE1 = New FrmQNE1
                            GSearch(8) = "" : New_Edit(10) = False : fqn1.ShowDialog(Me)
                        Case 12
                            Dim fqn2 As FrmQNE2 = New FrmQNE2
                            GSearch(9) = "" : New_Edit(11) = False : fqn2.ShowDialog(Me)
                        Case 13, 15
                            Dim fqn3 As FrmQNE3 = New FrmQNE3
                            GSearch(10) = "" : New_Edit(12) = False : fqn3.ShowDialog(Me)
                        Case 14
                            If DG(8, DG.CurrentRow.Index).Value Like "حركة مستندات - *" Or _
                                DG(8, DG.CurrentRow.Index).Value Like "Documents Movement - *" Then
                                Dim fqn6 As FrmQNE6 = New FrmQNE6
                                GSearch(16) = "" : New_Edit(21) = False : fqn6.ShowDialog(Me)
                            Else
                                Dim fqn5 As FrmQNE5 = New FrmQNE5
                                GSearch(15) = "" : New_Edit(14) = False : fqn5.ShowDialog(Me)
                            End If
                        Case 18
                            Dim fsn11 As FrmVELLANO11 = New FrmVELLANO11
                            GSearch(5) = "" : New_Edit(9) = False : fsn11.ShowDialog(Me)
                        Case 19
                            Dim fsn12 As FrmVELLANO12 = New FrmVELLANO12
                            GSearch(6) = "" : New_Edit(8) = False : fsn12.ShowDialog(Me)
                        Case 20
                            If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى فاتورة - *" Or _
                                DG(8, DG.CurrentRow.Index).Value Like "Change To Invoice - *" Then
                                ' Here CodeInv is the last replayed row's code, not the grid's: 1
                                ' or 3 opens FrmVELLANO11, and any other value opens FrmVELLANO12.
                                If CodeInv = 1 Or CodeInv = 3 Then
                                    Dim fsn11 As FrmVELLANO11 = New FrmVELLANO11
                                    GSearch(5) = "" : New_Edit(9) = False : fsn11.ShowDialog(Me)
                                Else
                                    Dim fsn12 As FrmVELLANO12 = New FrmVELLANO12
                                    GSearch(6) = "" : New_Edit(8) = False : fsn12.ShowDialog(Me)
                                End If
                            Else
                                Dim fsn13 As FrmVELLANO13 = New FrmVELLANO13
                                GSearch(7) = "" : New_Edit(7) = False : fsn13.ShowDialog(Me)
                            End If
                        Case 21
                            If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى مذكرة - *" Or _
                                DG(8, DG.CurrentRow.Index).Value Like "Change To Note - *" Then
                                Dim fsn13 As FrmVELLANO13 = New FrmVELLANO13
                                GSearch(7) = "" : New_Edit(7) = False : fsn13.ShowDialog(Me)
                            Else
                                Dim fsn20 As FrmVELLANO20 = New FrmVELLANO20
                                GSearch(11) = "" : New_Edit(18) = False : fsn20.ShowDialog(Me)
                            End If
                        Case 22
                            Dim fsn30 As FrmVELLANO30 = New FrmVELLANO30
                            GSearch(14) = "" : New_Edit(15) = False : fsn30.ShowDialog(Me)
                        Case 23
                            Dim fsn40 As FrmVELLANO40 = New FrmVELLANO40
                            GSearch(17) = "" : New_Edit(16) = False : fsn40.ShowDialog(Me)
                        Case 24
                            ' The CodeInv tests run in order against the last replayed row's code;
                            ' for example, 21 opens FrmVELLANO40, and an unlisted value such as 7
                            ' opens FrmVELLANO50.
                            If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى فاتورة - *" Or _
                                DG(8, DG.CurrentRow.Index).Value Like "Change To Invoice - *" Then
                                If CodeInv = 1 Or CodeInv = 3 Then
                                    Dim fsn11 As FrmVELLANO11 = New FrmVELLANO11
                                    GSearch(5) = "" : New_Edit(9) = False : fsn11.ShowDialog(Me)
                                ElseIf CodeInv = 0 Or CodeInv = 2 Then
                                    Dim fsn12 As FrmVELLANO12 = New FrmVELLANO12
                                    GSearch(6) = "" : New_Edit(8) = False : fsn12.ShowDialog(Me)
                                ElseIf CodeInv = 3 Or CodeInv = 4 Or CodeInv = 5 Then
                                    Dim fsn13 As FrmVELLANO13 = New FrmVELLANO13
                                    GSearch(7) = "" : New_Edit(7) = False : fsn13.ShowDialog(Me)
                                ElseIf CodeInv = 21 Then
                                    Dim fsn40 As FrmVELLANO40 = New FrmVELLANO40
                                    GSearch(17) = "" : New_Edit(16) = False : fsn40.ShowDialog(Me)
                                Else
                                    Dim fsn50 As FrmVELLANO50 = New FrmVELLANO50
                                    GSearch(11) = "" : New_Edit(18) = False : fsn50.ShowDialog(Me)
                                End If
                            Else
                                Dim fsn50 As FrmVELLANO50 = New FrmVELLANO50
                                GSearch(11) = "" : New_Edit(18) = False : fsn50.ShowDialog(Me)
                            End If
                        Case 25
                            Dim fsn61 As FrmVELLANO61 = New FrmVELLANO61
                            GSearch(18) = "" : New_Edit(13) = False : fsn61.ShowDialog(Me)
                        Case 26
                            If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى فاتورة - *" Or _
                                DG(8, DG.CurrentRow.Index).Value Like "Change To Invoice - *" Then
                                Dim fsn61 As FrmVELLANO61 = New FrmVELLANO61
                                GSearch(18) = "" : New_Edit(13) = False : fsn61.ShowDialog(Me)
                            Else
                                Dim fsn63 As FrmVELLANO63 = New FrmVELLANO63
                                GSearch(19) = "" : New_Edit(19) = False : fsn63.ShowDialog(Me)
                            End If
                        Case 27
                            Dim fsn70 As FrmVELLANO70 = New FrmVELLANO70
                            GSearch(20) = "" : New_Edit(31) = False : fsn70.ShowDialog(Me)
                        Case 28
                            Dim fsn80 As FrmVELLANO80 = New FrmVELLANO80
                            GSearch(21) = "" : New_Edit(33) = False : fsn80.ShowDialog(Me)
                        Case 29
                            Dim fen1 As FrmENE1 = New FrmENE1
                            GSearch(22) = "" : New_Edit(23) = False : fen1.ShowDialog(Me)
                        Case 30
                            Dim fen7 As FrmENE7 = New FrmENE7
                            New_Edit(25) = False : fen7.ShowDialog(Me)
                        Case 31
                            Dim fen3 As FrmENE3 = New FrmENE3
                            GSearch(23) = "" : New_Edit(24) = False : fen3.ShowDialog(Me)
                        Case 32
                            Dim fen4 As FrmENE4 = New FrmENE4
                            GSearch(24) = "" : New_Edit(26) = False : fen4.ShowDialog(Me)
                        Case 33
                            Dim fen5 As FrmENE5 = New FrmENE5
                            GSearch(25) = "" : New_Edit(27) = False : fen5.ShowDialog(Me)
                        Case 34
                            Dim fen6 As FrmENE6 = New FrmENE6
                            GSearch(26) = "" : New_Edit(28) = False : fen6.ShowDialog(Me)
                        Case 35
                            Dim fzne40 As FrmZNE40 = New FrmZNE40
                            GSearch(27) = "" : New_Edit(22) = False : fzne40.ShowDialog(Me)
                        Case 36
                            Dim fzne60 As FrmZNE60 = New FrmZNE60
                            GSearch(28) = "" : New_Edit(29) = False : fzne60.ShowDialog(Me)
                        Case 37
                            Dim fzne70 As FrmZNE70 = New FrmZNE70
                            GSearch(29) = "" : New_Edit(30) = False : fzne70.ShowDialog(Me)
                    End Select
                End If
                OpenHistory = False
            End If
            ' DS is cleared whether or not a replay took place.
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Adds records through Add_Empty_Rec before an update is replayed, choosing the table and
    ''' arguments from the grid row's CodeInv and passing the saved master keys and UUID. The
    ''' results go into T_NumRec and tNumInv, which Open_Form resets after the replay. Codes not
    ''' listed here add nothing.
    ''' </summary>
    Private Sub Insert_Befor_Update()
        Select Case Val(DG(11, DG.CurrentRow.Index).Value)
            Case 1, 2, 3 : T_NumRec = Add_Empty_Rec(10, "ACC_A", 0, tMasterKey1, "", T_UUID) ' ACC_A
            Case 4 : T_NumRec = Add_Empty_Rec(19, "ACC_B", 0, tMasterKey1, "", T_UUID) ' ACC_B
            Case 5, 103 : T_NumRec = Add_Empty_Rec(1, "Stock_A", 0, tMasterKey1, "", T_UUID) ' Stock_A
            Case 6 : T_NumRec = Add_Empty_Rec(17, "Stock_W", 0, tMasterKey1, "", T_UUID) ' Stock_W
            Case 7 ' Currencies
                ' Currency rows add an ACC_Y record only when the second master key is empty.
                If tMasterKey2 = "" Then
                    T_NumRec = Add_Empty_Rec(16, "ACC_Y", 0, tMasterKey1, "", T_UUID) ' ACC_Y
                End If
            Case 8 : T_NumRec = Add_Empty_Rec(17, "Stock_V", 0, tMasterKey1, "", T_UUID) ' Stock_V
            Case 9 : T_NumRec = Add_Empty_Rec(9, "ACC_Z", 0, tMasterKey1, "", T_UUID) ' ACC_Z
            ' These codes add a Stock_F record and an ACC_D record, both given the two master
            ' keys.
            Case 10, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27 ' Purchases_Expenses_Returned
                T_NumRec = Add_Empty_Rec(13, "Stock_F", 0, tMasterKey1, tMasterKey2, T_UUID) ' Stock_F
                tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID)  ' ACC_D
            Case 11, 12, 13, 15 ' Sales_Expenses_Returned
                tNumInv = Add_Empty_Rec(12, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID) ' ACC_D
            Case 14 ' Sales_Movement_Documents
                If DG(8, DG.CurrentRow.Index).Value Like "حركة مستندات - *" Or _
                    DG(8, DG.CurrentRow.Index).Value Like "Documents Movement - *" Then
                    T_NumRec = Add_Empty_Rec(5, "ACC_S", 0, tMasterKey1, tMasterKey2, T_UUID) ' ACC_S
                Else
                    T_NumRec = Add_Empty_Rec(3, "ACC_K", 0, tMasterKey1, tMasterKey2, T_UUID) ' ACC_K
                End If
                tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID) ' ACC_D
            Case 28 ' PurchasesReturn
                T_NumRec = Add_Empty_Rec(13, "Stock_F", 0, tMasterKey1, tMasterKey2, T_UUID) ' Stock_F
                ' The second call overwrites T_NumRec, so after this case it holds the Stock_L
                ' result.
                T_NumRec = Add_Empty_Rec(14, "Stock_L", 0, tMasterKey1, tMasterKey2, T_UUID) ' Stock_L
                tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID) ' ACC_D
            Case 29 ' Employee_Loan
                T_NumRec = Add_Empty_Rec(19, "ACC_B", 0, tMasterKey1, "", T_UUID) ' ACC_B
                tNumInv = Add_Empty_Rec(27, "Employee", 0, tMasterKey1, "", T_UUID) ' Employee
            Case 30 ' Employee_Days_Off
                T_NumRec = Add_Empty_Rec(11, "Emp_S", 0, tMasterKey1, "", T_UUID) ' Emp_S
            Case 31 ' Employee_Attendance
                ' The second master key is parsed as a date and reformatted with S_Date before it
                ' is passed.
                T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, tMasterKey1, Format(CDate(tMasterKey2), S_Date), T_UUID) ' Emp_A
            Case 32, 34 ' EmployeeSalary
                T_NumRec = Add_Empty_Rec(20, "Emp_B", 0, tMasterKey1, tMasterKey2, T_UUID) ' Emp_B
                tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID) ' ACC_D
            Case 33 ' Return_Salary
                T_NumRec = Add_Empty_Rec(20, "Emp_B", 0, tMasterKey1, tMasterKey2, T_UUID) ' Emp_B
                ' DS must already hold the block rows here. When the first of them belongs to
                ' ACC_E, the ACC_D record gets the text between the first pair of single quotes in
                ' its SCommand instead of T_UUID. For example, "Update ACC_E Set X = 'k1' Where
                ' ..." splits on quotes into "Update ACC_E Set X = ", "k1", ..., so "k1" is
                ' passed.
                If DS.Tables(HTable.Text).Rows.Count > 0 Then
                    If DS.Tables(HTable.Text).Rows(0)("TableName").ToString = "ACC_E" Then
                        Dim tlinvno() As String
                        tlinvno = DS.Tables(HTable.Text).Rows(0)("SCommand").ToString.Split("'")
                        tNumInv = Add_Empty_Rec(12, "ACC_D", 0, tMasterKey1, tMasterKey2, tlinvno(1)) ' ACC_D
                    End If
                End If
            Case 35 ' Info_Phone
                T_NumRec = Add_Empty_Rec(8, "Phones", 0, tMasterKey1, tMasterKey2, T_UUID) ' Phones
            Case 36, 37 ' Types_Of_Annual_Leaves
                T_NumRec = Add_Empty_Rec(21, "Employee", 0, tMasterKey1, "", T_UUID) ' Employee
        End Select
    End Sub
End Class
