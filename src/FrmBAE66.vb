''' <summary>
''' Shows a grouped stock report in the grid DG, with one row per item code and group, optionally
''' split by stock location, plus totals for quantity and prices. On load the lookup combos are
''' filled while Is_SP is False, then Is_SP is set True and Flex_Ref runs, so selection events fired
''' during setup don't start queries. Flex_Ref asks Reading_Record for the WHERE clause and adds the
''' column list that Get_Fields loaded into STable, the filter and HAVING text from FrmFilterE, and
''' a GROUP BY. It fills the shared DataSet DS, binds the grid, and then sums the same query again
''' for the status-bar totals. Grid rows open detail forms through column 1, after a UUID lookup in
''' ACC_A where the form needs one.
''' </summary>
Public Class FrmBAE66
    ''' <summary>
    ''' i serves both as the loop counter and as the result of picker dialogs. The five lists are
    ''' parallel column metadata (serial, field, captions, width), and index 0 of each is a
    ''' placeholder. Type1–Type3 hold dialect-specific SQL expressions that are reused in the GROUP
    ''' BY.
    ''' </summary>
    Dim i As Integer = 0, DS As New DataSet, S1 As String, S2 As String, S3 As String, ArNoInv As New ComboBox, Is_SP As Boolean = False,
        Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox,
        TSFilter As String, SWhere As String, STable As String, Type1 As String, Type2 As String, Type3 As String, TSHaving As String
    ''' <summary>
    ''' TWarehouses10 must already be loaded, which Auto_Size does by calling Read_TWarehouses(10)
    ''' first. Label8 gets no " : " suffix because it is a check box whose Checked state switches
    ''' per-stock grouping.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses10(24) + " ..."
        Label3.Text = TWarehouses10(1) + " : "
        Label4.Text = TWarehouses10(2) + " : "
        Label14.Text = TWarehouses10(3) + " : "
        Label6.Text = TWarehouses10(4) + " : "
        Label1.Text = TWarehouses10(5) + " : "
        Label11.Text = TWarehouses10(6) + " : "
        Label9.Text = TWarehouses10(7) + " : "
        Label8.Text = TWarehouses10(8)
        Label7.Text = TWarehouses10(9) + " : "
        Label15.Text = TWarehouses10(10) + " : "
        Label10.Text = TWarehouses10(11) + " : "
        Label13.Text = TWarehouses10(12) + " : "
        Label12.Text = TWarehouses10(13) + " : "
        Label5.Text = TWarehouses10(14) + " : "
        SQtyOut.ToolTipText = TWarehouses10(15)
        SSumOut.ToolTipText = TWarehouses10(16)
        SSumCost.ToolTipText = TWarehouses10(17)
        SSolRet.ToolTipText = TWarehouses10(18)
        PSolRet.ToolTipText = TWarehouses10(19)
        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(73) : P03.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(115)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Doubles single quotes so user text can sit inside a quoted SQL literal, so O'Neil becomes
    ''' O''Neil. Concatenating with "" first turns Nothing into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Replace("" & Value, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the whole WHERE clause into SS by reference. DatabaseType 1 uses #date# and bare
    ''' True/False literals, and any other type uses quoted strings and a final Replace_Sql pass.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        ' With Resume Next, a failing step is skipped and SS keeps whatever clause was built
        ' before it.
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Users lacking permission 34 only see rows whose SP flag is false.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                SS &= " And Stock_F_G.SP = False"
            Else
                SS &= " And Stock_F_G.SP = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS &= " And [TPayE] = '" + Sql_Text(TPayE.Text) + "'"
        End If
        ' With no part filter preset and no permission 17, rows are limited to the user's own part
        ' name or a blank one. With permission 17, neither restriction is added.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            SS &= " And (TPayE = '" + Sql_Text(Users_PartName) + "' Or TPayE = '')"
        Else
            If Not Users_Check(17) Then
                SS &= Filter_Parts(7)
            End If
        End If
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS &= " And [Send] = True"
            Else
                SS &= " And [Send] = 'True'"
            End If
        End If
        ' Checked items are included, and each unchecked item adds an exclusion, so unchecking
        ' everything in List1 excludes every listed NoInvE value.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(List1.Items(i)) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(List2.Items(i)) & "'"
            End If
        Next
        ' An empty text box yields LIKE '%%', which leaves that condition open. Only CodeInv 1, 3,
        ' 5, 6, 7, 8 and 39 are kept, and TypeE 'X' is always excluded.
        SS &= " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And (Stock_F_G.Code Like '%" & Sql_Text(SCode.Text) & "%' OR Stock_F_G.Name Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X'"
        ' The code range may be open on either side: F_Code "A10" with a blank T_Code gives G_Code
        ' >= 'A10', and both filled gives a closed range. Values are compared as strings.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS &= " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        Else
            If Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
                SS &= " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
            Else
                If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
                    SS &= " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
                End If
            End If
        End If
        If SColor.Text <> "" Then SS &= " And Stock_F_G.Color = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS &= " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS &= " And Stock_F_G.SGroup = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS &= " And Stock_F_G.Mensure = '" & Sql_Text(Mensure.Text) & "'"
        ' Index 0 of SSend means no filter, and index n maps to G_NumCode n−1, so index 3 filters
        ' on G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS &= " And G_NumCode = " & (SSend.SelectedIndex - 1)
        End If
        If Not Is_SP Then
            SS &= " And Stock_F_G.Number = 0"
        End If
        ' Only non-type-1 databases pass through Replace_Sql.
        If DatabaseType = 1 Then

        Else
            SS = Replace_Sql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Resets the parallel metadata lists to their single placeholder entry before Read_Records
    ''' refills them for record set 168. Flex_Ref uses STable as its SELECT column list, and no
    ''' other shown line assigns it, so it is filled through this call.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 168)
        ' Columns are hidden by setting their width to 0 rather than being removed, so the list
        ' indexes stay aligned with the query columns.
        For i = 0 To Field_List.Items.Count - 1
            If Not Users_CheckL(17) And Field_List.Items(i) = "Price2" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "Price3" Then Width_List.Items(i) = 0
            If Not Users_CheckL(18) And Field_List.Items(i) = "Price1" Then Width_List.Items(i) = 0
            ' The Sstock column is hidden when per-stock grouping is off, matching the
            ' Max([Stock]) that Flex_Ref substitutes in that case.
            If Not Label8.Checked And Field_List.Items(i) = "Sstock" Then Width_List.Items(i) = 0
            If Not Users_Check(9) Then
                If Field_List.Items(i) = "Qty2" Or Field_List.Items(i) = "Type2" Or Field_List.Items(i) = "Qty3" Or Field_List.Items(i) = "Type3" Then
                    Width_List.Items(i) = 0
                End If
            End If
        Next
        ' The same three conditional expressions are written as IIf for type 1 and as CASE
        ' otherwise. Flex_Ref appends them to GROUP BY.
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
    ''' <summary>
    ''' The order matters: the texts are read before the labels use them, and the field metadata is
    ''' loaded before any query. The form is then sized from the main window with a 20-pixel margin.
    ''' </summary>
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
    ''' <summary>
    ''' Gives each of the five status labels a fifth of the SubTotal width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SQtyOut.Width = SubTotal.Width / 5
        PSolRet.Width = SubTotal.Width / 5
        SSumCost.Width = SubTotal.Width / 5
        SSumOut.Width = SubTotal.Width / 5
        SSolRet.Width = SubTotal.Width / 5
    End Sub
    ''' <summary>
    ''' Row-dependent buttons are enabled only when the grid has rows and the user has the matching
    ''' permission. Clipboard copying follows whatever P06 ends up as.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(153)
        Else
            P06.Enabled = False : P03.Enabled = False : P09.Enabled = False : P12.Enabled = False
            P11.Enabled = False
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
    ''' <summary>
    ''' Rebuilds the grid and the totals. It does nothing until Is_SP is True, so events raised
    ''' while Me_Load fills the combos are ignored.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' The grid is unbound before DS is refilled, so it doesn't display the table while that
        ' table is being reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Without per-stock grouping, [Stock] is wrapped in Max() so it stays valid under a GROUP
        ' BY that omits it. The change persists in STable, so callers that toggle Label8 run
        ' Get_Fields first to reload the original list.
        If Not Label8.Checked Then
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup"
            S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code"
            STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ", 1, -1, CompareMethod.Binary)
        Else
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup, [Stock]"
            S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code, [Stock]"
        End If
        ' The Type expressions and item code and name are added to the grouping so they can be
        ' selected alongside the aggregates.
        S2 &= ", " + Type1 + ", " + Type2 + ", " + Type3 & ", Stock_F_G.Code, Stock_F_G.Name"
        ' Count(*) AS XX comes first, so column 0 of the grid is that count, and the handlers that
        ' read column 1 get the first STable column. The clauses are joined in the order WHERE,
        ' filter, GROUP BY, HAVING.
        S1 = "SELECT Count(*) AS XX, " + STable + " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" + SWhere + TSFilter + S2 + TSHaving
        ' ORDER BY is appended only here. S1 stays without it so it can be wrapped as a derived
        ' table below, where SQL Server rejects a plain ORDER BY.
        Read_To_DataSet(S1 & S3, "Inventory", DS)
        DG.DataSource = DS.Tables("Inventory")
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            Dim TT As String = Replace_Format(S1)
            ' Totals are summed over the grouped rows of the same query, so they follow every
            ' filter and HAVING condition applied to the grid.
            Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" & TT & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SQtyOut.Text = TWarehouses10(15) + " : " + CStr(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty1").ToString()), 3))
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString()) <> 0 Then SQtyOut.Text += " / " + CStr(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString()), 3))
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString()) <> 0 Then SQtyOut.Text += " / " + CStr(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString()), 3))
                SSumOut.Text = TWarehouses10(16) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString()), Users_Digits), Users_Format)
                SSumCost.Text = TWarehouses10(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice2").ToString()), Users_Digits), Users_Format)
                SSolRet.Text = TWarehouses10(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString()), Users_Digits), Users_Format)
                ' The percentage is SPrice3 × 100 / (SPrice1 − SPrice3), so sums of 1000 and 200
                ' give 200×100/800 = 25 %. A zero difference shows 0 instead of dividing.
                If Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString()) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString()) <> 0 Then
                    PSolRet.Text = TWarehouses10(19) + " : " + CStr(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString()) * 100 / (Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString()) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString())), 2)) + " %"
                Else
                    PSolRet.Text = TWarehouses10(19) + " : 0"
                End If
            Else
                SQtyOut.Text = TWarehouses10(15) + " : 0" : SSumOut.Text = TWarehouses10(16) + " : 0" : SSumCost.Text = TWarehouses10(17) + " : 0"
                SSolRet.Text = TWarehouses10(18) + " : 0" : PSolRet.Text = TWarehouses10(19) + " : 0"
            End If
            ' The totals table is emptied so the next refresh reads Rows(0) from fresh data.
            DS.Tables("Stock_F_G").Clear()
        Else
            ' With an empty grid, no totals query runs and every label shows 0.
            SQtyOut.Text = TWarehouses10(15) + " : 0" : SSumOut.Text = TWarehouses10(16) + " : 0" : SSumCost.Text = TWarehouses10(17) + " : 0" : SSolRet.Text = TWarehouses10(18) + " : 0" : PSolRet.Text = TWarehouses10(19) + " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' This runs for every formatted cell and re-sets the grid-wide violet/white alternating row
    ''' colours each time.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while the combos and lists are filled, so their change events skip
    ''' Flex_Ref. Only the final line enables refreshes and runs the first query.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : TSFilter = ""
        Auto_Size()
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock) : Read_SGroup(SGroup) : Read_PartName(TPayE, "Stock_F", "TPayE") : Read_Text(Mensure, "Stock_G", "Mensure") : Read_Text(SColor, "Stock_G", "Color")
        Add_List1(List1, List2, ArNoInv, 4)
        Read_ProductStatus(SSend, True)
        TSHaving = "" : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Record set 168 is passed to the filter dialog through T_NumRec. On PassGo, the returned
    ''' SFilter and SHaving become this form's filter and HAVING text.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 168
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then
                ' Mid from position 6 drops the first five characters, so " And Qty1 > 0" becomes
                ' "HAVING Qty1 > 0".
                TSHaving = " HAVING " + Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the ACC_A UUID for the code in column 1 and passes it through T_UUID. The detail
    ''' form opens modeless when Users_Check(10) is true and modal otherwise.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim frm_An As New FrmANE01
            T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString()
            If Users_Check(10) Then
                frm_An.Show(Me)
            Else
                frm_An.ShowDialog(Me)
            End If
        End If
        ' The lookup table is cleared so a later lookup does not find stale rows in Rows(0).
        DS.Tables("ACC_A").Clear()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing so the printout carries the date range and the
    ''' current totals.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses10(24) + " - " + TWarehouses10(20) + " " & FDate.Value & " " + TWarehouses10(21) + " " & TDate.Value
        Footer = SQtyOut.Text + "    " + SSumOut.Text + "    " + SSumCost.Text + "    " + SSolRet.Text + "    " + PSolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Calls Get_Dates with mode 0 instead of the 1 used at load, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column-settings dialog accepts, the metadata is reloaded before the refresh so new
    ''' widths and STable take effect.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 168
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The report reads the date range from F_Date and T_Date, so they are set before calling
        ' Print_Crystal.
        F_Date = FDate.Value : T_Date = TDate.Value : ClassReportE.Print_Crystal(DS, 256, True)
    End Sub
    ''' <summary>
    ''' Passes the column 1 code to FrmAAE11 through tCode, without the UUID lookup used by P03.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim frmA11 As New FrmAAE11
            DG.Focus() : tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                frmA11.Show(Me)
            Else
                frmA11.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Get_Fields runs first to restore STable and the Sstock width before regrouping.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged
        If Is_SP Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Only List1 refreshes on change. List2 changes take effect at the next refresh.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged, Mensure.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter refreshes even while Is_SP is False, because only the event handlers check that flag.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, FDate.KeyDown, SGroup.KeyDown, SStock.KeyDown, Mensure.KeyDown, SColor.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4 opens a picker seeded through tName. A dialog result of 1 (OK) or 6 (Yes) copies column 2
    ''' of its current row, and Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim frmN1 As New FrmALE01()
            tName = SCode.Text : tCode = "" : i = frmN1.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = frmN1.DG.Item(2, frmN1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same picker flow as SCode, gated by Users_EmpChk(71) and using FrmALE04.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim frmN1 As New FrmALE04()
            tName = CCode.Text : tCode = "" : i = frmN1.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = frmN1.DG.Item(2, frmN1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Seeds the picker through tCode and takes column 1 of the chosen row as the lower bound.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim frmB1 As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = "" : i = frmB1.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = frmB1.DG.Item(1, frmB1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same as F_Code but fills the upper bound of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim frmB1 As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = "" : i = frmB1.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = frmB1.DG.Item(1, frmB1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Seeds the picker through tName and takes column 2 of the chosen row, because BName is
    ''' matched against G_Name.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim frmB1 As New FrmBLE1
            tCode = "" : tName = BName.Text : tGroup = "" : i = frmB1.ShowDialog(Me) : If i = 1 Or i = 6 Then BName.Text = frmB1.DG.Item(2, frmB1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' SuppressKeyPress keeps Enter from moving the grid to the next row before the current row's
    ''' code is read.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim frm_An As New FrmANE01 : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString()
                If Users_Check(10) Then frm_An.Show(Me) Else frm_An.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' Does the same UUID lookup and form opening as P03 and Enter.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim frm_An As New FrmANE01 : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString()
                If Users_Check(10) Then frm_An.Show(Me) Else frm_An.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' A Shift+left-click hands List1 to Change_CheckedListBox and assigns the returned list back
    ''' to List1.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
    End Sub
End Class
