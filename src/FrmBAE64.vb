''' <summary>
''' Shows inventory movement rows from Stock_F_G joined to Stock_A, grouped per item, in the grid,
''' with quantity and price totals in the status panels. Me_Load fills the filter controls while
''' Is_SP is False, then sets it True and calls Flex_Ref once; after that, filter changes, Enter, F5
''' and the buttons all call Flex_Ref again. Reading_Record builds the WHERE clause into SWhere.
''' Get_Fields loads the column layout and the select list (STable), and Flex_Ref rewrites that list
''' so each optional column is either grouped or wrapped in Max. The row actions pass values to
''' other forms through shared globals such as T_UUID and tCode.
''' </summary>
Public Class FrmBAE64
    ''' <summary>
    ''' Shared counter: the loops in Reading_Record use it, and the F4 handlers store the lookup
    ''' dialog's result in it.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' While False, Flex_Ref and the change handlers exit at once, so events raised while Me_Load
    ''' fills the combos run no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel by index: the same position in each describes one grid
    ''' column. Get_Fields fills them and Flex_Size_Caption reads them.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    Dim SG_NumCode As String
    Dim TSFilter As String
    Dim SWhere As String
    ''' <summary>
    ''' Select list loaded by Read_Records, then edited in place by Flex_Ref; only Get_Fields
    ''' restores it to its loaded text.
    ''' </summary>
    Dim STable As String
    Dim Type1 As String
    Dim Type2 As String
    Dim Type3 As String
    ''' <summary>
    ''' HAVING clause built from the filter dialog's SHaving, or empty; Flex_Ref appends it after
    ''' the GROUP BY.
    ''' </summary>
    Dim TSHaving As String

    ''' <summary>
    ''' Doubles every single quote so user text can sit inside a quoted SQL literal; for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Takes captions and tooltips from the TWarehouses10 and LCommand text arrays by index;
    ''' Auto_Size calls Read_TWarehouses(10) first, so the array is loaded before this runs.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses10(22) & " ..."
        Label3.Text = TWarehouses10(1) & " : "
        Label4.Text = TWarehouses10(2) & " : "
        Label14.Text = TWarehouses10(3) & " : "
        Label6.Text = TWarehouses10(4) & " : "
        Label1.Text = TWarehouses10(5) & " : "
        Label11.Text = TWarehouses10(6) & " : "
        Label9.Text = TWarehouses10(7) & " : "
        Label8.Text = TWarehouses10(8)
        Label7.Text = TWarehouses10(9)
        Label15.Text = TWarehouses10(10)
        Label10.Text = TWarehouses10(11) & " : "
        Label13.Text = TWarehouses10(12) & " : "
        Label12.Text = TWarehouses10(13)
        Label5.Text = TWarehouses10(14) & " : "

        SQtyOut.ToolTipText = TWarehouses10(15)
        SSumOut.ToolTipText = TWarehouses10(16)
        SSumCost.ToolTipText = TWarehouses10(17)
        SSolRet.ToolTipText = TWarehouses10(18)
        PSolRet.ToolTipText = TWarehouses10(19)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(73)
        P03.ToolTipText = LCommand(74)
        P04.Text = LCommand(82)
        P04.ToolTipText = LCommand(83)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(14)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)

    End Sub
    ''' <summary>
    ''' Writes the whole WHERE clause into SS, which is passed by reference. When DatabaseType is 1,
    ''' dates go inside # delimiters and booleans are bare True/False; otherwise both are quoted
    ''' strings, and the finished text passes through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without the Users_Check(34) permission, rows with SP set are left out.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And Stock_F_G.SP = False"
            Else
                SS = SS & " And Stock_F_G.SP = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & SqlText(TPayE.Text) & "'"
        End If

        ' If no part filter is configured and Users_Check(17) is not granted, only rows for the
        ' user's own part or with a blank TPayE are kept. If a part filter exists and the
        ' permission is absent, Filter_Parts(7) is appended as given, so it must start with its
        ' own " And".
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & SqlText(Users_PartName) & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If
        If Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked entry adds one exclusion; if all are checked, nothing is added. For
        ' example, with A checked and B unchecked in List1, the result is " And [NoInvE] <> 'B'".
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & SqlText(Convert.ToString(List1.Items(i))) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & SqlText(Convert.ToString(List2.Items(i))) & "'"
        Next
        ' An empty box gives Like '%%', which matches any non-null value, so these conditions only
        ' narrow the result once text is entered. The CodeInv set and TypeE <> 'X' always apply.
        SS = SS & " And ([NumInv] Like '%" & SqlText(NumInv.Text) & "%' Or [NumOrder] Like '%" & SqlText(NumInv.Text) & "%')" _
        & " And (Stock_F_G.Code Like '%" & SqlText(SCode.Text) & "%' OR Stock_F_G.Name Like '%" & SqlText(SCode.Text) & "%')" _
        & " And (CCode Like '%" & SqlText(CCode.Text) & "%' OR Customer Like '%" & SqlText(CCode.Text) & "%')" _
        & " And [G_Name] Like '%" & SqlText(BName.Text) & "%'" _
        & " And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39)" _
        & " And [TypeE] <> 'X'"
        ' Code range with either end optional; the comparison is on strings, so '10' sorts before
        ' '9'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & SqlText(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then
            SS = SS & " And Stock_F_G.Color = '" & SqlText(SColor.Text) & "'"
        End If
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & SqlText(SStock.Text) & "'"
        End If
        If SGroup.Text <> "" Then
            SS = SS & " And Stock_F_G.SGroup = '" & SqlText(SGroup.Text) & "'"
        End If
        If Mensure.Text <> "" Then
            SS = SS & " And Stock_F_G.Mensure = '" & SqlText(Mensure.Text) & "'"
        End If
        ' Index 0 of SSend means no status filter, and index n selects G_NumCode n-1; for example,
        ' index 3 gives G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If
        ' When Is_SP is False, only rows with Number 0 are kept.
        If Is_SP = False Then
            SS = SS & " And Stock_F_G.Number = 0"
        End If
        ' Only the non-1 database types get the dialect conversion.
        If DatabaseType <> 1 Then
            SS = Replace_Sql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Resets the five layout lists, each with a placeholder at index 0 (serial "0", width 0). It
    ''' then reloads the lists and STable for record 166, the same number P02 and P08 put in
    ''' T_NumRec.
    ''' </summary>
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 166)

        ' A width of 0 hides a column in the grid while keeping it in the query. Price and
        ' quantity columns are hidden by permission; Sstock, G_Mensure, G_Color and SG_NumCode are
        ' hidden when their checkbox is off.
        For i As Integer = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items(i) = "Price2" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "Price3" Then Width_List.Items(i) = 0
            If Users_CheckL(18) = False And Field_List.Items(i) = "Price1" Then Width_List.Items(i) = 0
            If Label8.Checked = False And Field_List.Items(i) = "Sstock" Then Width_List.Items(i) = 0
            If Label7.Checked = False And Field_List.Items(i) = "G_Mensure" Then Width_List.Items(i) = 0
            If Label15.Checked = False And Field_List.Items(i) = "G_Color" Then Width_List.Items(i) = 0
            If Label12.Checked = False And Field_List.Items(i) = "SG_NumCode" Then Width_List.Items(i) = 0
            If Users_Check(9) = False Then
                If Field_List.Items(i) = "Qty2" Or Field_List.Items(i) = "Type2" Or Field_List.Items(i) = "Qty3" Or Field_List.Items(i) = "Type3" Then Width_List.Items(i) = 0
            End If
        Next
        ' SG_NumCode maps status 0 to 3 to ProductStatus2(0..3) and any other value to
        ' ProductStatus2(4). Type1 to Type3 return the Stock_A value only when it equals
        ' Stock_F_G.Type, and otherwise an empty string. These use nested IIf for type 1 and CASE
        ' for the others.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus2(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus2(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus2(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus2(3) & "', '" & ProductStatus2(4) & "'))))"
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus2(0) & "' WHEN 1 THEN '" & ProductStatus2(1) & "' WHEN 2 THEN '" & ProductStatus2(2) & "' WHEN 3 THEN '" & ProductStatus2(3) & "' ELSE '" & ProductStatus2(4) & "' END"
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
        End If
    End Sub
    ''' <summary>
    ''' The order matters: the label texts must be loaded before C_Labels, and Get_Fields must fill
    ''' STable and the SQL fragments before the first Flex_Ref.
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
    ''' Splits the SubTotal strip evenly, so each of the five panels gets one fifth of its width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SQtyOut.Width = SubTotal.Width / 5
        PSolRet.Width = SubTotal.Width / 5
        SSumCost.Width = SubTotal.Width / 5
        SSumOut.Width = SubTotal.Width / 5
        SSolRet.Width = SubTotal.Width / 5
    End Sub
    ''' <summary>
    ''' The row actions need at least one row and their permission; P08 depends only on permission.
    ''' Clipboard copying follows P06, so copying is allowed exactly when printing is.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2)
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P03.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SQtyOut.Visible = Users_CheckL(16)
        PSolRet.Visible = Users_CheckL(17)
        SSumCost.Visible = Users_CheckL(17)
        SSumOut.Visible = Users_CheckL(18)
        SSolRet.Visible = Users_CheckL(17)
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid. It detaches the old data, rebuilds SWhere, fits STable, GROUP BY (S2) and
    ''' ORDER BY (S3) to the four checkboxes, runs the query into the "Inventory" table, then runs a
    ''' second query over the same SELECT to fill the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub

        ' The grid is detached before the DataSet table is refilled, so it does not show the old
        ' rows while they are replaced.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' With Label8 off, Stock is not grouped and the select list uses Max([Stock]), giving one
        ' row per item across stores; with it on, Stock joins the GROUP BY and ORDER BY. The
        ' Replace finds only the text exactly as Read_Records wrote it, and the result ends in " ,
        ' ", so a second call without Get_Fields does not wrap it again.
        If Label8.Checked = False Then
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup, [G_Code]"
            S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code"
            STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ", 1, -1)
        Else
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup, [G_Code], [Stock]"
            S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code, [Stock]"
        End If
        If Label7.Checked = False Then
            STable = Replace(STable, "Stock_F_G.Mensure AS G_Mensure, ", "Max(Stock_F_G.Mensure) AS G_Mensure , ", 1, -1)
        Else
            S2 = S2 & ", Stock_F_G.Mensure"
            S3 = S3 & ", Stock_F_G.Mensure"
        End If

        If Label15.Checked = False Then
            STable = Replace(STable, "Stock_F_G.Color AS G_Color, ", "Max(Stock_F_G.Color) AS G_Color , ", 1, -1)
        Else
            S2 = S2 & ", Stock_F_G.Color"
            S3 = S3 & ", Stock_F_G.Color"
        End If
        ' SG_NumCode is first turned back into the bare token, whichever form an earlier call
        ' left, and then rewritten for Label12. This lets F5 repeat Flex_Ref without Get_Fields
        ' and still get a valid list.
        STable = Replace(STable, SG_NumCode & " AS SG_NumCode", "SG_NumCode", 1, -1)
        STable = Replace(STable, "Max(" & SG_NumCode & ") AS SG_NumCode", "SG_NumCode", 1, -1)
        If Label12.Checked = False Then
            STable = Replace(STable, "SG_NumCode", "Max(" & SG_NumCode & ") AS SG_NumCode", 1, -1)
        Else
            S2 = S2 & ", " & SG_NumCode
            S3 = S3 & ", " & SG_NumCode
            STable = Replace(STable, "SG_NumCode", SG_NumCode & " AS SG_NumCode", 1, -1)
        End If

        ' Type1 to Type3, Code and Name are always grouped, because they appear in the select list
        ' without an aggregate.
        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", Stock_F_G.Code, Stock_F_G.Name"
        ' Count(*) AS XX counts the source rows in each group. The clause order is WHERE plus the
        ' dialog filter, GROUP BY, then HAVING; ORDER BY is added only to the grid query, so S1
        ' can be used as a subquery below.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" & SWhere & TSFilter & S2 & TSHaving
        Read_To_DataSet(S1 & S3, "Inventory", DS)

        DG.DataSource = DS.Tables("Inventory")

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' The totals wrap S1, passed through Replace_Format, as a derived table and sum its Qty1
        ' to Qty3 and Price1 to Price3 columns, so they match the rows the grid shows.
        If DG.RowCount > 0 Then
            Dim S99 As String = Replace_Format(S1)
            Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" & S99 & ") AS STable", "Stock_F_G", DS)

            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' The second and third quantities are added only when they are nonzero; for
                ' example, "label : 12.5 / 3".
                SQtyOut.Text = TWarehouses10(15) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty1").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString), 3)

                SSumOut.Text = TWarehouses10(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString), Users_Digits), Users_Format)
                SSumCost.Text = TWarehouses10(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice2").ToString), Users_Digits), Users_Format)
                SSolRet.Text = TWarehouses10(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString), Users_Digits), Users_Format)

                ' The percentage is SPrice3*100/(SPrice1-SPrice3), rounded to 2 places. For
                ' example, SPrice1 = 150 and SPrice3 = 50 give 50*100/100 = 50 %. A zero
                ' difference shows 0 and is never divided by.
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) <> 0 Then
                    PSolRet.Text = TWarehouses10(19) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) * 100 / (Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString)), 2) & " %"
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
            ' The sums table is emptied once its values are shown, so this run's sums are not left
            ' for the next refresh.
            DS.Tables("Stock_F_G").Clear()
        Else
            SQtyOut.Text = TWarehouses10(15) & " : 0"
            SSumOut.Text = TWarehouses10(16) & " : 0"
            SSumCost.Text = TWarehouses10(17) & " : 0"
            SSolRet.Text = TWarehouses10(18) & " : 0"
            PSolRet.Text = TWarehouses10(19) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the colours for the whole grid; it runs on every cell format event but always sets the
    ''' same values.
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
    ''' The order matters: the handlers stay disabled while the combos and lists are filled, the
    ''' dates are set with mode 1, and only then is Is_SP set and one refresh run.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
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
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' PassGo tells whether the dialog was confirmed. The first five characters of SHaving are
    ''' dropped, so a value such as " And X &gt; 0" becomes " HAVING X &gt; 0".
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 166
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            If SHaving <> "" Then TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the ACC_A record whose Code is in grid column 1 and opens FrmANE01 for its UUID,
    ''' through T_UUID. The form opens modeless or modal according to Users_Check(10). DG_KeyDown
    ''' and DG_CellDoubleClick repeat the same steps.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(0) = False
        New_Edit(0) = P03.Enabled
        GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & SqlText(Convert.ToString(DG.Item(1, DG.CurrentRow.Index).Value)) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim FrmF As New FrmANE01
            T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then
                FrmF.Show(Me)
            Else
                FrmF.ShowDialog(Me)
            End If
        End If
        ' The lookup table is emptied whether or not a match was found, so the next lookup starts
        ' empty.
        DS.Tables("ACC_A").Clear()
    End Sub
    ''' <summary>
    ''' Same pattern as P03, but it uses the Code in grid column 5, looked up in Stock_A, and opens
    ''' FrmBNE1.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(Convert.ToString(DG.Item(5, DG.CurrentRow.Index).Value)) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim FrmF As New FrmBNE1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then FrmF.Show(Me) Else FrmF.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' Header and Footer are shared values the printer reads; the footer reuses the status panel
    ''' texts, so it prints the totals of the last refresh.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses10(22) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value
        Footer = SQtyOut.Text & "    " & SSumOut.Text & "    " & SSumCost.Text & "    " & SSolRet.Text & "    " & PSolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range with mode 0, where Me_Load uses mode 1, and then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After column setup is confirmed, Get_Fields must reload the layout and STable before
    ''' Flex_Ref can use them.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 166
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' The report reads the DataSet, which holds the last refresh, and the date range through
    ''' F_Date and T_Date.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportE.Print_Crystal(DS, 254, True)
    End Sub
    ''' <summary>
    ''' Passes the value in grid column 1 to FrmAAE11 through tCode.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmF As New FrmAAE11
            DG.Focus()
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then FrmF.Show(Me) Else FrmF.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Shared by the four column checkboxes. Get_Fields runs first so Flex_Ref starts from an
    ''' unedited STable; Flex_Ref alone cannot undo a Max wrap made earlier.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label7.CheckedChanged, Label8.CheckedChanged, Label12.CheckedChanged, Label15.CheckedChanged
        If Is_SP = False Then Exit Sub
        Get_Fields()
        Flex_Ref()
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter refreshes at once with no Is_SP check; these boxes are only used after Me_Load has
    ''' finished.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, SColor.KeyDown, SGroup.KeyDown, Mensure.KeyDown, SStock.KeyDown, TPayE.KeyDown, NumInv.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 opens the item lookup when Users_CheckL(1) allows it. Results 1 and 6 are DialogResult.OK
    ''' and Yes, and the chosen row's column 2 is copied into the box. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmF_4 As New FrmALE01
            tName = SCode.Text
            tCode = ""
            i = FrmF_4.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmF_4.DG.Item(2, FrmF_4.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same as SCode_KeyDown, but it uses the FrmALE04 lookup and the Users_EmpChk(71) permission.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim FrmF_4 As New FrmALE04
            tName = CCode.Text
            tCode = ""
            i = FrmF_4.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = FrmF_4.DG.Item(2, FrmF_4.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The range lookups copy column 1 of the chosen row, the code, because G_Code is compared with
    ''' it.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmF_4 As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = FrmF_4.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = FrmF_4.DG.Item(1, FrmF_4.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmF_4 As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = FrmF_4.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = FrmF_4.DG.Item(1, FrmF_4.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Unlike the range boxes, this copies column 2 of the chosen row, the name, because it is
    ''' matched against G_Name.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmF_4 As New FrmBLE1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = FrmF_4.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                BName.Text = FrmF_4.DG.Item(2, FrmF_4.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The key press is suppressed so Enter opens the record instead of moving the grid to the next
    ''' row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(0) = False
            New_Edit(0) = P03.Enabled
            GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & SqlText(Convert.ToString(DG(1, DG.CurrentRow.Index).Value)) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim FrmF As New FrmANE01
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then
                    FrmF.Show(Me)
                Else
                    FrmF.ShowDialog(Me)
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking a cell, including a header cell, opens the current row's record in the same
    ''' way.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(0) = False
            New_Edit(0) = P03.Enabled
            GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & SqlText(Convert.ToString(DG(1, DG.CurrentRow.Index).Value)) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim FrmF As New FrmANE01
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then
                    FrmF.Show(Me)
                Else
                    FrmF.ShowDialog(Me)
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' A Shift+left click passes the list to Change_CheckedListBox, and the list it returns
    ''' replaces List1.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
