' Shows a filtered list of records from a temporary table in a grid, with debit and credit totals,
' and opens the matching document or account form for the selected row. Me_Load copies the shared
' Checks flags and table name, then Auto_Size builds the column lists through Get_Fields before
' Flex_Ref first queries. Flex_Ref reloads the grid, reapplies button permissions through
' S_Enabled and recomputes the totals, and the filter and column dialogs call it again. The shared
' globals tCodeInv, T_UUID, New_Edit and GSearch are set before each child form is shown. On
' closing, the temporary table is dropped.
Imports ADODB
Imports System.Data.OleDb

Public Class FrmANE45
    Dim DS As New DataSet
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Declared with 26 slots, but Me_Load replaces it with the shared Checks array, so these flags
    ''' come from the caller that filled Checks. Check(1) and Check(2) decide which columns, buttons
    ''' and sort order apply.
    ''' </summary>
    Dim Check(25) As Boolean
    Dim TableName As String = ""

    ''' <summary>
    ''' Parallel lists kept in step: entry i of each list describes grid column i, and
    ''' Flex_Size_Caption reads them together.
    ''' </summary>
    Dim Width_List, Field_List, Serial_List As New ListBox

    ''' <summary>
    ''' TSFilter is placed directly after "[Number] &gt; 0" in every query, so it must be empty or a
    ''' fragment that continues the WHERE clause.
    ''' </summary>
    Dim TSFilter, STable As String
    Dim Caption1_List, Caption2_List As New ListBox

    ''' <summary>
    ''' Reused for the row query and then for the totals query, replaced by a new adapter each time.
    ''' </summary>
    Dim AAdapt As New OleDbDataAdapter

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAccounts08(27) & " ..."
        SMoney.Text = TAccounts08(18) & " : " & tCodeR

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
    ''' Rebuilds the column lists in the same order as the SELECT in Flex_Ref: Number first, then
    ''' the configured fields, then NumInv and Code, all three hidden with width 0.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear()
        ' Each serial added later equals the list count at that moment, so serials match
        ' positions. For example, with "0" plus six entries from Read_Records the count is 7, so
        ' NumInv gets 7 and Code gets 8.
        Serial_List.Items.Add("0")

        Field_List.Items.Clear()
        Width_List.Items.Clear()

        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")

        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Record number 179 is the same value that P02 and P08 put in T_NumRec before their
        ' dialogs, so all three work with the same field set.
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 179)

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

        ' Position 0 is Number, so positions 1 to 4 are the first four columns after it. Check(2)
        ' hides the first two, and a cleared Check(1) hides the next two.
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
    ''' Get_Fields runs before Flex_Ref so the column widths and captions exist when the grid is
    ''' first sized. The form is placed 20 pixels inside the main window's toolbar width and height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        C_Labels()
    End Sub

    ''' <summary>
    ''' Keeps each total label at a quarter of the status strip width as the form resizes.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Called after each reload. Row-dependent buttons are enabled by user permissions only when
    ''' the grid has rows, and the Check flags can then turn them off again. Copying from the grid
    ''' is allowed only when printing (P06) is allowed.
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

        If Check(2) Then
            P04.Enabled = False
        End If

        If Check(2) Then
            P10.Enabled = False
        End If

        If Not Check(1) Then
            P03.Enabled = False
        End If

        P08.Enabled = Users_CheckL(0)

        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' On Error Resume Next means a failing query leaves the grid empty or stale and the cursor and
    ''' connection steps still run, so errors are never shown to the user.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        TempCon.Open()

        ' The old binding is cleared before DT1 is refilled, so the grid is not bound to rows
        ' while they are replaced.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        ' Check(2) changes only the sort column. The selected columns stay fixed so they line up
        ' with the lists from Get_Fields.
        If Not Check(2) Then
            AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [CodeA]", TempCon)
        Else
            AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [CCode]", TempCon)
        End If

        DT1.Clear()
        AAdapt.Fill(DT1)
        DG.DataSource = DT1
        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then

            ' Users_Check(33) chooses whether each amount is multiplied or divided by SolM before
            ' summing. For example, a row with Maden 100 and SolM 4 adds 400 in the first case and
            ' 25 in the second.
            If Users_Check(33) Then
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If

            ' Val turns a null sum into 0. The value is rounded to Users_Digits and formatted with
            ' Users_Format, and DS is cleared afterwards so the next refresh fills a fresh table.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : 0"
            Daen.Text = TAccounts08(20) & " : 0"
        End If

        TempCon.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads it. This needs the form to see key presses before its
    ''' controls do.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Check = Checks
        TableName = TTi

        Auto_Size()

        TSFilter = ""
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' The temporary table exists only for this form, so it is dropped from Temp.mdb under the
    ''' startup path on every close. A State of 1 means the ADODB connection is already open, so it
    ''' is closed before reopening on that file.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        dbTemp.Execute("Drop table [" & TableName & "]")

        dbTemp.Close()
        DT1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' The filter dialog sets PassGo and SFilter. The grid reloads only when the dialog reports
    ''' success, and a cancel keeps the previous filter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P02.Click
        T_NumRec = 179

        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the account in ACC_B by the value in grid column 3, doubling quotes for the SQL
    ''' literal. If no row matches, Rows(0) fails, the error is skipped, and T_UUID keeps its empty
    ''' value, so no form opens.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P03.Click
        On Error Resume Next
        DG.Focus()
        tCodeR = ""
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value

        T_UUID = ""
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(Convert.ToString(DG(3, DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_B", DS)
        T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString

        ' Document codes 10 to 12 open FrmENE1, and any other code with a found UUID opens
        ' FrmANE04. Users_Check(10) chooses a non-modal window over a modal one.
        If T_UUID <> "" And (tCodeInv >= 10 And tCodeInv <= 12) Then
            Dim xFrmANE11 As New FrmENE1
            New_Edit(23) = P03.Enabled

            DS.Clear()
            Is_Save(23) = False
            GSearch(23) = ""
            If Users_Check(10) Then xFrmANE11.Show(Me) Else xFrmANE11.ShowDialog(Me)

        ElseIf T_UUID <> "" Then

            Dim xFrmANE01 As New FrmANE04
            New_Edit(1) = P03.Enabled

            DS.Clear()
            Is_Save(1) = False
            GSearch(3) = ""
            If Users_Check(10) Then xFrmANE01.Show(Me) Else xFrmANE01.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same lookup pattern as P03, but it uses grid column 1 and table ACC_A. The edit flag is
    ''' taken from the button's own enabled state, which S_Enabled set.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P04.Click
        On Error Resume Next
        DG.Focus()
        New_Edit(0) = P04.Enabled
        tCodeR = ""

        T_UUID = ""
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(Convert.ToString(DG(1, DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
        T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString

        DS.Clear()
        Is_Save(0) = False
        GSearch(0) = ""

        If T_UUID <> "" Then
            Dim xFrmANE01 As New FrmANE01
            If Users_Check(10) Then xFrmANE01.Show(Me) Else xFrmANE01.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' The printed footer repeats the totals already on screen, so they match the current filter.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P06.Click
        Header = TAccounts08(27)
        Footer = Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' The column dialog can change which fields are shown, so Get_Fields must rebuild the lists
    ''' before the query runs again.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P08.Click
        T_NumRec = 179

        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Passes the value in grid column 1 to FrmAAE11 through the shared tCode.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P10.Click
        On Error Resume Next

        If DG.RowCount > 0 Then
            Dim xFrmANE11 As New FrmAAE11
            DG.Focus()
            tCode = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then xFrmANE11.Show(Me) Else xFrmANE11.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Reads the document code from the last grid column, the UUID from the second-to-last column
    ''' and tNoInv from column 12. It then opens the form for that code. Codes with no Case, such as
    ''' 9, open nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next

        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        T_UUID = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
        tNoInv = DG(12, DG.CurrentRow.Index).Value

        Select Case tCodeInv
            Case 0
                Dim X10 As New FrmQNE1
                GSearch(8) = ""
                New_Edit(10) = Users_CheckL(22)
                If Users_Check(10) Then X10.Show(Me) Else X10.ShowDialog(Me)

            ' Each case clears one GSearch slot and sets one New_Edit flag from a permission
            ' before showing the form. For example, code 5 opens FrmQNE3 with New_Edit(12) taken
            ' from Users_CheckL(32).
            Case 1, 2, 3
                Dim X11 As New FrmQNE2
                GSearch(11) = ""
                New_Edit(11) = Users_CheckL(32)
                If Users_Check(10) Then X11.Show(Me) Else X11.ShowDialog(Me)

            Case 4, 5
                Dim X12 As New FrmQNE3
                GSearch(12) = ""
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) Then X12.Show(Me) Else X12.ShowDialog(Me)

            Case 6
                Dim X13 As New FrmQNE5
                GSearch(15) = ""
                ' Several cases reset tCodeInv to -1 before showing their form, and case 19 sets
                ' it to 10. The opened form therefore sees a changed shared value, not the grid's
                ' code.
                tCodeInv = -1
                New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) Then X13.Show(Me) Else X13.ShowDialog(Me)

            Case 7
                Dim X14 As New FrmQNE6
                GSearch(16) = ""
                tCodeInv = -1
                New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) Then X14.Show(Me) Else X14.ShowDialog(Me)

            Case 8
                Dim X15 As New FrmVELLANO80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then X15.Show(Me) Else X15.ShowDialog(Me)

            Case 10
                Dim xFrmANE11 As New FrmENE4
                GSearch(24) = ""
                New_Edit(26) = Users_EmpChk(32)

                If Users_Check(10) Then
                    xFrmANE11.Show(Me)
                Else
                    xFrmANE11.ShowDialog(Me)
                End If

            Case 11
                Dim xFrmANE12 As New FrmENE5
                GSearch(25) = ""
                New_Edit(27) = Users_EmpChk(37)
                ' Only this case passes the UUID directly on the form instance, as well as through
                ' T_UUID.
                xFrmANE12.Q_UUID = T_UUID

                If Users_Check(10) Then
                    xFrmANE12.Show(Me)
                Else
                    xFrmANE12.ShowDialog(Me)
                End If

            Case 12
                Dim xFrmANE36 As New FrmENE6
                GSearch(26) = ""
                New_Edit(28) = Users_EmpChk(42)

                If Users_Check(10) Then xFrmANE36.Show(Me) Else xFrmANE36.ShowDialog(Me)

            Case 13
                Dim xFrmQNE01 As New FrmVELLANO70
                GSearch(20) = ""
                tCodeInv = -1
                New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) Then xFrmQNE01.Show(Me) Else xFrmQNE01.ShowDialog(Me)

            Case 14
                Dim xFrmQNE01 As New FrmVELLANO61
                GSearch(18) = ""
                tCodeInv = -1
                New_Edit(13) = Users_CheckL(122)

                If Users_Check(10) Then xFrmQNE01.Show(Me) Else xFrmQNE01.ShowDialog(Me)


            Case 15
                Dim X13 As New FrmVELLANO11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)

                If Users_Check(10) Then X13.Show(Me) Else X13.ShowDialog(Me)

            Case 16
                Dim X14 As New FrmVELLANO12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)

                If Users_Check(10) Then X14.Show(Me) Else X14.ShowDialog(Me)

            Case 17
                Dim X15 As New FrmVELLANO13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)

                If Users_Check(10) Then X15.Show(Me) Else X15.ShowDialog(Me)

            Case 18
                Dim X16 As New FrmVELLANO20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)

                If Users_Check(10) Then X16.Show(Me) Else X16.ShowDialog(Me)

            Case 19
                Dim xFrmInv As New FrmBNE3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    xFrmInv.Show(Me)
                Else
                    xFrmInv.ShowDialog(Me)
                End If

            Case 20
                Dim xFrmInv As New FrmVELLANO30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    xFrmInv.Show(Me)
                Else
                    xFrmInv.ShowDialog(Me)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Suppressing Enter stops the grid from moving to the next row, so Open_Form reads the row the
    ''' user pressed Enter on.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub

    ''' <summary>
    ''' Resets the same two grid-wide colours on every cell paint: rows are pale green and
    ''' alternating rows are white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
