' Shows the records of a temporary database table in a grid, with four summed amount totals in
' status labels, and offers filter, column layout, print, Excel export and detail-form commands.
' On load, TableName is taken from TTi, Get_Fields reads the column layout for record 78 into
' parallel lists, and Flex_Ref queries the table into DT1 and fills the totals. The filter and
' layout commands change TSFilter or the lists and then call Flex_Ref again. Closing the form
' drops the temporary table.
Imports System.Data.OleDb
Imports ACCOUNT.ClassPrinterA

Public Class FrmANA44

    ''' <summary>
    ''' Receives the one-row totals result under the key TableName, and is cleared after each read.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Grid data source, refilled in place by every Flex_Ref call.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim TableName As String = ""
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and both caption lists run in parallel: entries at the
    ''' same index describe the same grid column, and index 0 is always UUID.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox

    ''' <summary>
    ''' Appended straight after "[Number] &gt; 0" and "[NoName] = False", so it must be empty or
    ''' begin with its own connector such as AND.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Column list placed after [UUID] in the grid query.
    ''' </summary>
    Dim STable As String

    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    Dim AAdapt As New OleDbDataAdapter
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)

        ' The title shows the report range from F_Date to T_Date.
        Text = TAccounts08(26) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date & " ..."
        SMoney.Text = TAccounts08(18) & " : " & tCodeR

        Maden.ToolTipText = TAccounts08(19)
        Daen.ToolTipText = TAccounts08(20)
        RMaden.ToolTipText = TAccounts08(21)
        RDaen.ToolTipText = TAccounts08(22)

        P01.Text = LCommand(01)
        P01.ToolTipText = LCommand(01)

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
    ''' Rebuilds the layout lists with the UUID entry (width 0, empty captions) first, then lets
    ''' Read_Records append the columns stored for layout 78, the same number the filter and layout
    ''' dialogs receive through T_NumRec.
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
    ''' The field layout is read before sizing, and the form is sized to the main window less a
    ''' 20-pixel margin each side.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Get_Fields()

        Top = 20
        Left = 20
        Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Height = My.Forms.FrmMain.Height - 40

        Call C_Labels()
    End Sub

    ''' <summary>
    ''' Each of the four total labels takes a quarter of SubTotal; for example, 1002 / 4 = 250.5,
    ''' which becomes 250 when assigned to the integer Width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4

        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' With rows, permissions decide each command; with no rows, all are disabled. P08 is set last
    ''' from its own permission, so the layout command stays usable on an empty list.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(02)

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

        P08.Enabled = Users_CheckL(000)

        ' Clipboard copying follows the print permission.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor
        TempCon.Open()

        ' The grid is unbound before DT1 is cleared and refilled, then rebound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        ' Only rows with Number above zero are listed, in Code order.
        AAdapt = New OleDbDataAdapter("SELECT [UUID], " & STable & " FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Code]", TempCon)
        DT1.Clear()
        AAdapt.Fill(DT1)

        DG.DataSource = DT1

        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' Users_Check(033) chooses whether each amount is multiplied or divided by SolM before
        ' summing; Maden 100 with SolM 2 adds 200 in the first case and 50 in the second. Totals
        ' use NoName = False rather than Number > 0, so they may cover rows the grid does not
        ' list.
        If DG.RowCount > 0 Then
            If Users_Check(033) Then
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen, Sum([RMaden] * [SolM]) AS SSRMaden, Sum([RDaen] * [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen, Sum([RMaden] / [SolM]) AS SSRMaden, Sum([RDaen] / [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If

            ' When no row matches, the sum is null, and its text passes through Val as 0. Each
            ' total is then rounded to Users_Digits and formatted.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)

            RMaden.Text = TAccounts08(21) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden").ToString), Users_Digits), Users_Format)
            RDaen.Text = TAccounts08(22) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen").ToString), Users_Digits), Users_Format)

            ' Fill appends to an existing table, so clearing keeps Rows(0) pointing at the newest
            ' result.
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : 0"
            Daen.Text = TAccounts08(20) & " : 0"

            RMaden.Text = TAccounts08(21) & " : 0"
            RDaen.Text = TAccounts08(22) & " : 0"
        End If
        TempCon.Close()

        Cursor = Cursors.Default
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        Else
            If e.KeyCode = Keys.F5 Then Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' TableName must be set before Auto_Size and Flex_Ref use it, and the first view is
    ''' unfiltered.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        TableName = TTi

        Call Auto_Size()

        TSFilter = ""
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A state of 1 means dbTemp is already open, so it is closed before being reopened on the
        ' temp database to drop this form's table.
        If dbTemp.State = 1 Then dbTemp.Close()

        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()

        DT1.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' The filter dialog reports acceptance through PassGo and returns its condition in SFilter.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 78
        My.Forms.FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter

            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Also runs on double-click. It opens FrmANA01 on the UUID in column 0 of the current row;
    ''' New_Edit(00) carries whether editing is allowed, and Users_Check(010) chooses a modeless or
    ''' modal window.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        Dim N02 As New FrmANA01

        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()

        New_Edit(00) = P04.Enabled
        tCodeR = ""
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        Is_Save(00) = False
        GSearch(00) = ""

        If Users_Check(010) Then
            N02.Show(Me)
        Else
            N02.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The printed header and footer repeat the title range and the four totals.
        Header = TAccounts08(26) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & RMaden.Text & "    " & RDaen.Text

        Call Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 78

        My.Forms.FrmFixedA.ShowDialog(Me)

        ' The layout lists are read again before the query, because the columns and captions come
        ' from them.
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        My.Forms.ExpExcelA.DG = DG
        My.Forms.ExpExcelA.ViewHide = True
        My.Forms.ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next

        If DG.RowCount > 0 Then
            Dim M11 As New FrmAAA11

            DG.Focus()
            ' The value comes from grid column index 6, so it depends on the current column
            ' layout.
            tCode = DG.Item(06, DG.CurrentRow.Index).Value

            If Users_Check(010) Then
                M11.Show(Me)
            Else
                M11.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter does the same as P04_Click; suppressing the key stops the grid from moving to the next
    ''' row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim N02 As New FrmANA01

            New_Edit(00) = P04.Enabled
            tCodeR = ""
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            Is_Save(00) = False
            GSearch(00) = ""

            If Users_Check(010) Then
                N02.Show(Me)
            Else
                N02.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell and sets the grid-wide alternating violet and white row
    ''' colours.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
