''' <summary>
''' Shows the rows of table ACC_C that pass a set of filters (date range, code or name text, note,
''' record number, checked NoInv values, salesman and the Send box) in grid DG, with a row count and
''' a SolNet total in the status bar. Load fills the filter controls and List1, then sets Is_SP so
''' that later control events can call Flex_Ref. Flex_Ref rebuilds the WHERE clause through
''' Reading_Record and stores it in SWhere, and the print-report button reuses that stored clause.
''' The DataSet DS is shared by several handlers, and each one fills it, reads it and clears it.
''' Double-clicking a row looks up the matching Stock_F record and opens one of several forms chosen
''' by the row's CodeInv.
''' </summary>
Public Class FrmBAA67
    ''' <summary>
    ''' Holds the WHERE clause from the last Flex_Ref. P12 reuses it, so its report follows the last
    ''' refresh and not filter edits made since.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Scratch DataSet shared by Read_List, Flex_Ref, P12 and the grid handlers. Each fills it and
    ''' then clears it so the next caller starts empty.
    ''' </summary>
    Private DS As New DataSet
    Private DT As New DataTable
    ''' <summary>
    ''' Gates automatic refreshes. It stays False during Load so events raised while the filter
    ''' controls are filled do not run queries early.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' Reads TWarehouses10 and LCommand, so Auto_Size must load the text table with
    ''' Read_TWarehouses(10) before calling this.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Me.Text = TWarehouses10(25) & " ..."

        Label3.Text = TWarehouses10(1) & " : "
        Label4.Text = TWarehouses10(2) & " : "
        Label6.Text = TWarehouses10(4) & " : "
        Label1.Text = TWarehouses10(5) & " : "
        Label11.Text = TWarehouses10(26) & " : "
        Label5.Text = TWarehouses10(27) & " : "
        SLines.ToolTipText = TWarehouses10(28)
        SSum.ToolTipText = TWarehouses10(29)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)

        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)

        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)

        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
    End Sub

    Private Sub Read_List()
        ' Grouping by NoInv gives one list entry per distinct value. Every entry is added checked,
        ' so the first filter excludes none of them.
        Read_To_DataSet("SELECT NoInv FROM ACC_C Group By NoInv", "ACC_C", DS)

        List1.Items.Clear()
        For I As Integer = 0 To DS.Tables("ACC_C").Rows.Count - 1
            List1.Items.Add(DS.Tables("ACC_C").Rows(I).Item("NoInv").ToString, True)
        Next
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Builds the filter into SS by reference. Database type 1 gets #-delimited date literals;
    ''' other types get quoted dates and a pass through Replace_Sql. Single quotes in user text are
    ''' doubled. An empty text box yields Like '%%', which keeps every row whose column is not NULL.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        SS &= " And ([Code] Like '%" & Replace(SName.Text, "'", "''") & "%' Or [Name] Like '%" & Replace(SName.Text, "'", "''") & "%') And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NumRec] Like '%" & Replace(NumInv.Text, "'", "''") & "%'"
        ' Unchecked items are excluded one by one. With A, B and C listed and only B unchecked,
        ' this appends " And [NoInv] <> 'B'". With all items checked it appends nothing.
        For I As Integer = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(I) Then
                SS &= " And [NoInv] <> '" & Replace(List1.Items(I).ToString, "'", "''") & "'"
            End If
        Next

        If SalesMan.Text <> "" Then
            SS &= " And [SalesMan] = '" & Replace(SalesMan.Text, "'", "''") & "'"
        End If
        ' Send keeps only rows whose NumRec is not empty.
        If Send.Checked Then SS &= " And [NumRec] <> ''"

        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub

    Private Sub Auto_Size()
        On Error Resume Next

        Read_TWarehouses(10)
        C_Labels()

        ' Leaves a 20-pixel margin: the width is the main toolbar width minus 40, so 20 on each
        ' side.
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each status label takes a quarter of the SubTotal strip width.
        SLines.Width = SubTotal.Width / 4
        SSum.Width = SubTotal.Width / 4
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next

        ' The print, export and report buttons need at least one row and a true Users_CheckL(166).
        ' Grid clipboard copy is allowed only when printing is.
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
        Else
            P06.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
        End If
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        ' Unbinding before the reload stops the grid from holding columns and selection from the
        ' previous table while DT is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' The column order here fixes the indexes used below: 0 is UUID, 7 is SolNet and 10 is
        ' Note.
        Read_To_DataTable("SELECT [UUID], [SalesMan], [Date], [TimeIn], [TimeOut], [NoInv], [NumRec], [SolNet], [Code], [Name], [Note] FROM [ACC_C]" & SWhere & " Order By [Date], [UUID]", DT)

        DG.DataSource = DT
        S_Enabled()

        DG.Columns(1).HeaderText = TWarehouses10(27)
        DG.Columns(2).HeaderText = TWarehouses10(30)
        DG.Columns(3).HeaderText = TWarehouses10(31)
        DG.Columns(4).HeaderText = TWarehouses10(32)
        DG.Columns(5).HeaderText = TWarehouses10(33)
        DG.Columns(6).HeaderText = TWarehouses10(4)
        DG.Columns(7).HeaderText = TWarehouses10(34)
        DG.Columns(8).HeaderText = TWarehouses10(35)
        DG.Columns(9).HeaderText = TWarehouses10(36)
        DG.Columns(10).HeaderText = TWarehouses10(26)

        ' UUID stays in the grid, hidden, because the Enter and double-click handlers read it from
        ' column 0.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 100
        DG.Columns(3).Width = 55
        DG.Columns(4).Width = 55
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 100
        DG.Columns(7).Width = 70
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 200
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The count comes from the grid. The total comes from a separate SUM query on the same
        ' SWhere, so both describe the same filter.
        If DG.RowCount > 0 Then
            SLines.Text = TWarehouses10(28) & " : " & DG.Rows.Count
            Read_To_DataSet("Select Sum([SolNet]) AS SSolNet From [ACC_C]" & SWhere, "ACC_C", DS)
            If DS.Tables("ACC_C").Rows.Count > 0 Then
                ' A NULL sum turns into an empty string, which Val reads as 0. For example,
                ' 1234.567 with Users_Digits 2 becomes 1234.57 before Users_Format is applied.
                SSum.Text = TWarehouses10(29) & " : " & Format(Math.Round(Val(DS.Tables("ACC_C").Rows(0).Item("SSolNet").ToString), Users_Digits), Users_Format)
            Else
                SSum.Text = TWarehouses10(29) & " : 0"
            End If
            DS.Clear()
        Else
            SLines.Text = TWarehouses10(28) & " : 0"
            SSum.Text = TWarehouses10(29) & " : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Even rows are violet and alternating rows white. The colours are set again on every cell
        ' format event.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 refreshes by hand, and Escape closes the form.
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters: filters and list are filled first, then Is_SP is enabled, then one
        ' refresh runs.
        Is_SP = False
        Auto_Size()
        Read_Text(SalesMan, "ACC_C", "SalesMan")
        ' P07 calls Get_Dates with last argument 0 instead of 1 and then refreshes.
        Get_Dates(FDate.Value, TDate.Value, "ACC_C", 1)

        Read_List()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Sets the shared Header and Footer used by the grid printer. The footer repeats the
        ' current status texts.
        Header = TWarehouses10(25) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value
        Footer = SLines.Text & "    " & SSum.Text

        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_C", 0)

        Flex_Ref()
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid to the ExpExcelA dialog and opens it modal.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' Sets the date range for the report. The query reloads all columns under the last stored
        ' SWhere, and 26 selects the report layout.
        F_Date = FDate.Value
        T_Date = TDate.Value

        Read_To_DataSet("SELECT * FROM ACC_C" & SWhere & " Order By [Date]", "ACC_C", DS)

        ClassReportA.Print_Crystal(DS, 26, True)

        DS.Clear()
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged, List1.ItemCheck
        ' ItemCheck is raised before the new check state is stored, so the refresh is queued to run after it.
        If Is_SP Then Me.BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SName.KeyDown, Note.KeyDown, FDate.KeyDown, TDate.KeyDown, SalesMan.KeyDown
        ' Enter in any filter field calls Flex_Ref directly, and Flex_Ref itself checks Is_SP.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row. The record is then
            ' reloaded by its hidden UUID, and a map query is opened in the default handler using
            ' its Lat, Lon and Name.
            e.SuppressKeyPress = True
            Read_To_DataSet("SELECT * FROM [ACC_C] Where [UUID] = '" & Replace(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_C", DS)
            If DS.Tables("ACC_C").Rows.Count > 0 Then Process.Start("http://maps.google.com/maps?q=" & DS.Tables("ACC_C").Rows(0).Item("Lat").ToString & "%2C" & DS.Tables("ACC_C").Rows(0).Item("Lon").ToString & "(" & DS.Tables("ACC_C").Rows(0).Item("Name").ToString & ")", "Default")

            DS.Clear()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        On Error Resume Next

        If DG.RowCount > 0 Then
            ' Reloads the full ACC_C row by its UUID so that NoInv, NumRec and CodeInv are
            ' available. These columns are not in the grid.
            Read_To_DataSet("SELECT * FROM [ACC_C] Where [UUID] = '" & Replace(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_C", DS)

            If DS.Tables("ACC_C").Rows.Count > 0 Then
                tNoInv = DS.Tables("ACC_C").Rows(0).Item("NoInv").ToString
                ' T_UUID first holds NumRec as the key for Stock_F. If exactly one Stock_F row
                ' matches, it is overwritten with that row's UUID.
                T_UUID = DS.Tables("ACC_C").Rows(0).Item("NumRec").ToString
                tCodeInv = CInt(DS.Tables("ACC_C").Rows(0).Item("CodeInv").ToString)

                ' Stock_F is loaded into the same DS, so the DS.Clear call at the end empties both
                ' tables.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & Replace(T_UUID, "'", "''") & "' And [NoInv] = '" & Replace(tNoInv, "'", "''") & "'", "Stock_F", DS)

                If DS.Tables("Stock_F").Rows.Count = 1 Then
                    T_UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString

                    ' CodeInv picks the form to open; for example, 4 opens FrmSNA13. Codes outside
                    ' the listed cases open nothing. Each branch clears one GSearch slot, sets
                    ' tCodeInv to -1 and sets a New_Edit flag from Users_CheckL. Users_Check(10)
                    ' chooses a modeless form over a modal one.
                    Select Case tCodeInv
                        Case 1, 3
                            Dim FormAx As New FrmSNA11
                            GSearch(5) = ""
                            tCodeInv = -1
                            New_Edit(9) = Users_CheckL(62)
                            If Users_Check(10) Then
                                FormAx.Show(Me)
                            Else
                                FormAx.ShowDialog(Me)
                            End If
                        Case 0, 2
                            Dim FormAx As New FrmSNA12
                            GSearch(6) = ""
                            tCodeInv = -1
                            New_Edit(8) = Users_CheckL(52)
                            If Users_Check(10) Then
                                FormAx.Show(Me)
                            Else
                                FormAx.ShowDialog(Me)
                            End If
                        Case 4, 5, 6
                            Dim FormAx As New FrmSNA13
                            GSearch(7) = ""
                            tCodeInv = -1
                            New_Edit(7) = Users_CheckL(72)
                            If Users_Check(10) Then
                                FormAx.Show(Me)
                            Else
                                FormAx.ShowDialog(Me)
                            End If
                        Case 7, 8
                            Dim FormAx As New FrmSNA20
                            GSearch(11) = ""
                            tCodeInv = -1
                            New_Edit(18) = Users_CheckL(102)
                            If Users_Check(10) Then
                                FormAx.Show(Me)
                            Else
                                FormAx.ShowDialog(Me)
                            End If
                        Case 11, 12, 13, 14, 15
                            Dim FormAx As New FrmSNA50
                            GSearch(13) = ""
                            tCodeInv = -1
                            New_Edit(17) = Users_CheckL(112)
                            If Users_Check(10) Then
                                FormAx.Show(Me)
                            Else
                                FormAx.ShowDialog(Me)
                            End If
                    End Select
                End If
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' A Shift+left-click hands List1 to Change_CheckedListBox, and List1 is replaced with
            ' the returned list.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
