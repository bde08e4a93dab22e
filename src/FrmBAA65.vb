''' <summary>
''' Shows a grouped item report built from Stock_F_G joined to Stock_A, with row totals in a status
''' strip. Reading_Record turns the filter controls into SWhere, and Get_Fields loads the column
''' layout (record 67) together with the select list STable and the Type1-Type3 expressions.
''' Flex_Ref combines these with TSFilter and TSHaving from FrmFilterA, loads the result into DS
''' table "Inventory" bound to DG, then runs a sum query over the same select for the totals.
''' Get_Fields must run before Flex_Ref. Is_SP stays False during Me_Load so the change handlers do
''' not refresh while the lists are filled.
''' </summary>
Public Class FrmBAA65
    ''' <summary>
    ''' i is a form-level counter shared by the loops in Reading_Record and by the F4 lookup dialog
    ''' results. DS holds the "Inventory", "Stock_F_G" and "ACC_A" tables across calls.
    ''' </summary>
    Dim i As Integer = 0 : Dim DS As New DataSet
    ''' <summary>
    ''' Flex_Ref fills S1 with the select without ordering, S2 with the Group By clause and S3 with
    ''' the Order By clause; S1 alone is later nested in the totals query.
    ''' </summary>
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    '*************************************
    Private ArNoInv As New ComboBox
    ''' <summary>
    ''' False while Me_Load fills the combos, so their change handlers skip Flex_Ref; Flex_Ref also
    ''' exits at once while it is False.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel: index n in each describes the same grid column, and index
    ''' 0 is the placeholder row Get_Fields adds before Read_Records.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    '------------------------------------
    Private TSFilter As String
    Private SWhere As String
    Private STable As String
    '-------------------------------
    Private Type1 As String
    Private Type2 As String
    Private Type3 As String
    '---------------------
    Private TSHaving As String
    '----------------------------------------------------------------------------------
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace(CStr(Value & ""), "'", "''")
    End Function
    '-----------------------------------------------------------
    Private Sub C_Labels()
        Module08.SetDoubleBuffered(DG)
        Me.Text = TWarehouses10(23) & " ..."
        Label3.Text = TWarehouses10(1) & " : "
        Label4.Text = TWarehouses10(2) & " : "
        Label14.Text = TWarehouses10(3) & " : "
        Label6.Text = TWarehouses10(4) & " : "
        Label1.Text = TWarehouses10(5) & " : "
        Label11.Text = TWarehouses10(6) & " : "
        Label9.Text = TWarehouses10(7) & " : "
        Label8.Text = TWarehouses10(8)
        Label7.Text = TWarehouses10(9) & " : "
        Label15.Text = TWarehouses10(10) & " : "
        Label10.Text = TWarehouses10(11) & " : "
        Label13.Text = TWarehouses10(12) & " : "
        Label12.Text = TWarehouses10(13) & " : "
        Label5.Text = TWarehouses10(14) & " : "
        '--------------------------------------------------
        SQtyOut.ToolTipText = TWarehouses10(15)
        SSumOut.ToolTipText = TWarehouses10(16)
        SSumCost.ToolTipText = TWarehouses10(17)
        SSolRet.ToolTipText = TWarehouses10(18)
        PSolRet.ToolTipText = TWarehouses10(19)
        '------------------------------------------------
        GroupBox1.Text = " " & LCommand(24) & " "
        '--------------------------------------------------
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(73) : P03.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(114)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub

    '------------------------------------------------------------------------
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        '------------------------------------------------------
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                SS = SS & " And Stock_F_G.SP = False"
            Else
                SS = SS & " And Stock_F_G.SP = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & SqlText(TPayE.Text) & "'"
        ' If Filter_Parts(7) is empty and Users_Check(17) is false, rows are limited to the user's
        ' part name or a blank TPayE. If Filter_Parts(7) has text and the check is false, that
        ' text is appended. When Users_Check(17) is true, no TPayE restriction is added here.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked item is excluded. Example: List1 with "A" checked and "B" unchecked adds
        ' only " And [NoInv] <> 'B'".
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & SqlText(List1.Items(i)) & "'"
            End If
        Next i
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & SqlText(List2.Items(i)) & "'"
            End If
        Next i
        ' These conditions are always added. An empty text box gives Like '%%', which matches any
        ' non-null value, so blank fields do not narrow the result. CodeInv is limited to the
        ' listed values, and TypeE 'X' rows are dropped.
        SS = SS & " And ([NumInv] Like '%" & SqlText(NumInv.Text) & "%' Or [NumOrder] Like '%" & SqlText(NumInv.Text) & "%') And (Stock_F_G.Code Like '%" & SqlText(SCode.Text) & "%' OR Stock_F_G.Name Like '%" & SqlText(SCode.Text) & "%') And (CCode Like '%" & SqlText(CCode.Text) & "%' OR Customer Like '%" & SqlText(CCode.Text) & "%') And [G_Name] Like '%" & SqlText(BName.Text) & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X'"
        ' Either end of the G_Code range may be blank. Blankness is tested on trimmed text, but
        ' the untrimmed text goes into the SQL. Example: F_Code "100" with T_Code empty adds only
        ' G_Code >= '100', which is a string comparison.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & SqlText(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then SS = SS & " And Stock_F_G.Color = '" & SqlText(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & SqlText(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And Stock_F_G.SGroup = '" & SqlText(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And Stock_F_G.Mensure = '" & SqlText(Mensure.Text) & "'"
        ' Index 0 means no status filter, and index k maps to G_NumCode = k - 1. Example:
        ' SelectedIndex 3 adds G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        If Not Is_SP Then SS = SS & " And Stock_F_G.Number = 0"

        ' The DatabaseType 1 text is already in final form, so it skips Replace_Sql.
        If DatabaseType = 1 Then Exit Sub
        SS = Replace_Sql(SS)
    End Sub
    '-------------------------------------------------------------------------------------------------------
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 67)
        For n As Integer = 0 To Field_List.Items.Count - 1
            If Not Users_CheckL(17) And Field_List.Items(n) = "Price2" Then Width_List.Items(n) = 0
            If Not Users_CheckL(17) And Field_List.Items(n) = "Price3" Then Width_List.Items(n) = 0
            If Not Users_CheckL(18) And Field_List.Items(n) = "Price1" Then Width_List.Items(n) = 0
            ' The Sstock column is hidden when Label8 is unchecked, matching Flex_Ref, which then
            ' groups without [Stock] and shows Max([Stock]).
            If Not Label8.Checked And Field_List.Items(n) = "Sstock" Then Width_List.Items(n) = 0
            If Not Users_Check(9) Then
                If Field_List.Items(n) = "Qty2" Or Field_List.Items(n) = "Type2" Or Field_List.Items(n) = "Qty3" Or Field_List.Items(n) = "Type3" Then
                    Width_List.Items(n) = 0
                End If
            End If
        Next
        ' Each expression returns the Stock_A value only when it equals Stock_F_G.Type, and an
        ' empty string otherwise. IIf is used when DatabaseType is 1 and CASE WHEN in every other
        ' case.
        If DatabaseType = 1 Then
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
        Else
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
        End If
    End Sub
    '----------------------------------------------------------------------------------
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(10)
        C_Labels()

        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    '-----------------------------------------
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SQtyOut.Width = SubTotal.Width / 5
        PSolRet.Width = SubTotal.Width / 5
        SSumCost.Width = SubTotal.Width / 5
        SSumOut.Width = SubTotal.Width / 5
        SSolRet.Width = SubTotal.Width / 5
    End Sub

    ''' <summary>
    ''' Row-dependent buttons are enabled only when DG has rows and the matching Users_CheckL flag
    ''' allows them. P08 and the total labels depend only on their flags, and clipboard copying
    ''' follows P06.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
        Else
            P06.Enabled = False : P03.Enabled = False : P09.Enabled = False : P12.Enabled = False : P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SQtyOut.Visible = Users_CheckL(16)
        PSolRet.Visible = Users_CheckL(17)
        SSumCost.Visible = Users_CheckL(17)
        SSumOut.Visible = Users_CheckL(18)
        SSolRet.Visible = Users_CheckL(17)
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    '---------------------------------------------------
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' Unbinds the grid fully before DS is reloaded, so DG does not keep the old table or
        ' selection.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        '-------------------------------------------------

        '---------------------------------------------
        Reading_Record(SWhere)

        ' Without the per-warehouse breakdown, [Stock] is not in the Group By, so the select entry
        ' for it is wrapped in Max. The replacement works only if STable holds exactly "[Stock] AS
        ' Sstock, ", and it stays in STable until Get_Fields rebuilds it.
        If Not Label8.Checked Then
            S3 = " Order By Stock_F_G.SGroup, Stock_F_G.Code"
            S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code"

            STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ")

        Else
            S3 = " Order By Stock_F_G.SGroup, Stock_F_G.Code, [Stock]"
            S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code, [Stock]"
        End If
        ' The Type1-Type3 expressions and the code and name columns are added to every grouping.
        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", Stock_F_G.Code, Stock_F_G.Name"

        '-----------------------------------------
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" & SWhere & TSFilter & S2 & TSHaving

        '--------------------------------------------------
        Read_To_DataSet(S1 & S3, "Inventory", DS)
        '--------------------------------------------------------
        DG.DataSource = DS.Tables("Inventory")
        ' Runs after binding, so DG.RowCount reflects the new data.
        S_Enabled()
        '------------------------------------------------------------------------
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '-------------------------------------------------------------------------
        If DG.RowCount > 0 Then
            ' S1 has no Order By, so after Replace_Format it can be nested as the derived table
            ' STable for the sums.
            Dim SSS As String = Replace_Format(S1)
            '-------------------------------------------------------------
            Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" & SSS & ") AS STable", "Stock_F_G", DS)
            '-------------------------------------------------
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' The second and third quantities are appended only when they are non-zero.
                ' Example: sums of 12.5, 3 and 0 show "... : 12.5 / 3".
                SQtyOut.Text = TWarehouses10(15) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty1").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString), 3)
                SSumOut.Text = TWarehouses10(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString), Users_Digits), Users_Format)
                SSumCost.Text = TWarehouses10(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice2").ToString), Users_Digits), Users_Format)
                SSolRet.Text = TWarehouses10(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString), Users_Digits), Users_Format)
                ' The percentage is SPrice3 * 100 / (SPrice1 - SPrice3), rounded to 2 places, and
                ' it is shown as 0 when the divisor is zero. Example: SPrice1 1200 and SPrice3 200
                ' give 200 * 100 / 1000 = 20 %.
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) <> 0 Then
                    PSolRet.Text = TWarehouses10(19) & " : " & Math.Round((Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) * 100) / (Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString)), 2) & " %"
                Else
                    PSolRet.Text = TWarehouses10(19) & " : 0"
                End If
            Else
                SQtyOut.Text = TWarehouses10(15) & " : 0"
                SSumOut.Text = TWarehouses10(16) & " : 0"
                SSumCost.Text = TWarehouses10(17) & " : 0"
                SSolRet.Text = TWarehouses10(18) & " : 0"
                PSolRet.Text = TWarehouses10(19) & " : 0"

            End If
            ' The sum rows are needed only for the labels just set, so the table is emptied.
            DS.Tables("Stock_F_G").Clear()
        Else
            ' With no grid rows, the sum query is skipped and every total shows 0.
            SQtyOut.Text = TWarehouses10(15) & " : 0"
            SSumOut.Text = TWarehouses10(16) & " : 0"
            SSumCost.Text = TWarehouses10(17) & " : 0"
            SSolRet.Text = TWarehouses10(18) & " : 0"
            PSolRet.Text = TWarehouses10(19) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '------------------------------------------------------------------------------
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 re-runs the report with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Filters and the date range are loaded while Is_SP is False, so filling the combos does not
    ''' trigger refreshes. Is_SP is then set True and a single Flex_Ref runs.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color")
        Add_List1(List1, List2, ArNoInv, 4)
        Read_ProductStatus(SSend, True)
        TSHaving = ""
        Is_SP = True
        Flex_Ref()
    End Sub
    '------------------------------------------------------------------------
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Empties every table in DS when the form closes.
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens FrmFilterA for record 67. When PassGo is set, its SFilter and SHaving replace the
    ''' current extras. Mid drops the first five characters of SHaving. Example: " And Sum(X) &gt;
    ''' 0" becomes " HAVING Sum(X) &gt; 0".
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 67
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    '------------------------------------------------------------------
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()

        Is_Save(0) = False
        New_Edit(0) = P03.Enabled
        GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(12, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim F As New FrmANA01
            T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
        End If
        ' Emptied so the next lookup reads only its own row.
        DS.Tables("ACC_A").Clear()
    End Sub
    '-----------------------------------------------------
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses10(23) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value
        Footer = SQtyOut.Text & "    " & SSumOut.Text & "    " & SSumCost.Text & "    " & SSolRet.Text & "    " & PSolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Reloads the date range through Get_Dates with mode 0, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the layout dialog for record 67. On PassGo the fields are rebuilt before the refresh,
    ''' so the new columns and STable are used.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 67
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Passes DG to ExpExcelA and shows it modally.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' F_Date and T_Date are set before Print_Crystal reads DS with report number 55.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportA.Print_Crystal(DS, 55, True)
    End Sub

    ''' <summary>
    ''' Opens FrmBAA45 for the group in grid column 2 of the current row, after clearing the colour
    ''' and measure values.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim F As New FrmBAA45
        DG.Focus()
        tColor = "" : tMensure = ""
        tGroup = DG.Item(2, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' The breakdown toggle changes both STable and the Sstock width, so Get_Fields must run before
    ''' the refresh.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged
        If Is_SP Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes only after the form has loaded.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves all six filter combos and refreshes only after load.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged, Mensure.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter refreshes; Flex_Ref itself ignores calls made before load ends.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, FDate.KeyDown, SGroup.KeyDown, SStock.KeyDown, SColor.KeyDown, TPayE.KeyDown, Mensure.KeyDown
        If e.KeyCode = Keys.Return Then Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4 opens the FrmALA01 lookup when Users_CheckL(1) allows it. A result of OK (1) or Yes (6)
    ''' copies column 2 of its current row into SCode. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tName = SCode.Text : tCode = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern using FrmALA04, gated by Users_EmpChk(71), copying column 2 into CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim F As New FrmALA04
            tName = CCode.Text : tCode = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Uses FrmBLA1 seeded by code and copies column 1, the code, into the lower bound of the
    ''' range.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLA1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as F_Code_KeyDown, filling the upper bound of the range.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLA1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Uses FrmBLA1 seeded by name and copies column 2 into BName.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLA1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter is suppressed so the grid does not move to the next row, and the current row's account
    ''' opens as in P03_Click.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(0) = False
            New_Edit(0) = P03.Enabled
            GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(12, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim F As New FrmANA01
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then
                    F.Show(Me)
                Else
                    F.ShowDialog(Me)
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Opens the current row's account, as in P03_Click.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(0) = False
            New_Edit(0) = P03.Enabled
            GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(12, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim F As New FrmANA01
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then
                    F.Show(Me)
                Else
                    F.ShowDialog(Me)
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Shift with a left click replaces List1 with the list returned by Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left AndAlso (ModifierKeys And Keys.Shift) <> 0 Then
            List1 = Change_CheckedListBox(List1)
        End If
    End Sub

End Class
