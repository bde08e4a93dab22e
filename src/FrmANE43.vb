' Shows the rows of a temporary table in a grid, with four column totals, and lets the user
' filter, open, print, export and re-pick columns. Load sets TableName from TTi, builds the column
' lists in Get_Fields, then calls Flex_Ref, which reloads DT1 and the totals over TempCon. The
' parallel ListBoxes hold per-column settings that feed both the SELECT and Flex_Size_Caption.
' Button and dialog handlers talk to other forms through shared globals such as T_UUID, tCode,
' T_NumRec, PassGo and SFilter. Closing the form drops the temporary table.
Imports System.Data.OleDb
Imports ADODB
Public Class FrmANE43
    Dim DS As New DataSet
    Dim DT1 As New DataTable
    Dim TableName As String = ""
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and both caption lists are index-aligned, one entry per
    ''' grid column, so they must always be cleared and filled together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Appended right after "Where [Number] &gt; 0", so it must be empty or start with a connector
    ''' such as " And".
    ''' </summary>
    Dim TSFilter As String
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New OleDbDataAdapter
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts08(24) & " - " &
                 TAccounts08(16) & " " & F_Date & " " &
                 TAccounts08(17) & " " & T_Date & " ..."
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
    ''' Entry 0 of every list is seeded for the UUID column, because Flex_Ref always selects [UUID]
    ''' first. Read_Records with code 178 then appends the remaining columns after it.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Call Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 178)
    End Sub
    ''' <summary>
    ''' The form is placed 20 pixels in from the corner and made 40 narrower than the main tool
    ''' strip, so a 1240-wide strip gives a 1200-wide form.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        Call C_Labels()
    End Sub
    ''' <summary>
    ''' Each of the four total labels gets a quarter of SubTotal, so an 800-wide bar gives each
    ''' label 200.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' The edit, print, export and P10 buttons follow user rights only when there are rows to
        ' act on.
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
        ' A Tag that is True forces read-only use: editing and P10 stay off whatever the rights
        ' allow.
        If CBool(Me.Tag) Then
            P04.Enabled = False
            P10.Enabled = False
        End If
        ' This runs after the row check, so P08 follows Users_CheckL(0) even when the grid is
        ' empty.
        P08.Enabled = Users_CheckL(0)
        ' Copy to the clipboard is allowed only when printing is allowed.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        TempCon.Open()
        ' The grid is unbound before DT1 is cleared and refilled, so it never shows a table while
        ' the table is being reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        AAdapt = New OleDbDataAdapter("SELECT [UUID], " & STable & " FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Code]", TempCon)
        DT1.Clear()
        Err.Clear()
        AAdapt.Fill(DT1)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
        DG.DataSource = DT1
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' Totals are queried only when rows exist. They cover rows with NoName = False and the
        ' same filter, and each amount is multiplied or divided by SolM according to
        ' Users_Check(33).
        If DG.RowCount > 0 Then
            Err.Clear()
            If Users_Check(33) = True Then
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen, Sum([RMaden] * [SolM]) AS SSRMaden, Sum([RDaen] * [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                Call AAdapt.Fill(DS, TableName)
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen, Sum([RMaden] / [SolM]) AS SSRMaden, Sum([RDaen] / [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                Call AAdapt.Fill(DS, TableName)
            End If
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            ' Val turns a null sum's empty text into 0. The value is then rounded to Users_Digits
            ' places, so 1234.5678 with 2 digits shows as 1234.57.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), CInt(Users_Digits)), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), CInt(Users_Digits)), Users_Format)
            RMaden.Text = TAccounts08(21) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden").ToString), CInt(Users_Digits)), Users_Format)
            RDaen.Text = TAccounts08(22) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen").ToString), CInt(Users_Digits)), Users_Format)
            ' DS is emptied so the next refresh fills a fresh table, and Rows(0) again holds the
            ' latest sums.
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : 0"
            Daen.Text = TAccounts08(20) & " : 0"
            RMaden.Text = TAccounts08(21) & " : 0"
            RDaen.Text = TAccounts08(22) & " : 0"
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' TableName must be set before Auto_Size and Flex_Ref, because both the column setup and
        ' the queries use it.
        TableName = TTi
        Call Auto_Size()
        TSFilter = ""
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A State of 1 is ADODB's open state. The connection is closed first so that Open does not
        ' fail on an already-open connection.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Removes the temporary table this form was given, so it cannot be reopened once the form
        ' closes.
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DT1.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 178 is the same record code that Get_Fields passes to Read_Records. The filter dialog
        ' reads it to know which field set applies.
        T_NumRec = 178
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Also handles double-clicks on the grid. Column 0 holds the UUID, which is passed to FrmANE01
    ''' through T_UUID.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        Dim FrmT As New FrmANE01
        DG.Focus()
        If DG.CurrentRow Is Nothing Then Exit Sub
        ' The record form is told whether editing is allowed by mirroring the edit button's state.
        New_Edit(0) = P04.Enabled
        tCodeR = ""
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Is_Save(0) = False
        GSearch(0) = ""
        ' Users_Check(10) chooses between a modeless window and a modal dialog.
        If Users_Check(10) = True Then
            FrmT.Show(Me)
        Else
            FrmT.ShowDialog(Me)
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TAccounts08(24) & " - " &
                 TAccounts08(16) & " " & F_Date & " " &
                 TAccounts08(17) & " " & T_Date
        ' The footer copies the current total labels, so the printout shows totals from the last
        ' refresh.
        Footer = Maden.Text & "    " & Daen.Text & "    " & RMaden.Text & "    " & RDaen.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 178
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            ' The column set may have changed, so the lists are rebuilt before the query that
            ' depends on them is rerun.
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmT As New FrmAAE11
            DG.Focus()
            ' Column 6 of the current row is passed on as tCode.
            tCode = DG.Item(6, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmT.Show(Me)
            Else
                FrmT.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps Enter from moving the grid to the next row, so the record
            ' that opens is the one that was selected.
            e.SuppressKeyPress = True
            Dim FrmT As New FrmANE01
            New_Edit(0) = P04.Enabled
            tCodeR = ""
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            Is_Save(0) = False
            GSearch(0) = ""
            If Users_Check(10) = True Then
                FrmT.Show(Me)
            Else
                FrmT.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell format and resets the grid to violet rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
