' Shows the rows of a temporary table named by TTi in the grid DG, with four summed totals in
' labels under it. On load, Auto_Size fills the parallel column lists through Get_Fields, sizes
' the form and sets its texts, then Flex_Ref queries the table with the column list STable and the
' filter TSFilter, binds the result and recomputes the totals. Toolbar buttons filter, pick
' columns, print, export, refresh or open a detail form for the current row. Closing the form
' drops the temporary table from Temp.mdb.
Option Explicit On
Imports System.Data.OleDb

Public Class FrmANA43
    ''' <summary>
    ''' Holds only the one-row totals result of each refresh and is cleared right after it is read.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Reused across refreshes and cleared before each fill, so rows never pile up.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Set from TTi on load; every query reads this table, and it is dropped on close.
    ''' </summary>
    Dim TableName As String = ""
    ''' <summary>
    ''' These ListBoxes serve as parallel lists: the same index in each describes the same grid
    ''' column, and index 0 is always the hidden UUID column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Appended as-is after a Where condition, so it must be empty or begin with a connective such
    ''' as " And ...".
    ''' </summary>
    Dim TSFilter As String
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' The window caption carries the date range F_Date to T_Date, which the print header in
    ''' P06_Click repeats.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = TAccounts08(24) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date & " ..."
        SMoney.Text = TAccounts08(18) & " : " & tCodeR

        Maden.ToolTipText = TAccounts08(19)
        Daen.ToolTipText = TAccounts08(20)
        RMaden.ToolTipText = TAccounts08(21)
        RDaen.ToolTipText = TAccounts08(22)

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(73)
        P04.ToolTipText = LCommand(74)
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
    ''' Seeds entry 0 with UUID and width 0 before Read_Records appends the remaining columns for
    ''' 78, the value also put in T_NumRec before the filter and column dialogs.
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
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 78)
    End Sub
    ''' <summary>
    ''' Get_Fields runs first so the lists are ready before Flex_Ref sizes and captions the grid.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        Call C_Labels()
    End Sub

    ''' <summary>
    ''' Each of the four total labels gets a quarter of SubTotal's width; a width of 800 gives 200
    ''' each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Permissions are checked only when the grid has rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        '-----------------------------------------------
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(156)
            P09.Enabled = Users_CheckL(156)
            P10.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' Set after the If, so this overrides the False given to P08 in the Else branch.
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        TempCon.Open()
        '-----------------------------------
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        ' UUID comes first, so column 0 is the key read by P04_Click and DG_KeyDown; only rows
        ' with Number above 0 are shown, sorted by Code.
        AAdapt = New OleDbDataAdapter("SELECT [UUID], " & STable & " FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Code]", TempCon)
        DT1.Clear()
        ' Under On Error Resume Next, clearing Err here means only an error from the fill is
        ' reported.
        Err.Clear()
        AAdapt.Fill(DT1)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
        DG.DataSource = DT1
        '----------------------------------
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '--------------------------------------------------------------------
        If DG.RowCount > 0 Then
            '--------------------------------------------------------------------
            Err.Clear()
            ' Users_Check(33) chooses whether each amount is multiplied or divided by SolM; Maden
            ' 100 with SolM 4 adds 400 or 25. Only rows with NoName = False count.
            If Users_Check(33) = True Then
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen, Sum([RMaden] * [SolM]) AS SSRMaden, Sum([RDaen] * [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen, Sum([RMaden] / [SolM]) AS SSRMaden, Sum([RDaen] / [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            ' Each sum is rounded to Users_Digits places, then formatted with Users_Format; 12.346
            ' with two digits shows as 12.35.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
            RMaden.Text = TAccounts08(21) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden").ToString), Users_Digits), Users_Format)
            RDaen.Text = TAccounts08(22) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen").ToString), Users_Digits), Users_Format)
            ' Fill appends to the existing table, so clearing keeps the next refresh's totals at
            ' row 0.
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : 0"
            Daen.Text = TAccounts08(20) & " : 0"
            RMaden.Text = TAccounts08(21) & " : 0"
            RDaen.Text = TAccounts08(22) & " : 0"
        End If
        '-----------------------------------
        TempCon.Close()
        Cursor = Cursors.Default
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' TableName must be set before Auto_Size and Flex_Ref, and the empty filter shows all rows.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TableName = TTi
        Call Auto_Size()
        TSFilter = ""
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closes dbTemp if already open, then reopens it on Temp.mdb to drop this form's table.
        If dbTemp.State = 1 Then dbTemp.Close() '---------------------------
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        '-------------------------
        DT1.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' The filter dialog reports through PassGo and SFilter; the grid refreshes only when
        ' PassGo is True.
        T_NumRec = 78
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Handles both the button and a grid double click; each open creates a new FrmANA01 that reads
    ''' T_UUID from column 0 of the current row.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmANA01X As New FrmANA01
        DG.Focus()
        ' The detail form gets edit rights only when the edit button itself is enabled.
        New_Edit(0) = P04.Enabled
        tCodeR = ""
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Is_Save(0) = False
        GSearch(0) = ""
        ' Users_Check(10) selects a modeless window; otherwise the form opens modally.
        If Users_Check(10) = True Then
            FrmANA01X.Show(Me)
        Else
            FrmANA01X.ShowDialog(Me)
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The printout's footer carries the current totals text from the four labels.
        Header = TAccounts08(24) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & RMaden.Text & "    " & RDaen.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 78
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' Changing columns reloads the column lists before the grid is rebuilt.
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmAAA11X As New FrmAAA11
            DG.Focus()
            ' Column 6 of the current row supplies tCode for FrmAAA11.
            tCode = DG.Item(6, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmAAA11X.Show(Me)
            Else
                FrmAAA11X.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so the detail form
            ' opens on the row that was selected.
            e.SuppressKeyPress = True
            Dim FrmANA01X As New FrmANA01
            New_Edit(0) = P04.Enabled
            tCodeR = ""
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            Is_Save(0) = False
            GSearch(0) = ""
            If Users_Check(10) = True Then
                FrmANA01X.Show(Me)
            Else
                FrmANA01X.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Resets both row colours on every cell format event.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
