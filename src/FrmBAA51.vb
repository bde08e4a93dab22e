''' <summary>
''' Shows stock rows from StockAB in the DG grid, filtered by the code, name, quality and group
''' boxes and five check boxes, and opens detail, related, print, export and report forms for them.
''' Load clears every SSelect mark in Stock_A, reads the text tables, labels and column layout, then
''' sets Is_SP and calls Flex_Ref. Flex_Ref is the refresh path: it rebuilds SWhere in
''' Reading_Record, reloads DT, rebinds DG, reapplies column captions and button states, and
''' recomputes the row count and SolRet sum. SWhere and TSFilter keep the last refresh's filter,
''' which P12's report and GSearch(4) reuse. Clicking a row toggles its SSelect mark.
''' </summary>
Public Class FrmBAA51
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Guards Flex_Ref; it stays False during Load until labels and fields exist, so events raised
    ''' while SGroup is filled do not query.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL from the filter dialog, appended after SWhere; empty until P02 returns with PassGo
    ''' set.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Rebuilt by Reading_Record on every refresh and reused as is by P12.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Inserted verbatim as the column list after [UUID] in Flex_Ref's SELECT and passed to
    ''' Read_Records in Get_Fields.
    ''' </summary>
    Dim STable As String 'حقول أضافية

    ''' <summary>
    ''' Auto_Size calls Read_TWarehouses(1) just before this, and the captions are picked from
    ''' TWarehouses01 and LCommand by index.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses01(113) + " ..."        ' Title Barr
        '---------------------------------------------------------   
        Label4.Text = TWarehouses01(7) + " : "
        Label5.Text = TWarehouses01(8) + " : "
        Label2.Text = TWarehouses01(11) + " : "
        Label3.Text = TWarehouses01(10) + " : "
        Check4.Text = TWarehouses01(100)
        Check3.Text = TWarehouses01(101)
        Check1.Text = TWarehouses01(102)
        Check5.Text = TWarehouses01(111)
        Check2.Text = TWarehouses01(112)
        '--------------------------------------------------------- 
        TQty.ToolTipText = TWarehouses01(106)
        SolRet.ToolTipText = TWarehouses01(110)
        '--------------------------------------------------------- 
        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
        '---------------------------------------------------------        
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1. Text boxes match with Like '%...%' after doubling single
    ''' quotes, so SCode "A'1" becomes Like '%A''1%'; the name box matches either NameA or NameE.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        '----------------------------------------------- 
        S1 = " Where [Code] Like '%" + Replace(SCode.Text, "'", "''") + "%'" + " And ([NameA] Like '%" + Replace(SName.Text, "'", "''") + "%' Or [NameE] Like '%" + Replace(SName.Text, "'", "''") + "%')" + " And [Quality] Like '%" + Replace(Quality.Text, "'", "''") + "%'" + SSP(1)
        ' Group is an exact match, added only when a group is chosen.
        If SGroup.Text <> "" Then
            S1 = S1 + " And [SGroup] = '" + Replace(SGroup.Text, "'", "''") + "'"
        End If
        '----------------------------------------------- 
        If Filter_Parts(6) = "" And Users_EmpChk(20) = False Then
            S1 = S1 & " And ([NoTK] = '" & Replace(Users_PartName, "'", "''") & "' Or NoTK = '')"
        Else
            If Users_EmpChk(20) = False Then S1 = S1 + Filter_Parts(6)
        End If
        '-----------------------------------------------   
        If Check4.Checked = True Then S1 = S1 + " And [SSelect] = 'X'"
        ' DatabaseType 1 compares to bare True/False, other types to quoted 'True'/'False'.
        ' Checking both Check2 and Check5 asks for DefType True and False at once, so no rows
        ' match.
        If Check2.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [DefType] = 'True'"
        If Check2.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [DefType] = True"
        If Check3.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [Gather] = True"
        If Check5.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [DefType] = 'False'"
        If Check5.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [DefType] = False"
        ' Keeps rows where any of the three quantity columns is nonzero.
        If Check1.Checked = True Then S1 = S1 + " And ([NumNow1] <> 0 Or [NumNow2] <> 0 Or [B_NumNow1] <> 0)"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        '-----------------------------------------------
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
        '-----------------------------------------------
    End Sub

    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '---------------------------------------------------------- 
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        '---------------------------------------------------------- 
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 61)
        '----------------------------------------------------------
        For I = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And (Field_List.Items(I) = "SolRet" Or Field_List.Items(I) = "PSolRet" Or Field_List.Items(I) = "Rased1") Then Width_List.Items(I) = 0
            If Users_CheckL(18) = False And Field_List.Items(I) = "Rased2" Then Width_List.Items(I) = 0
            If Users_Check(9) = False Then
                If Field_List.Items(I) = "Type2" Or Field_List.Items(I) = "Gcode" Then Width_List.Items(I) = 0
            End If
        Next
        '----------------------------------------------------------
    End Sub

    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(1)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Keeps TQty and SolRet each a third of SubTotal's width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = (SubTotal.Width / 3)
        SolRet.Width = (SubTotal.Width / 3)
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        ' With rows, each button follows its permission; without rows, they are disabled.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(164)
        Else
            P04.Enabled = False
            P09.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' Set after the branch, so P08 always follows Users_CheckL(0) and the False above is
        ' overwritten.
        P08.Enabled = Users_CheckL(0)
        SolRet.Visible = Users_CheckL(17)
        ' Copying from the grid is allowed only when printing is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' Unbinds DG before DT is refilled so the grid does not follow the reload.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        '-----------------------------------------------
        Reading_Record(SWhere)
        '-----------------------------------------------
        Read_To_DataTable("SELECT [UUID], " + STable + " FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]", DT)
        ' Stores the same filter returning only UUIDs, run through Replace_Sql for non-1 database
        ' types as SWhere is.
        GSearch(4) = "SELECT [UUID] FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]"
        If DatabaseType <> 1 Then GSearch(4) = Replace_Sql(GSearch(4))
        DG.DataSource = DT
        '----------------------------------------------- 
        S_Enabled()
        ' Captions and widths are applied after binding, since binding recreates the columns.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '-----------------------------------------------
        If DG.RowCount > 0 Then
            TQty.Text = TWarehouses01(106) + " : " & DG.Rows.Count
            ' The sum is queried separately over the same filter, rounded to Users_Digits and
            ' shown with Users_Format.
            Read_To_DataSet("Select Sum([SolRet]) AS SSolRet From [StockAB]" + SWhere + TSFilter, "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                SolRet.Text = TWarehouses01(110) + " : " + Format(Math.Round(Val(DS.Tables("StockAB").Rows(0)("SSolRet").ToString), Users_Digits), Users_Format)
            Else
                SolRet.Text = TWarehouses01(110) + " : " + "0"
            End If
            ' DS is cleared so the next Read_To_DataSet into "StockAB" starts empty.
            DS.Clear()
        Else
            TQty.Text = TWarehouses01(106) + " : 0"
            SolRet.Text = TWarehouses01(110) + " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Plum rows alternate with white ones; the colours are set again on every cell formatting
        ' event.
        DG.DefaultCellStyle.BackColor = Color.Plum
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F5 Then Flex_Ref() : Exit Sub
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Clears the SSelect mark on every Stock_A row, since no Where part is given.
        UpDateData("Stock_A", "[SSelect] = ''", "")
        Is_SP = False
        TSFilter = ""
        Read_SGroup(SGroup)
        Auto_Size()
        '-----------------------------------------------
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 61 tells the filter dialog which record set it works on; on PassGo, SFilter replaces
        ' TSFilter.
        T_NumRec = 61
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Handles both grid double-click and P04. It passes the row's UUID through T_UUID and edit
    ''' rights through New_Edit(3), resetting Is_Save(3) so a refresh follows only when the detail
    ''' form reports a save. Users_Check(10) picks modeless Show; only ShowDialog waits for the form
    ''' to close before Is_Save(3) is read.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' @@@@@@@@@@@@@@@@@@@
        Dim FrmJ As New FrmBNA1
        DG.Focus()
        ' @@@@@@@@@@@@@@@@@@@
        tGroup = SGroup.Text
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' @@@@@@@@@@@@@@@@@@@
        If Users_Check(10) = True Then
            FrmJ.Show(Me)
        Else
            FrmJ.ShowDialog(Me)
        End If
        If Is_Save(3) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        'Print Flex
        Header = "* " + TWarehouses01(113) + " *"
        Footer = TQty.Text + "    " + SolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 61
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' Fields are re-read before the refresh so the new layout is applied.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' @@@@@@@@@@@@@@@@@@@
        Dim FrmJ As New FrmBAA44
        DG.Focus()
        ' @@@@@@@@@@@@@@@@@@@
        tColor = "" : tGroup = ""
        ' Column 1 is the first field after UUID, passed as tCode; tColor and tGroup are cleared
        ' beforehand.
        tCode = DG.Item(1, DG.CurrentRow.Index).Value
        ' @@@@@@@@@@@@@@@@@@@
        If Users_Check(10) = True Then
            FrmJ.Show(Me)
        Else
            FrmJ.ShowDialog(Me)
        End If
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' Uses SWhere and TSFilter from the last refresh, but selects every column for report 47.
        Read_To_DataSet("SELECT * FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]", "StockAB", DS)
        ClassReportA.Print_Crystal(DS, 47, True)
        DS.Clear()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles Quality.KeyDown, SName.KeyDown, SCode.KeyDown, SGroup.KeyDown
        ' Enter in any search box refreshes.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged, Check2.CheckedChanged, Check3.CheckedChanged, Check4.CheckedChanged, Check5.CheckedChanged
        ' Any check box change refreshes at once.
        Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid moving to the next row so the detail form opens for the current one;
            ' the rest matches P04_Click.
            e.SuppressKeyPress = True
            ' @@@@@@@@@@@@@@@@@@@
            Dim FrmJ As New FrmBNA1
            ' @@@@@@@@@@@@@@@@@@@
            tGroup = SGroup.Text
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            ' @@@@@@@@@@@@@@@@@@@
            If Users_Check(10) = True Then
                FrmJ.Show(Me)
            Else
                FrmJ.ShowDialog(Me)
            End If
            If Is_Save(3) = True Then Flex_Ref()
        End If
    End Sub

    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        '------------------------------------------------------------------------
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("Stock_A", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("Stock_A", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
