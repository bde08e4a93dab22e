' Shows the rows of a temporary table named by TTi in a grid, in one of two modes chosen by
' Me.Tag: a per-row listing ordered by Code, or one row per Money and NameR group. Load sets
' TableName, Auto_Size loads the column lists through Get_Fields, and Flex_Ref fills DT1 and puts
' four sums into the SubTotal labels. The filter and field dialogs hand results back through
' shared globals (PassGo, SFilter, SHaving), which P02 and P08 read before refreshing. Closing the
' form drops TableName from Temp.mdb, so the table lasts only as long as the form.
Imports ADODB
Imports System.Windows.Forms.DataGridViewHeaderCell

Public Class FrmANE22
    ''' <summary>
    ''' DT1 is the grid's data source. DS holds only the one-row totals result and is cleared after
    ''' each read. TableName is also the table dropped on close.
    ''' </summary>
    Dim DS As New DataSet, DT1 As New DataTable, TableName As String = ""
    ''' <summary>
    ''' These are parallel lists filled by Get_Fields. Index 0 is always the UUID column, with width
    ''' 0 and empty captions.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended to every query after its WHERE or GROUP BY clause. STable is passed to
    ''' Read_Records and is spliced into the SQL as the select column list.
    ''' </summary>
    Dim TSFilter, STable As String, Caption1_List As New ListBox, Caption2_List As New ListBox
    Dim AAdapt As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Builds the caption from the F_Date to T_Date range and sets button texts from LCommand
    ''' entries. Some buttons use a different LCommand index for the tooltip than for the text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts08(23) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date & " ..."
        SMoney.Text = TAccounts08(18) + " : " + tCodeR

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
    ''' The record number 174 or 175 follows the Tag mode. It matches the T_NumRec value that P02
    ''' and P08 pass to their dialogs, so fields and filters describe the same layout.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        If Not Me.Tag Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 174)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 175)
        End If
    End Sub
    ''' <summary>
    ''' Fields must be loaded before Flex_Ref reads STable and the lists. The form is inset 20 px
    ''' from the main window on each side.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        C_Labels()
    End Sub
    ''' <summary>
    ''' Splits the SubTotal strip evenly among the four total labels; an 800 px strip gives each
    ''' label 200 px.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' With no rows, every action button is disabled. P08 is then set again from Users_CheckL(00),
    ''' so it can end up enabled on an empty grid.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(02) : P06.Enabled = Users_CheckL(158) : P09.Enabled = Users_CheckL(158) : P10.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False
        End If
        ' In grouped mode P04 and P10 stay disabled whatever the permissions.
        If Me.Tag Then P04.Enabled = False : P10.Enabled = False

        P08.Enabled = Users_CheckL(00)
        ' Copying to the clipboard is allowed exactly when printing (P06) is.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        ' The grid is unbound before DT1 is cleared and refilled.
        TempCon.Open() : DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        If Not Me.Tag Then
            ' UUID is selected first, so column 0 holds the key that P04 and DG_KeyDown read.
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [UUID], " + STable + " FROM [" + TableName + "] Where [Number] > 0" + TSFilter + " Order By [Code]", TempCon)
        Else
            ' TSFilter follows GROUP BY here, which is why P02 turns the filter into a HAVING
            ' clause in this mode.
            AAdapt = New OleDb.OleDbDataAdapter("SELECT Max([SolM]) AS SSolM, " + STable + " FROM [" + TableName + "] Where [NoName] = False Group By [Money], [NameR]" + TSFilter + " Order By Max([Code])", TempCon)
        End If
        DT1.Clear() : AAdapt.Fill(DT1)
        ' Under Resume Next, an error is shown once and then cleared so that later checks see only
        ' new failures.
        If Err.Number <> 0 Then MsgBox(Err.Description) : Err.Clear()
        DG.DataSource = DT1
        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Freezing column 7 (or 6) also keeps every column to its left in view during horizontal
        ' scrolling.
        If Not Me.Tag Then
            For i As Integer = 1 To 7
                DG.Columns.Item(i).Frozen = True
            Next
        Else
            For i As Integer = 1 To 6
                DG.Columns.Item(i).Frozen = True
            Next
        End If

        Err.Clear()
        If DG.RowCount > 0 Then
            If Not Me.Tag Then
                ' Users_Check(33) decides whether each amount is multiplied or divided by SolM
                ' before summing; Maden 100 with SolM 4 adds 400 in one case and 25 in the other.
                If Users_Check(33) Then
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen, Sum([RMaden] * [SolM]) AS SSRMaden, Sum([RDaen] * [SolM]) AS SSRDaen FROM [" + TableName + "] Where [NoName] = False" + TSFilter, TempCon) : AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen, Sum([RMaden] / [SolM]) AS SSRMaden, Sum([RDaen] / [SolM]) AS SSRDaen FROM [" + TableName + "] Where [NoName] = False" + TSFilter, TempCon) : AAdapt.Fill(DS, TableName)
                End If
            Else
                If Users_Check(33) Then
                    ' Grouped totals are summed over the same grouped subquery as the grid. The
                    ' select list must supply the SMaden, SDaen, SRMaden and SRDaen columns.
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([SMaden] * [SSolM]) AS SSMaden, Sum([SDaen] * [SSolM]) AS SSDaen, Sum([SRMaden] * [SSolM]) AS SSRMaden, Sum([SRDaen] * [SSolM]) AS SSRDaen FROM (SELECT Max([SolM]) AS SSolM, " + STable + " FROM [" + TableName + "] Where [NoName] = False Group By [Money], [NameR]" + TSFilter + ")", TempCon) : AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([SMaden] / [SSolM]) AS SSMaden, Sum([SDaen] / [SSolM]) AS SSDaen, Sum([SRMaden] / [SSolM]) AS SSRMaden, Sum([SRDaen] / [SSolM]) AS SSRDaen FROM (SELECT Max([SolM]) AS SSolM, " + STable + " FROM [" + TableName + "] Where [NoName] = False Group By [Money], [NameR]" + TSFilter + ")", TempCon) : AAdapt.Fill(DS, TableName)
                End If
            End If
            If Err.Number <> 0 Then MsgBox(Err.Description) : Err.Clear()
            ' Each sum is Val-parsed, rounded to Users_Digits and formatted with Users_Format. A
            ' null sum becomes an empty string, which Val reads as 0.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString()), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString()), Users_Digits), Users_Format)
            RMaden.Text = TAccounts08(21) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden").ToString()), Users_Digits), Users_Format)
            RDaen.Text = TAccounts08(22) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen").ToString()), Users_Digits), Users_Format)
            ' Fill appends rows, so without this clear the next refresh would still read the old
            ' sums from Rows(0).
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : 0" : Daen.Text = TAccounts08(20) & " : 0" : RMaden.Text = TAccounts08(21) & " : 0" : RDaen.Text = TAccounts08(22) & " : 0"
        End If
        ' Because of Resume Next, a failure earlier in the method still reaches this line, which
        ' closes the connection and restores the cursor.
        TempCon.Close() : Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TableName = TTi : Auto_Size()
        ' Clearing TSFilter makes the first load unfiltered.
        TSFilter = "" : Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        ' The temp database is reopened, closing any open connection first (State 1 is the ADODB
        ' open state), only to drop this form's table.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" + TableName + "]") : dbTemp.Close() : DT1.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If Not Me.Tag Then
            T_NumRec = 174 : FrmFilterE.ShowDialog(Me)
            If PassGo Then TSFilter = SFilter : Flex_Ref()
        Else
            T_NumRec = 175 : FrmFilterE.ShowDialog(Me)
            If PassGo Then
                ' Removes the first five characters of the filter and puts HAVING in their place.
                ' SHaving is converted only when SFilter is empty; otherwise it is appended as it
                ' stands.
                If SFilter <> "" Then SFilter = " HAVING " + Mid(SFilter, 6, Len(SFilter))
                If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " + Mid(SHaving, 6, Len(SHaving))
                TSFilter = SFilter + SHaving : Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click. It passes the current row's UUID through T_UUID and the
    ''' edit permission through New_Edit(00). Users_Check(10) chooses a modeless or modal window.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If Not Me.Tag AndAlso DG.RowCount > 0 Then
            Dim FrmANE01 = New FrmANE01 : DG.Focus() : New_Edit(00) = P04.Enabled
            tCodeR = "" : T_UUID = DG.Item(00, DG.CurrentRow.Index).Value : Is_Save(00) = False : GSearch(0) = ""
            If Users_Check(10) Then FrmANE01.Show(Me) Else FrmANE01.ShowDialog(Me)
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer must be set before printing; the footer repeats the four total labels.
        Header = TAccounts08(23) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date
        Footer = Maden.Text + "    " + Daen.Text + "    " + RMaden.Text + "    " + RDaen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If Not Me.Tag Then T_NumRec = 174 : FrmFixedE.ShowDialog(Me) Else T_NumRec = 175 : FrmFixedE.ShowDialog(Me)
        ' Fields are reloaded before the refresh so the query and captions use the new column
        ' choice.
        If PassGo Then Call Get_Fields() : Call Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next

        If DG.RowCount > 0 Then
            ' The value in column 1 of the current row is handed to FrmAAE11 through tCode.
            Dim FrmAAE11 = New FrmAAE11() : DG.Focus() : tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then FrmAAE11.Show(Me) Else FrmAAE11.ShowDialog(Me)
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before the detail
            ' form opens.
            e.SuppressKeyPress = True
            If Not Me.Tag Then
                Dim FrmANE01 = New FrmANE01 : New_Edit(00) = P04.Enabled : tCodeR = "" : T_UUID = DG.Item(00, DG.CurrentRow.Index).Value
                Is_Save(00) = False : GSearch(0) = ""
                If Users_Check(10) Then FrmANE01.Show(Me) Else FrmANE01.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives the grid yellow and white alternating row colors.
        DG.DefaultCellStyle.BackColor = Color.Yellow : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
