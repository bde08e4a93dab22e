' Shows rows of a temporary table named by TTi in a grid, in one of two modes chosen by the form's
' Tag. When Tag is False it lists rows with [Number] > 0 ordered by [Code]; when True it groups
' rows by [Money] and [NameR], keeping the largest [SolM] of each group. Load sets the table name,
' fills the parallel column lists through Get_Fields, then calls Flex_Ref, which rebinds the grid,
' sets button states and computes eight totals for the status labels. The filter and column
' dialogs feed TSFilter and the lists back into Flex_Ref, and closing the form drops the temporary
' table.
Imports System.Windows.Forms.DataGridView
Imports ADODB
Imports System.Data.OleDb
Imports System.Math

Public Class FrmANE23
    ''' <summary>
    ''' Receives the one-row totals query in Flex_Ref and is cleared after each use, so its table
    ''' TableName never holds stale sums.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Set from TTi at load; it names the table that every query reads and that FormClosing drops.
    ''' </summary>
    Dim TableName As String = ""
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are parallel: entry i of each
    ''' describes the same grid column, so they must always be cleared and filled together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Appended directly after a WHERE condition in row mode, or after GROUP BY in grouped mode, so
    ''' it must be empty or begin with a connector or a HAVING clause.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Spliced into every SELECT as its column list, including the grouped subquery used for
    ''' totals.
    ''' </summary>
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Replaced by a new adapter for each query and never disposed here; only the latest instance
    ''' is kept.
    ''' </summary>
    Dim AAdapt As New OleDbDataAdapter

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts08(32) + " - " + TAccounts08(16) + " " + CStr(F_Date) + " " + TAccounts08(17) + " " + CStr(T_Date) + " ..."
        SMoney.Text = TAccounts08(18) + " : " + tCodeR
        Maden.ToolTipText = TAccounts08(19)
        Daen.ToolTipText = TAccounts08(20)
        RMaden.ToolTipText = TAccounts08(21)
        RDaen.ToolTipText = TAccounts08(22)
        RMaden1.ToolTipText = TAccounts08(33)
        RDaen1.ToolTipText = TAccounts08(34)
        RMaden2.ToolTipText = TAccounts08(35)
        RDaen2.ToolTipText = TAccounts08(36)
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(128)
        P03.ToolTipText = LCommand(129)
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
    ''' Seeds each list with entry 0 for the leading [UUID] column (width 0, empty captions) before
    ''' Read_Records appends the configured columns, using set 180 for row mode and 181 for grouped
    ''' mode.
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
        If Not Me.Tag Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 180)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 181)
        End If
    End Sub

    ''' <summary>
    ''' Get_Fields runs first so the column lists are ready before Load calls Flex_Ref.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        C_Labels()
    End Sub

    ''' <summary>
    ''' Splits the status strip evenly among the eight total labels; for example, a width of 810
    ''' gives 810 / 8 = 101.25, which is converted to 101 pixels for each label.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Maden.Width = SubTotal.Width / 8
        Daen.Width = SubTotal.Width / 8
        RMaden.Width = SubTotal.Width / 8
        RDaen.Width = SubTotal.Width / 8
        RMaden1.Width = SubTotal.Width / 8
        RDaen1.Width = SubTotal.Width / 8
        RMaden2.Width = SubTotal.Width / 8
        RDaen2.Width = SubTotal.Width / 8
    End Sub

    ''' <summary>
    ''' Order matters: the row-count rules run first, grouped mode then forces P04 and P10 off, and
    ''' P03 and P08 are set last from Users_CheckL(0). As a result, the False given to P08 for an
    ''' empty grid is always overwritten.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(158)
            P09.Enabled = Users_CheckL(158)
            P10.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        If Me.Tag Then
            P04.Enabled = False
            P10.Enabled = False
        End If
        P03.Enabled = Users_CheckL(0)
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled = True Then
            ' Copying from the grid is allowed only when P06 is enabled.
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        ' This open runs under Resume Next, so an open that fails here is not reported; the
        ' handler below only covers later steps.
        TempCon.Open()
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        On Error GoTo Flex_Err
        If Not Me.Tag Then
            AAdapt = New OleDbDataAdapter("SELECT [UUID], " + STable + " FROM [" + TableName + "] Where [Number] > 0" + TSFilter + " Order By [Code]", TempCon)
        Else
            ' In grouped mode, Max([SolM]) comes first as SSolM, so index 0 of the column lists
            ' lines up with SSolM here rather than with UUID.
            AAdapt = New OleDbDataAdapter("SELECT Max([SolM]) AS SSolM, " + STable + " FROM [" + TableName + "] Where [NoName] = False Group By [Money], [NameR]" + TSFilter + " Order By Max([Code])", TempCon)
        End If
        ' The cleared DT1 is refilled in place, so the grid binds to the same table object on
        ' every refresh.
        DT1.Clear()
        AAdapt.Fill(DT1)
        DG.DataSource = DT1
        S_Enabled()
        ' Runs after binding so the captions and widths apply to the columns the query has just
        ' produced.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            If Not Me.Tag Then
                If Users_Check(33) Then
                    ' Users_Check(33) decides whether each amount is multiplied or divided by
                    ' [SolM] before it is summed. These totals filter on [NoName] = False rather
                    ' than the grid's [Number] > 0.
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen, Sum([RMaden] * [SolM]) AS SSRMaden, Sum([RDaen] * [SolM]) AS SSRDaen, Sum([RMaden1] * [SolM]) AS SSRMaden1, Sum([RDaen1] * [SolM]) AS SSRDaen1, Sum([RMaden2] * [SolM]) AS SSRMaden2, Sum([RDaen2] * [SolM]) AS SSRDaen2 FROM [" + TableName + "] Where [NoName] = False" + TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen, Sum([RMaden] / [SolM]) AS SSRMaden, Sum([RDaen] / [SolM]) AS SSRDaen, Sum([RMaden1] / [SolM]) AS SSRMaden1, Sum([RDaen1] / [SolM]) AS SSRDaen1, Sum([RMaden2] / [SolM]) AS SSRMaden2, Sum([RDaen2] / [SolM]) AS SSRDaen2 FROM [" + TableName + "] Where [NoName] = False" + TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            Else
                If Users_Check(33) Then
                    ' The sums read SMaden, SDaen and the other S-prefixed names from the grouped
                    ' subquery, so STable must supply columns with those names.
                    AAdapt = New OleDbDataAdapter("Select Sum([SMaden] * [SSolM]) AS SSMaden, Sum([SDaen] * [SSolM]) AS SSDaen, Sum([SRMaden] * [SSolM]) AS SSRMaden, Sum([SRDaen] * [SSolM]) AS SSRDaen, Sum([SRMaden1] * [SSolM]) AS SSRMaden1, Sum([SRDaen1] * [SSolM]) AS SSRDaen1, Sum([SRMaden2] * [SSolM]) AS SSRMaden2, Sum([SRDaen2] * [SSolM]) AS SSRDaen2 FROM (SELECT Max([SolM]) AS SSolM, " + STable + " FROM [" + TableName + "] Where [NoName] = False Group By [Money], [NameR]" + TSFilter + ")", TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDbDataAdapter("Select Sum([SMaden] / [SSolM]) AS SSMaden, Sum([SDaen] / [SSolM]) AS SSDaen, Sum([SRMaden] / [SSolM]) AS SSRMaden, Sum([SRDaen] / [SSolM]) AS SSRDaen, Sum([SRMaden1] / [SSolM]) AS SSRMaden1, Sum([SRDaen1] / [SSolM]) AS SSRDaen1, Sum([SRMaden2] / [SSolM]) AS SSRMaden2, Sum([SRDaen2] / [SSolM]) AS SSRDaen2 FROM (SELECT Max([SolM]) AS SSolM, " + STable + " FROM [" + TableName + "] Where [NoName] = False Group By [Money], [NameR]" + TSFilter + ")", TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            End If
            ' Val turns a null sum into 0. A sum of 1234.567 with Users_Digits = 2 rounds to
            ' 1234.57 before Users_Format is applied.
            Maden.Text = TAccounts08(19) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
            RMaden.Text = TAccounts08(21) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden").ToString), Users_Digits), Users_Format)
            RDaen.Text = TAccounts08(22) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen").ToString), Users_Digits), Users_Format)
            RMaden1.Text = TAccounts08(33) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden1").ToString), Users_Digits), Users_Format)
            RDaen1.Text = TAccounts08(34) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen1").ToString), Users_Digits), Users_Format)
            RMaden2.Text = TAccounts08(35) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden2").ToString), Users_Digits), Users_Format)
            RDaen2.Text = TAccounts08(36) + " : " + Format(Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen2").ToString), Users_Digits), Users_Format)
            ' Clearing here keeps the next Fill from adding to the old totals row, which Rows(0)
            ' would otherwise keep reading.
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) + " : 0"
            Daen.Text = TAccounts08(20) + " : 0"
            RMaden.Text = TAccounts08(21) + " : 0"
            RDaen.Text = TAccounts08(22) + " : 0"
            RMaden1.Text = TAccounts08(33) + " : 0"
            RDaen1.Text = TAccounts08(34) + " : 0"
            RMaden2.Text = TAccounts08(35) + " : 0"
            RDaen2.Text = TAccounts08(36) + " : 0"
        End If
        TempCon.Close()
        Cursor = Cursors.Default
        Exit Sub
Flex_Err:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        DS.Clear()
        ' State 1 means open; the connection is closed only then, so an earlier failure to open
        ' does not raise a second error here.
        If TempCon.State = 1 Then TempCon.Close()
        Cursor = Cursors.Default
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' TableName must be set before Auto_Size and Flex_Ref, because both use it.
        TableName = TTi
        Auto_Size()
        TSFilter = ""
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Reopens dbTemp on Temp.mdb under the startup folder and drops this form's temporary
        ' table, so a table named TTi lives only as long as the form.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" + TableName + "]")
        dbTemp.Close()
        DT1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        If Not Me.Tag Then
            T_NumRec = 180
            FrmFilterE.ShowDialog(Me)
            If PassGo Then
                TSFilter = SFilter
                Flex_Ref()
            End If
        Else
            T_NumRec = 181
            FrmFilterE.ShowDialog(Me)
            If PassGo Then
                ' In grouped mode the filter must follow GROUP BY, so the first five characters of
                ' SFilter are replaced by " HAVING ". SHaving gets the same prefix only when
                ' SFilter is empty; otherwise it is appended after SFilter's HAVING as it stands.
                If SFilter <> "" Then SFilter = " HAVING " + Mid(SFilter, 6, Len(SFilter))
                If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " + Mid(SHaving, 6, Len(SHaving))
                TSFilter = SFilter + SHaving
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If MsgBox(LMessage(234), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            If Not Check_Sync(True) Then
                Open_Net()
                History_Check(66, "", "", "")
                ' Writes the day, month and year of T_Date into [Num], [NumK] and [Amount] of the
                ' ACC_T row whose [T_UUID] is '-110', then copies them into Quarter1 to Quarter3.
                DataUpDate("ACC_T", "[Num] = " + CStr(T_Date.Day) + ", [NumK] = " + CStr(T_Date.Month) + ", [Amount] = " + CStr(T_Date.Year), " Where [T_UUID] = '-110'", "", "", 0, False)
                Quarter1 = T_Date.Day
                Quarter2 = T_Date.Month
                Quarter3 = T_Date.Year
                Close_Net()
            End If
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        ' Also handles double-clicks on the grid. It acts only in row mode, where column 0 holds
        ' the UUID that is passed through T_UUID.
        If DG.RowCount = 0 Or DG.CurrentRow Is Nothing Then Exit Sub
        If Not Me.Tag Then
            Dim Frm_New_Edit As New FrmANE01
            DG.Focus()
            ' The edit form receives P04's enabled state as its edit permission.
            New_Edit(0) = P04.Enabled
            tCodeR = ""
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            Is_Save(0) = False
            GSearch(0) = ""
            If Users_Check(10) Then
                Frm_New_Edit.Show(Me)
            Else
                Frm_New_Edit.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = TAccounts08(32) + " - " + TAccounts08(16) + " " + CStr(F_Date) + " " + TAccounts08(17) + " " + CStr(T_Date)
        ' The printed footer carries only the first four of the eight totals.
        Footer = Maden.Text + "    " + Daen.Text + "    " + RMaden.Text + "    " + RDaen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        If Not Me.Tag Then
            T_NumRec = 180
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 181
            FrmFixedE.ShowDialog(Me)
        End If
        ' Get_Fields must run before Flex_Ref so the refreshed grid uses the column layout just
        ' saved in the dialog.
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm_Edit As New FrmAAE11
            DG.Focus()
            ' Column 6 of the current row supplies tCode; a row-less or misaligned grid is ignored
            ' because of Resume Next.
            tCode = DG.Item(6, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Frm_Edit.Show(Me)
            Else
                Frm_Edit.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the same edit form as P04, and SuppressKeyPress stops the grid from moving
        ' to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            If Not Me.Tag Then
                Dim Frm_New_Edit As New FrmANE01
                New_Edit(0) = P04.Enabled
                tCodeR = ""
                T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
                Is_Save(0) = False
                GSearch(0) = ""
                If Users_Check(10) Then
                    Frm_New_Edit.Show(Me)
                Else
                    Frm_New_Edit.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Reapplies the grid-wide colours on every cell format event: yellow by default, with
        ' alternating rows white.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
