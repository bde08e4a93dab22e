' Shows rows from a table in the temporary Access database named by TTi, with a UUID column plus
' the columns listed by STable, filtered by TSFilter and ordered by Code, and four totals above
' the grid. On load, Auto_Size fills the field and caption lists, sizes the form and sets labels,
' then Flex_Ref queries, binds, sets button states, lays out columns and computes the totals. The
' filter and field dialogs report acceptance through the shared PassGo flag and trigger a reload.
' Closing the form drops the table.
Imports System.Data.OleDb
Public Class FrmANE44
    ''' <summary>
    ''' Receives the one-row totals query under the key TableName and is cleared after each read, so
    ''' the next Fill starts from an empty table.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT1 As New DataTable
    Dim TableName As String = ""
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' TSFilter is pasted straight after each Where clause, so it must be empty or begin with a
    ''' connector such as " And ...". STable is pasted after "[UUID], ", so it must be a
    ''' comma-separated column list.
    ''' </summary>
    Dim TSFilter, STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New OleDbDataAdapter
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts08(26) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date & " ..."
        SMoney.Text = TAccounts08(18) & " : " & tCodeR

        Maden.ToolTipText = TAccounts08(19)
        Daen.ToolTipText = TAccounts08(20)
        RMaden.ToolTipText = TAccounts08(21)
        RDaen.ToolTipText = TAccounts08(22)

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(73) : P04.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(13) : P10.ToolTipText = LCommand(14)
    End Sub
    ''' <summary>
    ''' Seeds index 0 of the five parallel lists with UUID, width "0" and blank captions, so the
    ''' lists line up with grid column 0, which the SELECT always returns first; Read_Records then
    ''' appends the configured columns.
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 178)

    End Sub
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        ' With a 1200-pixel toolbar the form is 1160 wide at Left 20, leaving a 20-pixel margin on
        ' each side.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        C_Labels()
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the four total labels takes a quarter of SubTotal, for example 200 pixels each
        ' when SubTotal is 800 wide.
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Must run after binding, because every button state here depends on DG.RowCount.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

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

        If Tag Then
            P04.Enabled = False
            P10.Enabled = False
        End If

        ' P08 is set last from Users_CheckL(0), so it can be enabled even when the grid is empty,
        ' despite the False in the branch above.
        P08.Enabled = Users_CheckL(0)


        ' Copying from the grid is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor

        TempCon.Open()
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        ' With STable "[Code], [Name]" and TSFilter " And [Code] > 5", this gives SELECT [UUID],
        ' [Code], [Name] FROM [T] Where [Number] > 0 And [Code] > 5 Order By [Code].
        AAdapt = New OleDbDataAdapter("SELECT [UUID], " & STable & " FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Code]", TempCon)
        ' Clearing keeps a refresh from appending a second copy of the rows to DT1.
        DT1.Clear()
        AAdapt.Fill(DT1)

        DG.DataSource = DT1
        S_Enabled()
        ' Runs after binding so that column widths and captions apply to the new columns.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' The totals use [NoName] = False rather than [Number] > 0, so they may cover different
        ' rows than the grid. Users_Check(33) chooses multiplying or dividing by SolM: Maden 100
        ' with SolM 2 adds 200 in one mode and 50 in the other.
        If DG.RowCount > 0 Then
            If Users_Check(33) Then
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen, Sum([RMaden] * [SolM]) AS SSRMaden, Sum([RDaen] * [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen, Sum([RMaden] / [SolM]) AS SSRMaden, Sum([RDaen] / [SolM]) AS SSRDaen FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If
            ' Val of the text turns an empty result into 0. The sum is then rounded to
            ' Users_Digits and formatted with Users_Format.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
            RMaden.Text = TAccounts08(21) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden").ToString), Users_Digits), Users_Format)
            RDaen.Text = TAccounts08(22) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen").ToString), Users_Digits), Users_Format)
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
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        TableName = TTi
        Auto_Size()
        TSFilter = ""
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Reopens dbTemp on Temp\Temp.mdb under the startup folder and drops this form's table,
    ''' closing any connection that is already open first.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()

        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DT1.Clear()

    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec tells the shared filter dialog which record list to use. When PassGo is set,
    ''' SFilter replaces the current filter.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 178

        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANE01 on the UUID in column 0 of the current row. Editing is allowed only when P04
    ''' is enabled, and Users_Check(10) chooses a modeless or a modal window.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next

        If DG.CurrentRow Is Nothing Then Exit Sub

        With New FrmANE01
            DG.Focus()
            New_Edit(0) = P04.Enabled

            tCodeR = ""

            T_UUID = DG(0, DG.CurrentRow.Index).Value

            Is_Save(0) = False
            GSearch(0) = ""

            If Users_Check(10) Then
                .Show(Me)
            Else
                .ShowDialog(Me)
            End If
        End With

    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The shared Header and Footer are set before printing, so the printout carries the date
        ' range and the four totals.
        Header = TAccounts08(26) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & RMaden.Text & "    " & RDaen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 178
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            ' The field lists are rebuilt before the refresh because the dialog may change which
            ' columns STable selects.
            Get_Fields()

            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        With ExpExcelE
            .DG = DG
            .ViewHide = True
            .ShowDialog(Me)
        End With
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next

        If DG.RowCount > 0 Then

            With New FrmAAE11
                DG.Focus()
                ' Column 6 counts UUID as column 0, so the value taken here depends on the column
                ' order in STable.
                tCode = DG(6, DG.CurrentRow.Index).Value

                If Users_Check(10) Then
                    .Show(Me)
                Else
                    .ShowDialog(Me)
                End If
            End With
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If (e.KeyCode = Keys.Enter) And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before the record
            ' opens. Otherwise this follows the same path as a double-click.
            e.SuppressKeyPress = True

            With New FrmANE01
                New_Edit(0) = P04.Enabled

                tCodeR = ""

                T_UUID = DG(0, DG.CurrentRow.Index).Value

                Is_Save(0) = False
                GSearch(0) = ""

                If Users_Check(10) Then
                    .Show(Me)
                Else
                    .ShowDialog(Me)
                End If
            End With
        End If
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
