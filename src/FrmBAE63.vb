' Builds and shows a grouped inventory-movement report from Stock_F_G joined to Stock_A, with
' totals shown in a status strip. Me_Load fills the lookup controls while Is_SP is False, then
' sets it True and calls Flex_Ref. Flex_Ref gets the WHERE clause from Reading_Record and rewrites
' the select list in STable to match the grouping check boxes. It then runs the query into DS, and
' sums the same query for the totals. Get_Fields must run before Flex_Ref, because it loads the
' column lists and builds the SG_NumCode and Type expressions that Flex_Ref searches for and
' inserts. Filter, option and check-box handlers all end by calling Flex_Ref again.
Imports System.Data.OleDb

Public Class FrmBAE63
    ''' <summary>
    ''' Form-level counter shared by the loops in Reading_Record and Get_Fields; the F4 lookup
    ''' handlers also store a dialog result in it.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Holds "Inventory", the grid's data source, and the short-lived "Stock_F_G", "ACC_A" and
    ''' "Stock_A" tables, which are cleared after each use.
    ''' </summary>
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Kept False while Me_Load fills the combo boxes, so change handlers skip refreshing; Flex_Ref
    ''' exits at once while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Index-aligned column lists: entry n of each list describes the same grid column, and
    ''' Get_Fields puts a placeholder at index 0 of each.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' S1 is the grouped SELECT without ordering, S2 its GROUP BY and S3 its ORDER BY; SWhere comes
    ''' from Reading_Record, and TSFilter and TSHaving come from the filter dialog.
    ''' </summary>
    Dim S1 As String, S2 As String, S3 As String, SG_NumCode As String, TSFilter As String, SWhere As String, STable As String, Type1 As String, Type2 As String, Type3 As String, TSHaving As String
    ''' <summary>
    ''' Concatenating with "" turns Nothing into an empty string; doubling quotes keeps a value
    ''' inside a quoted SQL literal, so a'b becomes a''b.
    ''' </summary>
    Private Function SqlText(ByVal S As Object) As String
        Return ("" & S).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Auto_Size calls Read_TWarehouses(10) just before this, then fills captions from
    ''' TWarehouses10 slots 0 to 19 and from LCommand.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses10(0) + " ..."
        Label3.Text = TWarehouses10(1) + " : "
        Label4.Text = TWarehouses10(2) + " : "
        Label14.Text = TWarehouses10(3) + " : "
        Label6.Text = TWarehouses10(4) + " : "
        Label1.Text = TWarehouses10(5) + " : "
        Label11.Text = TWarehouses10(6) + " : "
        Label9.Text = TWarehouses10(7) + " : "
        ' Label8, Label7, Label15 and Label12 are check boxes whose Checked state drives grouping,
        ' so their captions get no trailing colon.
        Label8.Text = TWarehouses10(8)
        Label7.Text = TWarehouses10(9)
        Label15.Text = TWarehouses10(10)
        Label10.Text = TWarehouses10(11) + " : "
        Label13.Text = TWarehouses10(12) + " : "
        Label12.Text = TWarehouses10(13)
        Label5.Text = TWarehouses10(14) + " : "

        ' The same TWarehouses10 slots 15 to 19 are reused by Flex_Ref as the text prefixes of
        ' these status items.
        SQtyOut.ToolTipText = TWarehouses10(15)
        SSumOut.ToolTipText = TWarehouses10(16)
        SSumCost.ToolTipText = TWarehouses10(17)
        SSolRet.ToolTipText = TWarehouses10(18)
        PSolRet.ToolTipText = TWarehouses10(19)

        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)

        P03.Text = LCommand(73) : P03.ToolTipText = LCommand(74)
        P04.Text = LCommand(82) : P04.ToolTipText = LCommand(83)

        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)

    End Sub
    ''' <summary>
    ''' Rebuilds the WHERE clause from nothing into SS on each call, adding one condition per filled
    ''' filter; the date range includes both ends.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)

        On Error Resume Next
        ' DatabaseType 1 wraps dates in # marks; every other type compares them as quoted strings.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" + Format(TDate.Value, R_Date) + "#"
        Else
            SS = " Where [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'"
        End If

        ' Without right 34, rows flagged SP are left out; the literal is a Boolean for type 1 and
        ' a quoted string otherwise.
        If Not Users_Check(34) Then If DatabaseType = 1 Then SS = SS + " And Stock_F_G.SP = False" Else SS = SS + " And Stock_F_G.SP = 'False'"

        If TPayE.Text <> "" Then SS = SS + " And [TPayE] = '" + SqlText(TPayE.Text) + "'"

        ' With no part filter and without right 17, the user sees only rows for their own part
        ' name or rows with a blank part. A non-empty Filter_Parts(7) is appended as-is, so it
        ' must carry its own leading operator.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            SS = SS + " And (TPayE = '" + SqlText(Users_PartName) + "' Or TPayE = '')"
        Else
            If Not Users_Check(17) Then SS = SS + Filter_Parts(7)
        End If

        If Send.Checked Then If DatabaseType = 1 Then SS = SS + " And [Send] = True" Else SS = SS + " And [Send] = 'True'"

        ' Each unchecked invoice type adds one "<>" condition, so with every item checked this
        ' loop adds nothing.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then SS = SS & " And [NoInvE] <> '" & SqlText(List1.Items(i)) & "'"
        Next

        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then SS = SS & " And [NoInv] <> '" & SqlText(List2.Items(i)) & "'"
        Next

        ' An empty box gives Like '%%', which keeps every row whose column is not Null. Only the
        ' seven listed CodeInv values pass, and rows with TypeE 'X' are dropped.
        SS = SS + " And ([NumInv] Like '%" + SqlText(NumInv.Text) + "%' Or [NumOrder] Like '%" + SqlText(NumInv.Text) + "%') And (Stock_F_G.Code Like '%" + SqlText(SCode.Text) + "%' OR Stock_F_G.Name Like '%" + SqlText(SCode.Text) + "%') And (CCode Like '%" + SqlText(CCode.Text) + "%' OR Customer Like '%" + SqlText(CCode.Text) + "%') And [G_Name] Like '%" + SqlText(BName.Text) + "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X'"

        ' Either bound may be blank. Codes compare as strings, so F_Code "A100" with T_Code blank
        ' gives G_Code >= 'A100', and "10" sorts before "9".
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS + " And G_Code >= '" + SqlText(F_Code.Text) + "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS + " And G_Code <= '" + SqlText(T_Code.Text) + "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS + " And G_Code >= '" + SqlText(F_Code.Text) + "' And G_Code <= '" + SqlText(T_Code.Text) + "'"
        End If

        If SColor.Text <> "" Then SS = SS + " And Stock_F_G.Color = '" + SqlText(SColor.Text) + "'"
        If SStock.Text <> "" Then SS = SS + " And [Stock] = '" + SqlText(SStock.Text) + "'"
        If SGroup.Text <> "" Then SS = SS + " And Stock_F_G.SGroup = '" + SqlText(SGroup.Text) + "'"
        If Mensure.Text <> "" Then SS = SS + " And Stock_F_G.Mensure = '" + SqlText(Mensure.Text) + "'"
        ' Index 0 means no status filter; index n maps to G_NumCode n-1, so index 3 gives
        ' G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & (SSend.SelectedIndex - 1)
        If Not Is_SP Then SS = SS + " And Stock_F_G.Number = 0"

        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Resets the parallel lists with a placeholder row, then loads the column definitions of
    ''' record 165 through Read_Records. It hides columns by setting their width to 0, then builds
    ''' the status and unit expressions in the current database's dialect.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0") : Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 165)
        For i = 0 To Field_List.Items.Count - 1
            ' A width of 0 is how a column is hidden; Flex_Ref later passes Width_List to
            ' Flex_Size_Caption.
            If Not Users_CheckL(17) And Field_List.Items(i) = "Price2" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "Price3" Then Width_List.Items(i) = 0
            If Not Users_CheckL(18) And Field_List.Items(i) = "Price1" Then Width_List.Items(i) = 0
            ' Grouping columns are hidden when their check box is off, because Flex_Ref then
            ' collapses them with Max.
            If Not Label8.Checked And Field_List.Items(i) = "Sstock" Then Width_List.Items(i) = 0
            If Not Label7.Checked And Field_List.Items(i) = "G_Mensure" Then Width_List.Items(i) = 0
            If Not Label15.Checked And Field_List.Items(i) = "G_Color" Then Width_List.Items(i) = 0
            If Not Label12.Checked And Field_List.Items(i) = "SG_NumCode" Then Width_List.Items(i) = 0

            ' Without right 9, the second and third quantity and unit columns are hidden.
            If Not Users_Check(9) Then
                If Field_List.Items(i) = "Qty2" Or Field_List.Items(i) = "Type2" Or Field_List.Items(i) = "Qty3" Or Field_List.Items(i) = "Type3" Then Width_List.Items(i) = 0
            End If

        Next
        If DatabaseType = 1 Then
            ' Maps G_NumCode 0 to 3 onto ProductStatus2(0) to (3), and any other value onto
            ' ProductStatus2(4); G_NumCode 7 therefore shows ProductStatus2(4).
            SG_NumCode = "IIf ([G_NumCode] = 0, '" + ProductStatus2(0) + "', " + "IIf([G_NumCode] = 1, '" + ProductStatus2(1) + "', IIf([G_NumCode] = 2, '" + ProductStatus2(2) + "', IIf([G_NumCode] = 3, '" + ProductStatus2(3) + "', '" + ProductStatus2(4) + "'))))"

            ' Each gives the item's unit name only when it equals the movement's Type, else an
            ' empty string; Flex_Ref adds all three to the GROUP BY.
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" + ProductStatus2(0) + "' WHEN 1 THEN '" + ProductStatus2(1) + "' WHEN 2 THEN '" + ProductStatus2(2) + "' WHEN 3 THEN '" + ProductStatus2(3) + "' ELSE '" + ProductStatus2(4) + "' END"

            ' Same three expressions written as CASE for databases other than type 1.
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"

        End If
    End Sub
    ''' <summary>
    ''' Labels come first because C_Labels reads TWarehouses10. The form is then placed 20 pixels in
    ''' and sized from FrmMain's toolbar width and height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(10)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' The five status items share the SubTotal width equally, so a width of 1000 gives each 200.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        SQtyOut.Width = (SubTotal.Width / 5)
        PSolRet.Width = (SubTotal.Width / 5)
        SSumCost.Width = (SubTotal.Width / 5)
        SSumOut.Width = (SubTotal.Width / 5)
        SSolRet.Width = (SubTotal.Width / 5)
    End Sub
    ''' <summary>
    ''' Buttons that act on the current row are enabled only when the grid has rows and the user
    ''' holds the matching right. P08 and the visibility of the totals depend only on rights.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2) : P04.Enabled = Users_CheckL(12) : P06.Enabled = Users_CheckL(166) : P09.Enabled = Users_CheckL(166) : P12.Enabled = Users_CheckL(166) : P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P03.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0) : SQtyOut.Visible = Users_CheckL(16) : PSolRet.Visible = Users_CheckL(17) : SSumCost.Visible = Users_CheckL(17) : SSumOut.Visible = Users_CheckL(18) : SSolRet.Visible = Users_CheckL(17)
        ' Clipboard copying of grid cells is tied to the print button's enabled state.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Unbinds the grid before querying, so a failed query leaves an empty grid instead of stale
    ''' rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' With a grouping box off, that column is wrapped in Max so it stays valid in the
        ' aggregate SELECT. With the box on, the column is added to GROUP BY and ORDER BY. The
        ' Replace calls match only the exact text fragments shown.
        If Not Label8.Checked Then
            S3 = " Order By Stock_F_G.SGroup, [G_Code], Stock_F_G.Code" : S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code"
            STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ")
        Else
            S3 = " Order By Stock_F_G.SGroup, [G_Code], Stock_F_G.Code, [Stock]" : S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code, [Stock]"
        End If
        If Not Label7.Checked Then
            STable = Replace(STable, "Stock_F_G.Mensure AS G_Mensure, ", "Max(Stock_F_G.Mensure) AS G_Mensure , ")
        Else
            S2 = S2 + ", Stock_F_G.Mensure" : S3 = S3 + ", Stock_F_G.Mensure"
        End If
        If Not Label15.Checked Then
            STable = Replace(STable, "Stock_F_G.Color AS G_Color, ", "Max(Stock_F_G.Color) AS G_Color , ")
        Else
            S2 = S2 + ", Stock_F_G.Color" : S3 = S3 + ", Stock_F_G.Color"
        End If
        ' Folds any earlier expansion, plain or wrapped in Max, back to the bare SG_NumCode token,
        ' so repeated refreshes do not nest the expression. For example, Max(expr) AS SG_NumCode
        ' becomes SG_NumCode before it is expanded again.
        STable = Replace(STable, SG_NumCode + " AS SG_NumCode", "SG_NumCode")
        STable = Replace(STable, "Max(" + SG_NumCode + ") AS SG_NumCode", "SG_NumCode")

        If Not Label12.Checked Then
            STable = Replace(STable, "SG_NumCode", "Max(" + SG_NumCode + ") AS SG_NumCode")
        Else
            ' When grouping by status, the full expression rather than its alias goes into GROUP
            ' BY and ORDER BY.
            S2 = S2 + ", " + SG_NumCode : S3 = S3 + ", " + SG_NumCode
            STable = Replace(STable, "SG_NumCode", SG_NumCode + " AS SG_NumCode")
        End If

        ' The three unit expressions plus code and name always join the GROUP BY, so each item and
        ' unit combination forms its own row.
        S2 = S2 + ", " + Type1 + ", " + Type2 + ", " + Type3 + ", Stock_F_G.Code, Stock_F_G.Name"

        ' XX counts the movement rows in each group. TSFilter sits after the WHERE clause, so it
        ' must begin with its own operator. Ordering stays in S3 so that S1 can serve as a derived
        ' table below, where SQL Server rejects ORDER BY without TOP.
        S1 = "SELECT Count(*) AS XX, " + STable + " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" + SWhere + TSFilter + S2 + TSHaving

        Read_To_DataSet(S1 + S3, "Inventory", DS)
        DG.DataSource = DS.Tables("Inventory")

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then

            Dim S9 As String = Replace_Format(S1)
            ' Totals are summed over the grouped rows of the displayed query, not over the raw
            ' movement rows.
            Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" + S9 + ") AS STable", "Stock_F_G", DS)

            If DS.Tables("Stock_F_G").Rows.Count > 0 Then

                SQtyOut.Text = TWarehouses10(15) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty1").ToString), 3)
                ' The second and third quantities are appended only when non-zero, giving text
                ' such as "label : 12.5 / 3".
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString), 3)

                SSumOut.Text = TWarehouses10(16) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString), Users_Digits), Users_Format)
                SSumCost.Text = TWarehouses10(17) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice2").ToString), Users_Digits), Users_Format)
                SSolRet.Text = TWarehouses10(18) + " : " + Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString), Users_Digits), Users_Format)

                ' The percentage is SPrice3 × 100 / (SPrice1 − SPrice3). For example, 1000 and 200
                ' give 200 × 100 / 800 = 25 %; a zero denominator shows 0.
                If Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString) <> 0 Then
                    PSolRet.Text = TWarehouses10(19) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString) * 100 / (Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString)), 2) & " %"
                Else
                    PSolRet.Text = TWarehouses10(19) + " : " + "0"
                End If

            Else
                SQtyOut.Text = TWarehouses10(15) + " : 0"
                SSumOut.Text = TWarehouses10(16) + " : 0"
                SSumCost.Text = TWarehouses10(17) + " : 0"
                SSolRet.Text = TWarehouses10(18) + " : 0"
                PSolRet.Text = TWarehouses10(19) + " : 0"
            End If

            ' Emptying the totals table means the next refresh reads only fresh rows into it.
            DS.Tables("Stock_F_G").Clear()

        Else
            SQtyOut.Text = TWarehouses10(15) + " : 0"
            SSumOut.Text = TWarehouses10(16) + " : 0"
            SSumCost.Text = TWarehouses10(17) + " : 0"
            SSolRet.Text = TWarehouses10(18) + " : 0"
            PSolRet.Text = TWarehouses10(19) + " : 0"
        End If
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Reapplies the row colours on every formatted cell.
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
    ''' Get_Dates is called here with mode 1 and from P07 with mode 0. Is_SP goes True only after
    ''' all lookups are filled, just before the first Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : TSFilter = "" : Auto_Size() : Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1) : Read_Stock(SStock) : Read_SGroup(SGroup) : Read_PartName(TPayE, "Stock_F", "TPayE") : Read_Text(Mensure, "Stock_G", "Mensure") : Read_Text(SColor, "Stock_G", "Color") : Add_List1(List1, List2, ArNoInv, 4) : Read_ProductStatus(SSend, True) : TSHaving = "" : Is_SP = True : Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Mid from position 6 drops the first five characters of SHaving, so a value beginning with "
    ''' And " yields HAVING followed by its first condition.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 165 : FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then TSHaving = " HAVING " + Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the account UUID from grid column 18 and passes it through T_UUID. Right 10 decides
    ''' whether the form opens modeless or modal.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(18, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim Myform As New FrmANE01 : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            If Users_Check(10) Then Myform.Show(Me) Else Myform.ShowDialog(Me)
        End If
        DS.Tables("ACC_A").Clear()
    End Sub
    ''' <summary>
    ''' Same pattern for the stock item in grid column 3, which is also used by DG_KeyDown and
    ''' DG_CellDoubleClick.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim Myform As New FrmBNE1 : T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
            If Users_Check(10) Then Myform.Show(Me) Else Myform.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing so the printout carries the date range and the
    ''' current totals.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses10(0) + " - " + TWarehouses10(20) + " " + FDate.Value + " " + TWarehouses10(21) + " " + TDate.Value
        Footer = SQtyOut.Text + "    " + SSumOut.Text + "    " + SSumCost.Text + "    " + SSolRet.Text + "    " + PSolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Get_Fields reruns after the fixed-fields dialog because the column definitions for record
    ''' 165 may have changed.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 165 : FrmFixedE.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' Report 253 is printed from DS, whose "Inventory" table holds the current grid rows.
        F_Date = FDate.Value : T_Date = TDate.Value : ClassReportE.Print_Crystal(DS, 253, True)
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' Opens FrmBAE44 for the current row's item code, with colour and group cleared.
            Dim Myform As New FrmBAE44 : DG.Focus() : tColor = "" : tGroup = "" : tCode = DG.Item(3, DG.CurrentRow.Index).Value
            If Users_Check(10) Then Myform.Show(Me) Else Myform.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Get_Fields reruns because the hidden column widths depend on these boxes.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label7.CheckedChanged, Label8.CheckedChanged, Label12.CheckedChanged, Label15.CheckedChanged
        If Is_SP Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        ' ItemCheck fires before the check state changes; BeginInvoke delays Flex_Ref until after
        ' the change, so GetItemChecked reads the new state.
        If Is_SP Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, SStock.KeyDown, TDate.KeyDown, Mensure.KeyDown, SColor.KeyDown, TPayE.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 opens FrmALE01 seeded with the typed text. An OK or Yes result copies column 2 of the
    ''' chosen row, and the dialog is disposed either way.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Myform As New FrmALE01 : tName = SCode.Text : tCode = "" : i = Myform.ShowDialog(Me) : If i = vbOK Or i = vbYes Then SCode.Text = Myform.DG.Item(2, Myform.DG.CurrentRow.Index).Value
            Myform.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' This lookup is gated by Users_EmpChk(71) rather than by a Users_CheckL right.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim Myform As New FrmALE04 : tName = CCode.Text : tCode = "" : i = Myform.ShowDialog(Me) : If i = vbOK Or i = vbYes Then CCode.Text = Myform.DG.Item(2, Myform.DG.CurrentRow.Index).Value
            Myform.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The code-range boxes copy column 1 of FrmBLE1's chosen row, while BName copies column 2.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Myform As New FrmBLE1 : tCode = F_Code.Text : tName = "" : tGroup = "" : i = Myform.ShowDialog(Me) : If i = vbOK Or i = vbYes Then F_Code.Text = Myform.DG.Item(1, Myform.DG.CurrentRow.Index).Value
            Myform.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Myform As New FrmBLE1 : tCode = T_Code.Text : tName = "" : tGroup = "" : i = Myform.ShowDialog(Me) : If i = vbOK Or i = vbYes Then T_Code.Text = Myform.DG.Item(1, Myform.DG.CurrentRow.Index).Value
            Myform.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Myform As New FrmBLE1 : tCode = "" : tName = BName.Text : tGroup = "" : i = Myform.ShowDialog(Me) : If i = vbOK Or i = vbYes Then BName.Text = Myform.DG.Item(2, Myform.DG.CurrentRow.Index).Value
            Myform.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from also moving to the next row when Enter opens
            ' the item.
            e.SuppressKeyPress = True : Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim Myform As New FrmBNE1 : T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
                If Users_Check(10) Then Myform.Show(Me) Else Myform.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim Myform As New FrmBNE1 : T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
                If Users_Check(10) Then Myform.Show(Me) Else Myform.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If

    End Sub

    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Shift plus left click passes List1 to Change_CheckedListBox and assigns the result
            ' back to List1.
            If (ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
