' Browses a history table of stored commands, filtered by date range, text fields, export flag and
' command code. From it the user can print, export to Excel, purge a date range, clear the export
' mark on a group, or replay a group and open the editing form that matches it. Flex_Ref is the
' one refresh path: Reading_Record turns the filter controls into a WHERE clause, and Flex_Ref
' binds the result to DG in a fixed column order that later handlers read by index. Records form
' groups of consecutive Number values: a header with SerialNo 0, then rows with non-zero SerialNo.
' S_Send and Open_Form walk forward through these numbers, and the DS scratch dataset is shared by
' Open_Form and Insert_Befor_Update.
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.MdlConnection
Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class FrmHisAA
   ''' <summary>
   ''' Scratch dataset reused by S_Send, Open_Form and Insert_Befor_Update. Open_Form loads the
   ''' group rows into it before calling Insert_Befor_Update, and case 33 there reads that data. It
   ''' is cleared after each use.
   ''' </summary>
   Dim DS As New DataSet
   ''' <summary>
   ''' CodeInv of the most recently replayed row. Open_Form resets it to 0, then overwrites it for
   ''' each replayed row, so after the loop it holds the last row's code, which cases 20 and 24 use
   ''' to pick a form.
   ''' </summary>
   Dim CodeInv As Integer
   ''' <summary>
   ''' Text of the stored SQL statement currently being replayed by Open_Form.
   ''' </summary>
   Dim SSCommand As String
   ''' <summary>
   ''' DT is the grid's data source, filled by Flex_Ref and emptied when the form closes.
   ''' </summary>
   Dim DT, DT1 As New DataTable
   ''' <summary>
   ''' Guard flag that stays False while Me_Load sets up the controls, so the change handlers that
   ''' call Flex_Ref do nothing until loading is complete.
   ''' </summary>
   Dim Is_SP As Boolean = False
   ''' <summary>
   ''' SWhere receives the WHERE clause from Reading_Record. STable holds the selected column list.
   ''' tMasterKey1 and tMasterKey2 hold the clicked row's keys for Insert_Befor_Update.
   ''' </summary>
   Dim SWhere, STable, tMasterKey1, tMasterKey2 As String
   ''' <summary>
   ''' Fills captions from the localized text arrays. Auto_Size calls Read_TAdditional(5) first, so
   ''' TAdditional05 is populated before this runs.
   ''' </summary>
   Private Sub C_Labels()
      Me.Text = TAdditional05(118) + " ..."
      Label6.Text = TAdditional05(40) + " : "
      Label5.Text = TAdditional05(41) + " : "
      Label1.Text = TAdditional05(119) + " : "
      Label18.Text = TAdditional05(120) + " : "
      Label2.Text = TAdditional05(121) + " : "
      Label8.Text = TAdditional05(122) + " : "

      Label4.Text = TAdditional05(65) + " : "
      Label3.Text = TAdditional05(123) + " : "

      Label7.Text = TAdditional05(129) + " : "
      Label9.Text = TAdditional05(130) + " : "
      CheckBox1.Text = TAdditional05(124)
      CheckBox2.Text = TAdditional05(125)
      TQty.ToolTipText = TAdditional05(126)
      GroupBox1.Text = " " + LCommand(24) + " "

      S_Cancel.Text = LCommand(9)
      P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
      P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
      P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
      P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
   End Sub

   ''' <summary>
   ''' Builds the WHERE clause into S1, which is passed ByRef. Single quotes in user text are
   ''' doubled so the text stays inside its string literal. Empty text boxes still add a LIKE '%%'
   ''' test, which puts no limit on non-null values.
   ''' </summary>
   Private Sub Reading_Record(ByRef S1 As String)
      On Error Resume Next
      ' DatabaseType 1 uses the OleDb objects elsewhere in this form, so dates are wrapped in #
      ' here. The other database type gets quoted dates and an N'' Unicode literal for the command
      ' text.
      If MdlConnection.DatabaseType = 1 Then
         S1 = " Where [LastDate] Between #" + Format(FDate.Value, R_Date) + "#" + " And #" +
             Format(TDate.Value, R_Date) + "#"
         S1 += " And [SCommand] Like '%" + Replace(ASearch.Text, "'", "''") + "%'"
      Else
         S1 = " Where [LastDate] Between '" + Format(FDate.Value, R_Date) + "'" + " And '" +
             Format(TDate.Value, R_Date) + "'"
         S1 += " And [SCommand] Like N'%" + Replace(ASearch.Text, "'", "''") + "%'"
      End If
      S1 += " And [UserName] Like '%" + Replace(UserName.Text, "'", "''") + "%'"
      S1 += " And [MasterKey1] Like '%" + Replace(MasterKey1.Text, "'", "''") + "%'"
      S1 += " And [MasterKey2] Like '%" + Replace(MasterKey2.Text, "'", "''") + "%'"
      ' Only group header records (SerialNo 0) are listed. The detail rows of a group are reached
      ' later by walking forward through Number.
      S1 += " And [SerialNo] = 0"
      ' Restricts the list to entries recorded for the current data file name.
      S1 += " And [TableName] = '" + Safe_Datafile(DataName) + "'"

      If S_UUID.Text <> "" Then S1 += " And [UUID] = '" + Replace(S_UUID.Text, "'", "''") + "'"
      If PartName.Text <> "" Then S1 += " And [PartName] = '" + Replace(PartName.Text, "'", "''") + "'"
      If CommandType.Text <> "" Then S1 += " And [CommandType] = '" + Replace(CommandType.Text, "'", "''") + "'"
      ' Filters by the combo's SelectedIndex, so the item order in SCommand must match the CodeInv
      ' numbering. Text that matches no item gives an index of -1.
      If SCommand.Text <> "" Then S1 &= " And [CodeInv] = " & SCommand.SelectedIndex

      ' If both boxes are checked, the clause requires IsExport = 'X' and IsExport <> 'X' at once,
      ' so no rows are returned.
      If CheckBox1.Checked Then S1 += " And [IsExport] = 'X'"
      If CheckBox2.Checked Then S1 += " And [IsExport] <> 'X'"

      If Is_SP = False Then S1 += " And [Number] = 0"
      ' The finished clause is passed through Replace_Sql for the non-OleDb database. This happens
      ' after every piece has been appended.
      If MdlConnection.DatabaseType <> 1 Then S1 = MdlConnection.Replace_Sql(S1)
   End Sub

   ''' <summary>
   ''' Loads the texts and labels, then sizes the form 20 pixels inside the main window.
   ''' Read_History_Tables is called before Me_Load adds HistoryTableList to HTable.
   ''' </summary>
   Private Sub Auto_Size()
      Read_TAdditional(5)
      C_Labels()
      HTable.Items.Clear()
      Me.Top = 20 : Me.Left = 20
      Me.Width = FrmMain.ToolStrip1.Width - 40
      Me.Height = FrmMain.Height - 40
      Read_History_Tables()
   End Sub

   Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
      ' Keeps the record-count label at one third of the SubTotal strip's width whenever the form
      ' is resized.
      TQty.Width = SubTotal.Width / 3
   End Sub

   ''' <summary>
   ''' Print (P06) and Excel export (P09) are enabled only while the grid has rows. Clipboard copy
   ''' with headers follows the print state, so an empty grid cannot be copied.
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

      If P06.Enabled Then
         DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
      Else
         DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
      End If
   End Sub
   ''' <summary>
   ''' Reloads the grid. It does nothing during load (Is_SP False) or when HTable.Text is rejected
   ''' by Plain_Table. Unbinding DG first avoids column events against the old table while DT is
   ''' refilled.
   ''' </summary>
   Private Sub Flex_Ref()
      On Error Resume Next
      If Is_SP = False Then Exit Sub
      If Not Plain_Table(HTable.Text) Then Exit Sub
      DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection()
      DG.DataSource = Nothing : Me.Cursor = Cursors.WaitCursor
      Reading_Record(SWhere)
      ' The column order fixes DG indices used across the form: 0 Number, 1 PartName, 2 UserName,
      ' 3 LastDate, 4 LastTime, 5 MasterKey1, 6 MasterKey2, 7 the localized HistoryList note for
      ' the row's CodeInv, 8 SCommand, 9 CommandType, 10 IsExport, 11 CodeInv, 12 UUID. Reordering
      ' these breaks S_Send, Open_Form and Insert_Befor_Update.
      STable = "[PartName], [UserName], [LastDate], [LastTime], [MasterKey1], " _
            & "[MasterKey2], (Select Note" & xLang & " From [HistoryList] Where HistoryList.Number = " _
            & HTable.Text & ".CodeInv) AS SSSCommand, [SCommand], [CommandType], " _
            & "[IsExport], [CodeInv], [UUID]"
      ' Ordering by Number keeps group headers in the sequence they were recorded.
      Read_To_His_DataTable("SELECT [Number], " + STable + " FROM " + HTable.Text + SWhere + " Order By [Number]", DT)
      DG.DataSource = DT : S_Enabled()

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

      ' Number (0), CodeInv (11) and UUID (12) are hidden but still read by the row actions.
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

      DG.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
      ' The count shown here also becomes the printed footer in P06_Click.
      If DG.RowCount > 0 Then
         TQty.Text = TAdditional05(126) & " : " & DG.Rows.Count
      Else
         TQty.Text = TAdditional05(126) + " : 0"
      End If
      Me.Cursor = Cursors.Default
   End Sub

   Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
            Handles DG.CellFormatting
      ' Sets the same alternating row colors on every formatting event, giving light green rows
      ' alternating with white.
      DG.DefaultCellStyle.BackColor = Color.LightGreen
      DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
   End Sub

   Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
      If e.KeyCode = Keys.Escape Then Me.Close()
      ' F5 forces a refresh without changing any filter.
      If e.KeyCode = Keys.F5 Then Flex_Ref()
   End Sub
   Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' Is_SP stays False while the checkboxes, HTable and other combos are set, because those
      ' settings raise the change events that would otherwise refresh. It is switched on just
      ' before the single initial refresh.
      Is_SP = False : Auto_Size()
      Read_His_Command(SCommand)
      CheckBox1.Checked = False : CheckBox2.Checked = False : SCommand.Text = ""

      HTable.Items.AddRange(HistoryTableList) : HTable.Text = HistoryTable
      ' The default range is today only, and the UUID filter starts empty.
      FDate.Value = Now.Date : TDate.Value = Now.Date : S_UUID.Text = ""
      Read_His_PartName(PartName, HTable.Text) : PartName.Text = "" : CommandType.Text = ""
      Is_SP = True : Flex_Ref()
   End Sub
   Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                Handles Me.FormClosing
      ' Releases the loaded history rows when the form closes.
      DT.Clear()
   End Sub
   '============================================================================
   Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
      Me.Close()
   End Sub
   Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
      ' Header and Footer are set before printing so the printout carries the form title and the
      ' record count.
      Header = "* " + TAdditional05(118) + " *" : Footer = TQty.Text

      ClassPrinterA.Print_DataGridView(DG)
   End Sub
   Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
      ' A left click resets the date range for the selected table through Get_Dates, then
      ' refreshes.
      Get_Dates(FDate.Value, TDate.Value, HTable.Text, 10)
      Flex_Ref()
   End Sub
   Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
      ExpExcelA.DG = DG
      ExpExcelA.ViewHide = True
      ExpExcelA.ShowDialog(Me)
   End Sub

   ''' <summary>
   ''' A right click on P07 purges history. The earliest LastDate in the table and today's date
   ''' become the default range offered by OptionsA.
   ''' </summary>
   Private Sub P07_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                  Handles P07.MouseDown
      On Error Resume Next
      ' Only the right button continues. Plain_Table must accept the table name before it is put
      ' into SQL.
      MyBase.OnMouseDown(e) : Dim SS As String
      If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
      If Not Plain_Table(HTable.Text) Then Exit Sub
      If MdlConnection.DatabaseType = 1 Then
         His_AccessDR = Nothing
         His_AccessCmd.CommandType = System.Data.CommandType.Text
         His_AccessCmd.CommandText = "SELECT Min(LastDate) AS A FROM " + HTable.Text
         His_AccessDR = His_AccessCmd.ExecuteReader
         His_AccessDR.Read()
         If His_AccessDR.HasRows Then
            F_Date = His_AccessDR.Item("A")
         Else
            F_Date = Now.Date
         End If
         His_AccessDR.Close()
      Else
         His_GDR = Nothing
         His_GSQLCmd.CommandType = System.Data.CommandType.Text
         His_GSQLCmd.CommandText = "SELECT Min(LastDate) AS A FROM " + HTable.Text
         His_GDR = His_GSQLCmd.ExecuteReader
         His_GDR.Read()
         If His_GDR.HasRows Then
            F_Date = His_GDR.Item("A")
         Else
            F_Date = Now.Date
         End If
         His_GDR.Close()
      End If
      ' OptionsA.Tag = 17 selects the mode in which OptionsA is shown for this purge.
      T_Date = Now.Date : OptionsA.Tag = 17
      If OptionsA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
         ' Deletion needs both the range dialog's OK and a Yes to the critical warning.
         If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) _
               = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor : Application.DoEvents()
            If MdlConnection.DatabaseType = 1 Then
               ' Deletes every row of the selected table whose LastDate is in the chosen range,
               ' regardless of TableName, SerialNo or export flag. The 1000-second timeout allows
               ' for large tables. The grid keeps the old rows until the next refresh.
               SS = "Delete From " + HTable.Text + " Where [LastDate] Between #" _
                        + Format(OptionsA.FDate.Value, R_Date) + "#" _
                        + " And #" + Format(OptionsA.TDate.Value, R_Date) + "#"
               His_AccessCmd = New OleDb.OleDbCommand(SS, His_AccessConnection) : His_AccessCmd.CommandTimeout = 1000
               His_AccessCmd.ExecuteNonQuery()
            Else
               SS = "Delete From " + HTable.Text + " Where [LastDate] Between '" _
                        + Format(OptionsA.FDate.Value, R_Date) + "'" _
                        + " And '" + Format(OptionsA.TDate.Value, R_Date) + "'"
               His_GSQLCmd = New SqlClient.SqlCommand(SS, His_GSQLConnection) : His_GSQLCmd.CommandTimeout = 1000
               His_GSQLCmd.ExecuteNonQuery()
            End If
            Me.Cursor = Cursors.Default
         End If
      End If

   End Sub

   Private Sub PartName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                Handles PartName.KeyDown, SCommand.KeyDown, CommandType.KeyDown, FDate.KeyDown, _
                TDate.KeyDown, MasterKey1.KeyDown, MasterKey2.KeyDown, UserName.KeyDown, ASearch.KeyDown, HTable.KeyDown
      ' Pressing Enter in any filter field, including the date pickers and the table combo,
      ' applies all filters at once.
      If e.KeyCode = Keys.Enter Then Flex_Ref()
   End Sub

   Private Sub PartName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles PartName.SelectedIndexChanged, SCommand.SelectedIndexChanged, CommandType.SelectedIndexChanged
      ' Choosing an item in these combos refreshes straight away, but only once loading has
      ' finished.
      If Is_SP = True Then Flex_Ref()
   End Sub

   Private Sub HTable_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles HTable.SelectedIndexChanged
      ' Switching tables reloads its date range and part-name list before querying, so the filters
      ' match the new table.
      If Is_SP = True Then
         Get_Dates(FDate.Value, TDate.Value, HTable.Text, 10)
         Read_His_PartName(PartName, HTable.Text)
         Flex_Ref()
      End If
   End Sub

   Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
               Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
      ' Either export checkbox refreshes on change; see Reading_Record for the case where both are
      ' checked.
      If Is_SP = True Then Flex_Ref()
   End Sub
   Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
      ' Replay is available only when SycVer is set and a row is current.
      If SycVer And DG.CurrentRow IsNot Nothing Then Open_Form()
   End Sub

   ''' <summary>
   ''' A right click shows the row menu. The UUID filter and send items are shown only when the
   ''' current row has a UUID. The grid's current row is used, not the row under the pointer.
   ''' </summary>
   Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
      On Error Resume Next
      If e.Button <> MouseButtons.Right Then Exit Sub
      If DG.RowCount > 0 Then
         If DG(12, DG.CurrentRow.Index).Value = "" Then
            S_UUID.Visible = False : ToolStripMenuItem1.Visible = False
            S_Send.Visible = False : ToolStripMenuItem2.Visible = False
         Else
            S_UUID.Visible = True : ToolStripMenuItem1.Visible = True
            S_Send.Visible = True : ToolStripMenuItem2.Visible = True
         End If
         ' Puts the row's UUID into S_UUID. Clicking that item then filters the list to this UUID
         ' through Reading_Record.
         S_UUID.Text = DG(12, DG.CurrentRow.Index).Value
      End If
      PopMnu.Show(MousePosition.X, MousePosition.Y)
   End Sub

   Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
      If e.KeyCode = Keys.Enter And DG.RowCount > 0 And SycVer Then
         e.SuppressKeyPress = True : Open_Form()
      End If
   End Sub

   Private Sub S_UUID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles S_UUID.Click
      Flex_Ref()
   End Sub

   ''' <summary>
   ''' Clears the export mark on a group. It needs a header with a positive Number whose IsExport is
   ''' 'X' and a Yes to the confirmation, then walks forward from that header record by record.
   ''' </summary>
   Private Sub S_Send_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles S_Send.Click
      On Error Resume Next
      If DG.RowCount <= 0 Then Exit Sub
      If Not Plain_Table(HTable.Text) Then Exit Sub
      T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
      If T_NumRec <= 0 Then Exit Sub
      If DG(10, DG.CurrentRow.Index).Value <> "X" Then Exit Sub
      If MsgBox("هل أنت متأكد ؟", Microsoft.VisualBasic.MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.No Then Exit Sub
      OpenHistory = True
' Each pass reads the record with Number T_NumRec and sets its IsExport to empty. The walk ends
' when a number is missing or a record has SerialNo 0 and exactly the SCommand literal compared
' below. Example: if header 100 is followed by 101 to 104 and 104 carries that marker, records 100
' to 104 are cleared.
Send_ReStart:
      Read_To_His_DataSet("Select * From " + HTable.Text + " Where [Number] = " + CStr(T_NumRec), HTable.Text, DS)
      If DS.Tables(HTable.Text).Rows.Count > 0 Then
         UpDateData(HTable.Text, "[IsExport] = ''", " Where [Number] = " + CStr(T_NumRec))
         If Val(DS.Tables(HTable.Text).Rows(0).Item("SerialNo").ToString) = 0 And _
               DS.Tables(HTable.Text).Rows(0).Item("SCommand").ToString = "انتهاء الأمر" Then GoTo Send_End
         T_NumRec += 1 : GoTo Send_ReStart
      End If
' OpenHistory is True only during the walk. The grid cell is updated directly so the row matches
' the database without a requery.
Send_End:   DS.Clear() : OpenHistory = False
      DG(10, DG.CurrentRow.Index).Value = ""
   End Sub

   Private Sub S_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles S_Cancel.Click
      S_UUID.Text = "" : Flex_Ref()
   End Sub

   ''' <summary>
   ''' Replays a recorded group and opens the form that edits it. Batch operations named in column 8
   ''' set XX to False and are never replayed. The Like patterns need the exact prefix followed by "
   ''' - ", and the plain texts need an exact match.
   ''' </summary>
   Private Sub Open_Form()
      On Error Resume Next
      Dim XX As Boolean = True
      If Not Plain_Table(HTable.Text) Then Exit Sub
      If DG(8, DG.CurrentRow.Index).Value Like "تسليم الطلب - *" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value Like "Order Delivery - *" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value Like "أقساط الفاتورة - *" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value Like "Invoice Installments - *" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value Like "حوالات الفاتورة - *" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value Like "Invoice Transfers - *" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value Like "إقفال عقد مبرم - *" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value Like "Closing Contract - *" Then XX = False

      If DG(8, DG.CurrentRow.Index).Value = "تجميع الفواتير" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value = "Invoices Collecting" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value = "تغيير محتوى حقل باستخدام معادلة" Then XX = False
      If DG(8, DG.CurrentRow.Index).Value = "Change Content Of Field Using An Equation" Then XX = False
      '-----------------------------------------------
      If (DG(9, DG.CurrentRow.Index).Value = "Insert" Or DG(9, DG.CurrentRow.Index).Value = "Update" _
               Or DG(9, DG.CurrentRow.Index).Value = "Attach") And XX _
               And (Val(DG(11, DG.CurrentRow.Index).Value) < 38 Or Val(DG(11, DG.CurrentRow.Index).Value) = 103) _
               And Val(DG(11, DG.CurrentRow.Index).Value) <> 16 And Val(DG(11, DG.CurrentRow.Index).Value) <> 17 Then
         ' Only Insert, Update or Attach entries qualify, with CodeInv below 38 or equal to 103,
         ' and never 16 or 17.
         T_UUID = DG(12, DG.CurrentRow.Index).Value

         tMasterKey1 = DG(5, DG.CurrentRow.Index).Value : tMasterKey2 = DG(6, DG.CurrentRow.Index).Value

         ' Finds the group's last record. Starting at the header, each following Number is read
         ' while its SerialNo is non-zero. Example: header 200, then 201 (SerialNo 1), 202
         ' (SerialNo 2), 203 (SerialNo 0). The loop stops on 203, and the decrement leaves tNumInv
         ' at 202. A header with no detail rows gives tNumInv = T_NumRec, and nothing is replayed.
         T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value) : t_NumInv = 1 : tNumInv = T_NumRec
         Do While t_NumInv <> 0
            tNumInv += 1
            Read_To_His_DataSet("Select * From " + HTable.Text + " Where [Number] = " + CStr(tNumInv), HTable.Text, DS)
            If DS.Tables(HTable.Text).Rows.Count > 0 Then
               t_NumInv = DS.Tables(HTable.Text).Rows(0).Item("SerialNo").ToString
            Else
               t_NumInv = 0
            End If
         Loop
         tNumInv -= 1
         If tNumInv > T_NumRec Then
            ' Each listed table is passed to DeleteData with an empty condition, and OpenHistory
            ' is set, before any stored statement is replayed.
            OpenHistory = True : CodeInv = 0
            DeleteData("ACC_A", "") : DeleteData("ACC_B", "")
            DeleteData("ACC_D", "") : DeleteData("ACC_E", "")
            DeleteData("ACC_K", "") : DeleteData("ACC_S", "")
            DeleteData("ACC_T", "") : DeleteData("ACC_X", "")
            DeleteData("ACC_Y", "") : DeleteData("ACC_Z", "") : DeleteData("Emp_A", "") : DeleteData("Emp_B", "")
            DeleteData("Emp_C", "") : DeleteData("Emp_S", "") : DeleteData("Employee", "") : DeleteData("Phones", "")
            DeleteData("Stock_A", "") : DeleteData("Stock_B", "")
            DeleteData("Stock_C", "") : DeleteData("Stock_D", "") : DeleteData("Stock_F", "")
            DeleteData("Stock_G", "") : DeleteData("Stock_I", "")
            DeleteData("Stock_J", "") : DeleteData("Stock_L", "") : DeleteData("Stock_M", "") : DeleteData("Stock_V", "")
            DeleteData("Stock_W", "")
            ' The range query must run before Insert_Befor_Update, because that method overwrites
            ' T_NumRec and tNumInv. Delete statements of the group are skipped, and the others are
            ' kept in recorded order.
            Read_To_His_DataSet("Select * From " + HTable.Text + " Where [Number] > " + CStr(T_NumRec) _
               + " And [Number] <= " + CStr(tNumInv) + " And [CommandType] <> 'Delete' Order By [Number]", HTable.Text, DS)
            ' Updates, and CodeInv 31 or 33, get empty records created first, keyed by the saved
            ' master keys and UUID, ahead of the replayed statements.
            If DG(9, DG.CurrentRow.Index).Value = "Update" Or Val(DG(11, DG.CurrentRow.Index).Value) = 31 Or Val(DG(11, DG.CurrentRow.Index).Value) = 33 Then
               Insert_Befor_Update()
            End If
            ' Each stored SCommand is run as raw SQL on the history connection, 500 seconds each.
            ' CodeInv and tNoInv end up holding the last row's values.
            For I As Integer = 0 To DS.Tables(HTable.Text).Rows.Count - 1
               SSCommand = DS.Tables(HTable.Text).Rows(I).Item("SCommand").ToString
               CodeInv = DS.Tables(HTable.Text).Rows(I).Item("CodeInv").ToString
               tNoInv = DS.Tables(HTable.Text).Rows(I).Item("MasterKey2").ToString
               If MdlConnection.DatabaseType = 1 Then
                  His_AccessCmd = New OleDb.OleDbCommand(SSCommand, His_AccessConnection)
                  His_AccessCmd.CommandTimeout = 500 : His_AccessCmd.ExecuteNonQuery()
               Else
                  His_GSQLCmd = New SqlClient.SqlCommand(SSCommand, His_GSQLConnection)
                  His_GSQLCmd.CommandTimeout = 500 : His_GSQLCmd.ExecuteNonQuery()
               End If
            Next
            ' These shared values are reset before the form opens; only case 10 sets tCodeInv
            ' again. Attach entries open the document form, and the expense texts open their forms
            ' before the CodeInv switch is considered.
            T_NumRec = 0 : tNumInv = 0 : tCodeInv = -1
            If DG(9, DG.CurrentRow.Index).Value = "Attach" Then
               Dim NewFrm As New FrmDocA : NewFrm.ShowDialog(Me)
            Else
               If DG(8, DG.CurrentRow.Index).Value Like "المصاريف التفصيلية - *" Or DG(8, DG.CurrentRow.Index).Value _
                        Like "Expenses - *" Then
                  Dim NewFrm As New FrmSMA06 : NewFrm.TNew_Edit = False
                  NewFrm.ShowDialog(Me)
               ElseIf DG(8, DG.CurrentRow.Index).Value Like "قيد مصاريف - *" Or DG(8, DG.CurrentRow.Index).Value _
                        Like "Expense Voucher - *" Then
                  Dim NewFrm As New FrmSMA07 : NewFrm.TNew_Edit = False
                  NewFrm.ShowDialog(Me)
               Else
                  ' The form is chosen by the clicked row's CodeInv. Each case clears that form's
                  ' GSearch slot and sets its New_Edit slot to False before showing it modally.
                  Select Case Val(DG(11, DG.CurrentRow.Index).Value)
                     Case 1
                        Dim NewFrm As New FrmANA01
                        GSearch(0) = "" : New_Edit(0) = False : NewFrm.ShowDialog(Me)

                     Case 2
                        Dim NewFrm As New FrmANA02
                        GSearch(1) = "" : New_Edit(4) = False : NewFrm.ShowDialog(Me)

                     Case 3
                        Dim NewFrm As New FrmANA03
                        GSearch(2) = "" : New_Edit(5) = False : NewFrm.ShowDialog(Me)

                     Case 4
                        Dim NewFrm As New FrmANA04
                        GSearch(3) = "" : New_Edit(1) = False : NewFrm.ShowDialog(Me)

                     ' Codes 5 and 103 branch on the command text. The additions-list texts open
                     ' no form at all.
                     Case 5, 103
                        If DG(8, DG.CurrentRow.Index).Value Like "جدول الباركود الإضافي - *" _
                              Or DG(8, DG.CurrentRow.Index).Value Like "Other BarCode Table - *" Then
                           Dim NewFrm As New FrmBMA1 : NewFrm.NewEdit = False
                           NewFrm.ShowDialog(Me)
                        ElseIf DG(8, DG.CurrentRow.Index).Value Like "جدول نسب الحسم بحسب التاريخ - *" _
                                 Or DG(8, DG.CurrentRow.Index).Value Like "Table Of Discount Rates By Bate - *" Then
                           Dim NewFrm As New FrmBMA2
                           NewFrm.NewEdit = False : NewFrm.ShowDialog(Me)

                        ElseIf DG(8, DG.CurrentRow.Index).Value Like "جدول الحد الأدنى بحسب المستودع - *" _
                                 Or DG(8, DG.CurrentRow.Index).Value Like "Minimum Table According To Warehouse - *" Then
                           Dim NewFrm As New FrmBMA3
                           NewFrm.NewEdit = False : NewFrm.ShowDialog(Me)

                        ElseIf DG(8, DG.CurrentRow.Index).Value Like "جدول إضافات الوجبات - *" _
                                 Or DG(8, DG.CurrentRow.Index).Value Like "Additions List - *" Then
                        Else
                           Dim NewFrm As New FrmBNA1
                           GSearch(4) = "" : New_Edit(3) = False : NewFrm.ShowDialog(Me)
                        End If

                     Case 6
                        Dim NewFrm As New FrmCNA3
                        New_Edit(6) = False : NewFrm.ShowDialog(Me)

                     Case 7
                        If DG(8, DG.CurrentRow.Index).Value = "تعديل قائمة العملات الخاصة بسند أو فاتورة" _
                                 Or DG(8, DG.CurrentRow.Index).Value = "Modifying List Of Currencies For Voucher Or Invoice" Then
                           Dim NewFrm As New FrmMoneyA
                           NewFrm.ShowDialog(Me)
                        Else
                           Dim NewFrm As New FrmCNA4
                           New_Edit(6) = False : NewFrm.ShowDialog(Me)
                        End If

                     Case 8
                        Dim NewFrm As New FrmCNA6()
                        New_Edit(6) = False : NewFrm.ShowDialog(Me)

                     Case 9
                        Dim NewFrm As New FrmCNA7()
                        New_Edit(6) = False : NewFrm.ShowDialog(Me)

                     Case 10
                        Dim NewFrm As New FrmBNA3
                        GSearch(12) = "" : New_Edit(2) = False : tCodeInv = 10 : NewFrm.ShowDialog(Me)

                     Case 11
                        Dim NewFrm As New FrmQNA1
                        GSearch(8) = "" : New_Edit(10) = False : NewFrm.ShowDialog(Me)

                     Case 12
                        Dim NewFrm As New FrmQNA2
                        GSearch(9) = "" : New_Edit(11) = False : NewFrm.ShowDialog(Me)

                     Case 13, 15
                        Dim NewFrm As New FrmQNA3
                        GSearch(10) = "" : New_Edit(12) = False : NewFrm.ShowDialog(Me)

                     Case 14
                        If DG(8, DG.CurrentRow.Index).Value Like "حركة مستندات - *" _
                                    Or DG(8, DG.CurrentRow.Index).Value Like "Documents Movement - *" Then
                           Dim NewFrm As New FrmQNA6
                           GSearch(16) = "" : New_Edit(21) = False : NewFrm.ShowDialog(Me)
                        Else
                           Dim NewFrm As New FrmQNA5
                           GSearch(15) = "" : New_Edit(14) = False : NewFrm.ShowDialog(Me)
                        End If

                     Case 18
                        Dim NewFrm As New FrmSNA11
                        GSearch(5) = "" : New_Edit(9) = False : NewFrm.ShowDialog(Me)

                     Case 19
                        Dim NewFrm As New FrmSNA12
                        GSearch(6) = "" : New_Edit(8) = False : NewFrm.ShowDialog(Me)

                     ' For the change-to-invoice texts, the CodeInv of the last replayed row, not
                     ' the clicked row's code, decides which invoice form opens. Case 24 follows
                     ' the same idea.
                     Case 20
                        If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى فاتورة - *" Or DG(8, DG.CurrentRow.Index).Value Like "Change To Invoice - *" Then
                           If CodeInv = 1 Or CodeInv = 3 Then
                              Dim NewFrm As New FrmSNA11
                              GSearch(5) = "" : New_Edit(9) = False : NewFrm.ShowDialog(Me)
                           Else
                              Dim NewFrm As New FrmSNA12
                              GSearch(6) = "" : New_Edit(8) = False : NewFrm.ShowDialog(Me)
                           End If
                        Else
                           Dim NewFrm As New FrmSNA13
                           GSearch(7) = "" : New_Edit(7) = False : NewFrm.ShowDialog(Me)
                        End If

                     Case 21
                        If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى مذكرة - *" Or DG(8, DG.CurrentRow.Index).Value Like "Change To Note - *" Then
                           Dim NewFrm As New FrmSNA13
                           GSearch(7) = "" : New_Edit(7) = False : NewFrm.ShowDialog(Me)
                        Else
                           Dim NewFrm As New FrmSNA20
                           GSearch(11) = "" : New_Edit(18) = False : NewFrm.ShowDialog(Me)
                        End If

                     Case 22
                        Dim NewFrm As New FrmSNA30
                        GSearch(14) = "" : New_Edit(15) = False : NewFrm.ShowDialog(Me)

                     Case 23
                        Dim NewFrm As New FrmSNA40
                        GSearch(17) = "" : New_Edit(16) = False : NewFrm.ShowDialog(Me)

                     Case 24
                        If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى فاتورة - *" _
                              Or DG(8, DG.CurrentRow.Index).Value Like "Change To Invoice - *" Then
                           If CodeInv = 1 Or CodeInv = 3 Then
                              Dim NewFrm As New FrmSNA11
                              GSearch(5) = "" : New_Edit(9) = False : NewFrm.ShowDialog(Me)
                           ElseIf CodeInv = 0 Or CodeInv = 2 Then
                              Dim NewFrm As New FrmSNA12
                              GSearch(6) = "" : New_Edit(8) = False : NewFrm.ShowDialog(Me)
                           ElseIf CodeInv = 3 Or CodeInv = 4 Or CodeInv = 5 Then
                              Dim NewFrm As New FrmSNA13
                              GSearch(7) = "" : New_Edit(7) = False : NewFrm.ShowDialog(Me)
                           ElseIf CodeInv = 21 Then
                              Dim NewFrm As New FrmSNA40
                              GSearch(17) = "" : New_Edit(16) = False : NewFrm.ShowDialog(Me)
                           Else
                              Dim NewFrm As New FrmSNA50
                              GSearch(11) = "" : New_Edit(18) = False : NewFrm.ShowDialog(Me)
                           End If
                        Else
                           Dim NewFrm As New FrmSNA50
                           GSearch(11) = "" : New_Edit(18) = False : NewFrm.ShowDialog(Me)
                        End If

                     Case 25
                        Dim NewFrm As New FrmSNA61
                        GSearch(18) = "" : New_Edit(13) = False : NewFrm.ShowDialog(Me)

                     Case 26
                        If DG(8, DG.CurrentRow.Index).Value Like "تغيير إلى فاتورة - *" _
                              Or DG(8, DG.CurrentRow.Index).Value Like "Change To Invoice - *" Then
                           Dim NewFrm As New FrmSNA61
                           GSearch(18) = "" : New_Edit(13) = False : NewFrm.ShowDialog(Me)
                        Else
                           Dim NewFrm As New FrmSNA63
                           GSearch(19) = "" : New_Edit(19) = False : NewFrm.ShowDialog(Me)
                        End If

                     Case 27
                        Dim NewFrm As New FrmSNA70
                        GSearch(20) = "" : New_Edit(31) = False : NewFrm.ShowDialog(Me)
                     Case 28
                        Dim NewFrm As New FrmSNA80
                        GSearch(21) = "" : New_Edit(33) = False : NewFrm.ShowDialog(Me)
                     Case 29
                        Dim NewFrm As New FrmENA1
                        GSearch(22) = "" : New_Edit(23) = False : NewFrm.ShowDialog(Me)

                     Case 30
                        Dim NewFrm As New FrmENA7
                        New_Edit(25) = False : NewFrm.ShowDialog(Me)

                     Case 31
                        Dim NewFrm As New FrmENA3
                        GSearch(23) = "" : New_Edit(24) = False : NewFrm.ShowDialog(Me)

                     Case 32
                        Dim NewFrm As New FrmENA4
                        GSearch(24) = "" : New_Edit(26) = False : NewFrm.ShowDialog(Me)

                     Case 33
                        Dim NewFrm As New FrmENA5
                        GSearch(25) = "" : New_Edit(27) = False : NewFrm.ShowDialog(Me)

                     Case 34
                        Dim NewFrm As New FrmENA6
                        GSearch(26) = "" : New_Edit(28) = False : NewFrm.ShowDialog(Me)

                     Case 35
                        Dim NewFrm As New FrmZNA40
                        GSearch(27) = "" : New_Edit(22) = False : NewFrm.ShowDialog(Me)

                     Case 36
                        Dim NewFrm As New FrmZNA60
                        GSearch(28) = "" : New_Edit(29) = False : NewFrm.ShowDialog(Me)
                     Case 37
                        Dim NewFrm As New FrmZNA70
                        GSearch(29) = "" : New_Edit(30) = False : NewFrm.ShowDialog(Me)

                  End Select
               End If
            End If
            ' OpenHistory is cleared only after the modal form has closed.
            OpenHistory = False
         End If
         ' DS is emptied on every path that passes the eligibility test, even when the group had
         ' no detail rows.
         DS.Clear()
      End If
   End Sub

   ''' <summary>
   ''' Creates empty target records before an Update is replayed, choosing tables by the clicked
   ''' row's CodeInv. The returned values go into T_NumRec and tNumInv. Errors here have no local
   ''' handler, so they return to Open_Form, which resumes after the call.
   ''' </summary>
   Private Sub Insert_Befor_Update()
      Select Case Val(DG(11, DG.CurrentRow.Index).Value)
         Case 1, 2, 3
            T_NumRec = Add_Empty_Rec(10, "ACC_A", 0, tMasterKey1, "", T_UUID)

         Case 4
            T_NumRec = Add_Empty_Rec(19, "ACC_B", 0, tMasterKey1, "", T_UUID)

         Case 5, 103
            T_NumRec = Add_Empty_Rec(1, "Stock_A", 0, tMasterKey1, "", T_UUID)

         Case 6
            T_NumRec = Add_Empty_Rec(17, "Stock_W", 0, tMasterKey1, "", T_UUID)

         Case 7
            ' Code 7 adds a record only when the second master key is empty.
            If tMasterKey2 = "" Then T_NumRec = Add_Empty_Rec(16, "ACC_Y", 0, tMasterKey1, "", T_UUID)

         Case 8
            T_NumRec = Add_Empty_Rec(17, "Stock_V", 0, tMasterKey1, "", T_UUID)

         Case 9
            T_NumRec = Add_Empty_Rec(9, "ACC_Z", 0, tMasterKey1, "", T_UUID)

         Case 10, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27
            T_NumRec = Add_Empty_Rec(13, "Stock_F", 0, tMasterKey1, tMasterKey2, T_UUID)
            tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID)

         Case 11, 12, 13, 15
            tNumInv = Add_Empty_Rec(12, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID)

         Case 14
            If DG(8, DG.CurrentRow.Index).Value Like "حركة مستندات - *" _
                  Or DG(8, DG.CurrentRow.Index).Value Like "Documents Movement - *" Then
               T_NumRec = Add_Empty_Rec(5, "ACC_S", 0, tMasterKey1, tMasterKey2, T_UUID)
            Else
               T_NumRec = Add_Empty_Rec(3, "ACC_K", 0, tMasterKey1, tMasterKey2, T_UUID)
            End If
            tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID)
         Case 28
            ' For code 28 the Stock_F result is immediately overwritten, so T_NumRec ends up
            ' holding the Stock_L record.
            T_NumRec = Add_Empty_Rec(13, "Stock_F", 0, tMasterKey1, tMasterKey2, T_UUID)
            T_NumRec = Add_Empty_Rec(14, "Stock_L", 0, tMasterKey1, tMasterKey2, T_UUID)
            tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID)

         Case 29
            T_NumRec = Add_Empty_Rec(19, "ACC_B", 0, tMasterKey1, "", T_UUID)
            tNumInv = Add_Empty_Rec(27, "Employee", 0, tMasterKey1, "", T_UUID)

         Case 30
            T_NumRec = Add_Empty_Rec(11, "Emp_S", 0, tMasterKey1, "", T_UUID)

         Case 31, 32, 34
            If Val(DG(11, DG.CurrentRow.Index).Value) = 31 Then
               ' Code 31 reads the second master key as a date, converted in the current culture,
               ' and re-formats it with S_Date for Emp_A.
               Dim FDate As Date = tMasterKey2
               T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, tMasterKey1, Format(FDate, S_Date), T_UUID)
            Else
               T_NumRec = Add_Empty_Rec(20, "Emp_B", 0, tMasterKey1, tMasterKey2, T_UUID)
               tNumInv = Add_Empty_Rec(25, "ACC_D", 0, tMasterKey1, tMasterKey2, T_UUID)
            End If

         Case 33
            T_NumRec = Add_Empty_Rec(20, "Emp_B", 0, tMasterKey1, tMasterKey2, T_UUID)
            ' Code 33 relies on DS already holding the replay rows. If the first row belongs to
            ' ACC_E, the first single-quoted literal in its SQL becomes the UUID for ACC_D.
            ' Example: text "... = 'K1' ..." splits on apostrophes into three parts, and Tmp(1) is
            ' K1.
            If DS.Tables(HTable.Text).Rows.Count > 0 Then
               If DS.Tables(HTable.Text).Rows(0).Item("TableName").ToString = "ACC_E" Then
                  Dim Tmp() As String = DS.Tables(HTable.Text).Rows(0).Item("SCommand").ToString.Split("'"c)
                  tNumInv = Add_Empty_Rec(12, "ACC_D", 0, tMasterKey1, tMasterKey2, Tmp(1))
               End If
            End If

         Case 35
            T_NumRec = Add_Empty_Rec(8, "Phones", 0, tMasterKey1, tMasterKey2, T_UUID)

         ' Codes 36 and 37 both create an Employee record from the first master key alone.
         Case 36, 37
            T_NumRec = Add_Empty_Rec(21, "Employee", 0, tMasterKey1, "", T_UUID)

      End Select
   End Sub
End Class
