''' <summary>
''' Shows the rows of the table named by TTi in the grid DG, with two summed totals, and lets the
''' user filter, choose columns, print, export and open the record behind a row. On load the form
''' takes the shared Checks flags and the table name, builds the column layout lists in Get_Fields,
''' sizes itself and calls Flex_Ref. Flex_Ref reloads DT1 and the totals and then resets the buttons
''' through S_Enabled. The filter and column dialogs report success through PassGo before a reload.
''' Enter or a double click sends the current row to Open_Form, and closing drops the table from
''' Temp\Temp.mdb.
''' </summary>
Public Class FrmANA45
    Dim DS As New DataSet
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Replaced at load by Checks; assigning an array copies only the reference, so both names
    ''' share one array. Only Check(1) and Check(2) are read, to hide columns and disable buttons.
    ''' </summary>
    Dim Check(25) As Boolean
    Dim TableName As String = ""
    ''' <summary>
    ''' The five ListBoxes serve as parallel lists: item i of each (serial, field, width, two
    ''' captions) describes the same grid column, and Flex_Size_Caption takes them together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Appended straight after "Where [Number] &gt; 0" in the grid query and both totals queries,
    ''' so the totals always cover the same rows as the grid; empty means no extra condition.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Column list placed between [Number] and [NumInv] in the grid query; it is also the first
    ''' argument to Read_Records.
    ''' </summary>
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Reused for the grid query and then for the totals query in each refresh.
    ''' </summary>
    Dim AAdapt As New OleDb.OleDbDataAdapter

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts08(27) + " ..."
        SMoney.Text = TAccounts08(18) + " : " + tCodeR
        Maden.ToolTipText = TAccounts08(19)
        Daen.ToolTipText = TAccounts08(20)

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(73)
        P04.ToolTipText = LCommand(74)
        P03.Text = LCommand(85)
        P03.ToolTipText = LCommand(86)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(13)
        P10.ToolTipText = LCommand(14)

    End Sub
    ''' <summary>
    ''' Builds the layout lists in the same order as the SELECT: [Number], the columns from
    ''' Read_Records, then [NumInv] and [Code]. Each appended serial equals the item count before
    ''' the add, which is its own index. For example, if Read_Records adds 5 entries, NumInv gets
    ''' serial 6 and Code gets 7. Number, NumInv and Code all get width 0.
    ''' </summary>
    Private Sub Get_Fields()
        ' Any error, including one inside Read_Records, is skipped, so the lists can end up partly
        ' filled without notice.
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 79)

        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Positions 1 to 4 are the first four entries added by Read_Records. Check(2) zeroes the
        ' widths at positions 1 and 2, and a cleared Check(1) zeroes those at positions 3 and 4.
        If Check(2) Then
            Width_List.Items(1) = 0
        End If
        If Check(2) Then
            Width_List.Items(2) = 0
        End If
        If Not Check(1) Then
            Width_List.Items(3) = 0
        End If
        If Not Check(1) Then
            Width_List.Items(4) = 0
        End If

    End Sub
    ''' <summary>
    ''' Get_Fields must run before the first Flex_Ref, because Flex_Size_Caption reads the lists.
    ''' The form is then placed 20 pixels in, 40 narrower than the main tool strip and 40 shorter
    ''' than the main form.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        Call C_Labels()
    End Sub
    ''' <summary>
    ''' Each total label takes a quarter of SubTotal's width. The Double result is rounded to an
    ''' Integer with banker's rounding, so a width of 1002 gives 250.5, which becomes 250.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Permissions apply only when the grid has rows. The Check flags can then still force P04, P10
    ''' or P03 off. P08 depends on its permission alone, and grid copying follows P06, so users who
    ''' cannot print cannot copy either.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P03.Enabled = Users_EmpChk(72)
            P06.Enabled = Users_CheckL(156)
            P09.Enabled = Users_CheckL(156)
            P10.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P03.Enabled = False
        End If
        If Check(2) Then P04.Enabled = False
        If Check(2) Then P10.Enabled = False
        If Not Check(1) Then P03.Enabled = False

        P08.Enabled = Users_CheckL(0)

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Reloads the grid and totals. It sorts by [CCode] when Check(2) is set and by [CodeA]
    ''' otherwise, then refreshes the buttons and the column layout.
    ''' </summary>
    Private Sub Flex_Ref()
        ' A failing step is skipped, so TempCon.Close and the cursor reset still run.
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        TempCon.Open()
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        If Not Check(2) Then
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " + STable + ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [CodeA]", TempCon)
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " + STable + ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [CCode]", TempCon)
        End If
        DT1.Clear()
        AAdapt.Fill(DT1)
        DG.DataSource = DT1

        Call S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' The totals query runs only when rows are shown; with none, both labels read 0.
        If DG.RowCount > 0 Then

            ' Users_Check(33) chooses whether each row's Maden and Daen are multiplied or divided
            ' by SolM before summing. With Maden 100 and SolM 2, a row adds 200 in the first case
            ' and 50 in the second.
            If Users_Check(33) Then
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                ' The sums land in DS under TableName, and DS.Clear below empties it so the next
                ' refresh reads fresh values from Rows(0).
                AAdapt.Fill(DS, TableName)
            Else
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If

            ' When the sum is null, ToString gives an empty string, which Val turns into 0. The
            ' value is rounded to Users_Digits places and then formatted with Users_Format.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : " & "0"
            Daen.Text = TAccounts08(20) & " : " & "0"
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads with the current filter.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Check and TableName must be set before Auto_Size and Flex_Ref, which read them. TSFilter
    ''' starts empty, so the first load shows every row with Number above zero.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Check = Checks
        TableName = TTi

        Call Auto_Size()
        TSFilter = ""
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' dbTemp is closed first if it is open, because an ADODB connection cannot be opened twice. It
    ''' then reopens on Temp\Temp.mdb through Jet, drops the table this form showed, and closes
    ''' again.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DT1.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for record 79. Only when PassGo is set does SFilter become the new
    ''' filter and the grid reload; otherwise the old filter stays.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 79
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Reads the row's last column into tCodeInv and looks up ACC_B by the value in column 3,
    ''' doubling quotes for the SQL literal. A UUID with tCodeInv from 10 to 12 opens FrmENA1 (slots
    ''' 23); any other found UUID opens FrmANA04 (slots 1 and 3). Users_Check(10) chooses a modeless
    ''' or a modal window.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        DG.Focus()
        tCodeR = ""
        tCodeInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(DG.Item(3, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_B", DS)
        ' Cleared first so that when ACC_B has no match, the skipped Rows(0) error leaves it empty
        ' and no form opens.
        T_UUID = ""
        T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
        If T_UUID <> "" And tCodeInv >= 10 And tCodeInv <= 12 Then
            Dim FR As New FrmENA1
            New_Edit(23) = P03.Enabled
            DS.Clear()
            Is_Save(23) = False
            GSearch(23) = ""
            If Users_Check(10) Then
                FR.Show(Me)
            Else
                FR.ShowDialog(Me)
            End If
        Else
            If T_UUID <> "" Then
                Dim FR As New FrmANA04
                New_Edit(1) = P03.Enabled
                DS.Clear()
                Is_Save(1) = False
                GSearch(3) = ""
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Looks up ACC_A by the value in column 1 of the current row and opens FrmANA01 only when a
    ''' UUID was found. New_Edit(0) takes the button's enabled state.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        DG.Focus()
        New_Edit(0) = P04.Enabled
        tCodeR = ""
        T_UUID = ""
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(DG.Item(1, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
        T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
        DS.Clear()
        Is_Save(0) = False
        GSearch(0) = ""
        If T_UUID <> "" Then
            Dim FR As New FrmANA01
            If Users_Check(10) Then
                FR.Show(Me)
            Else
                FR.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the grid with the form title as header and both total labels as footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = TAccounts08(27)
        Footer = Maden.Text & "    " & Daen.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column chooser for record 79. On success, both the layout lists and the query
    ''' columns are rebuilt, so Get_Fields must run before Flex_Ref.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 79
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Passes column 1 of the current row through tCode to FrmAAA11, and only when rows exist.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FR As New FrmAAA11
            DG.Focus()
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                FR.Show(Me)
            Else
                FR.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Takes the form code from the last column, the UUID from the second-to-last and tNoInv from
    ''' column 12, then opens the matching form. Each branch first clears its GSearch slot and sets
    ''' its New_Edit permission. A value of 9 or one above 20 matches no case, so nothing opens.
    ''' </summary>
    Private Sub Open_Form()
        ' If column 12 does not exist, only the tNoInv assignment fails; the form code chosen
        ' above still opens its form.
        On Error Resume Next
        tCodeInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_UUID = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        tNoInv = DG.Item(12, DG.CurrentRow.Index).Value
        Select Case tCodeInv
            Case 0
                Dim FR As New FrmQNA1
                GSearch(8) = ""
                New_Edit(10) = Users_CheckL(22)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 1, 2, 3
                Dim FR As New FrmQNA2
                GSearch(11) = ""
                New_Edit(11) = Users_CheckL(32)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 4, 5
                Dim FR As New FrmQNA3
                GSearch(12) = ""
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 6
                Dim FR As New FrmQNA5
                GSearch(15) = ""
                ' Several branches reset tCodeInv to -1 before the form is shown; case 19 sets it
                ' to 10 instead.
                tCodeInv = -1
                New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 7
                Dim FR As New FrmQNA6
                GSearch(16) = ""
                tCodeInv = -1
                New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 8
                Dim FR As New FrmSNA80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 10
                Dim FR As New FrmENA4
                GSearch(24) = ""
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 11
                Dim FR As New FrmENA5
                GSearch(25) = ""
                New_Edit(27) = Users_EmpChk(37)
                ' Only this branch hands the UUID to the opened form directly, through its Q_UUID
                ' property.
                FR.Q_UUID = T_UUID
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 12
                Dim FR As New FrmENA6
                GSearch(26) = ""
                New_Edit(28) = Users_EmpChk(42)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 13
                Dim FR As New FrmSNA70
                GSearch(20) = ""
                tCodeInv = -1
                New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 14
                Dim FR As New FrmSNA61
                GSearch(18) = ""
                tCodeInv = -1
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 15
                Dim FR As New FrmSNA11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 16
                Dim FR As New FrmSNA12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 17
                Dim FR As New FrmSNA13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 18
                Dim FR As New FrmSNA20
                ' This clears GSearch(11), the same slot cleared for values 1 to 3, and case 19
                ' clears GSearch(12), shared with values 4 and 5.
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 19
                Dim FR As New FrmBNA3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
            Case 20
                Dim FR As New FrmSNA30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    FR.Show(Me)
                Else
                    FR.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops the grid's own Enter handling, which would move to the next row, so
    ''' CurrentRow is still the row being opened.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Open_Form()
        End If
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and resets the grid-wide colours: pale green rows alternating
    ''' with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
