' Lists stock movement lines by joining Stock_F_G to Stock_A, filtered by a date range and many
' on-screen criteria, grouped by item and optional columns, and totals quantities and prices in a
' status strip. Load fills the filter controls while Is_SP is False, then sets it True and calls
' Flex_Ref, so control events fired during filling do not query. Get_Fields prepares the column
' lists and the SG_NumCode and Type expressions that Flex_Ref splices into STable and the GROUP BY
' text, so it runs before every refresh whose layout changes. Flex_Ref takes the WHERE text from
' Reading_Record, runs the grid query, then runs a totals query wrapped around the same SQL.
Imports System.Data.SqlClient
Public Class FrmBAA64
    ''' <summary>
    ''' Shared counter, reused by the loops in Reading_Record and to hold the dialog result of each
    ''' F4 lookup.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    ''' <summary>
    ''' Passed to Add_List1 together with List1 and List2.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Gate for refreshing: Flex_Ref exits at once while it is False, and most filter-change
    ''' handlers test it before calling Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel: index k in each describes the same grid column, and
    ''' Get_Fields puts a blank placeholder at index 0.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' S1 holds the grid SELECT without ordering, S2 the GROUP BY text and S3 the ORDER BY text.
    ''' </summary>
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    ''' <summary>
    ''' SQL expression mapping G_NumCode 0 to 3 onto ProductStatus1(0) to (3), with any other value
    ''' shown as ProductStatus1(4).
    ''' </summary>
    Dim SG_NumCode As String
    ''' <summary>
    ''' TSFilter and TSHaving come from the filter dialog and are appended after the WHERE and GROUP
    ''' BY parts of the query.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    Dim Type1 As String
    Dim Type2 As String
    Dim Type3 As String
    Dim TSHaving As String
    ''' <summary>
    ''' Doubles single quotes so typed text can sit inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function Sql_Str(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Fills captions and tooltips from TWarehouses10 and LCommand; several buttons take their
    ''' tooltip from the entry after their caption.
    ''' </summary>
    Private Sub C_Labels()
        Module08.SetDoubleBuffered(DG)
        Text = TWarehouses10(22) & " ..."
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
    ''' Builds the WHERE clause into SS. DatabaseType 1 uses #date# literals and bare True/False;
    ''' other types use quoted strings, and the finished text goes through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        '  On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Without the permission checked by Users_Check(34), rows flagged SP are excluded.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS &= " And Stock_F_G.SP = False"
            Else
                SS &= " And Stock_F_G.SP = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then SS &= " And [TPayE] = '" & Sql_Str(TPayE.Text) & "'"
        ' If Filter_Parts(7) is empty and the user lacks Users_Check(17), rows are limited to the
        ' user's own part name or a blank one. Otherwise a non-empty Filter_Parts(7) is appended
        ' as is, so it must carry its own leading And.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            SS &= Filter_Parts(7)
        End If

        If Send.Checked Then
            If DatabaseType = 1 Then
                SS &= " And [Send] = True"
            Else
                SS &= " And [Send] = 'True'"
            End If
        End If

        ' Each unchecked entry excludes that NoInv value; checked entries add nothing, so with
        ' every entry checked there is no restriction.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS &= " And [NoInv] <> '" & List1.Items(i) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS &= " And [NoInvE] <> '" & List2.Items(i) & "'"
        Next

        ' An empty text box gives Like '%%', which keeps every row whose column is not null.
        ' CodeInv is always limited to the fixed set 1, 3, 5, 6, 7, 8 and 39.
        SS &= " And ([NumInv] Like '%" & Sql_Str(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Str(NumInv.Text) & "%')" & _
            " And (Stock_F_G.Code Like '%" & Sql_Str(SCode.Text) & "%' OR Stock_F_G.Name Like '%" & Sql_Str(SCode.Text) & "%')" & _
            " And (CCode Like '%" & Sql_Str(CCode.Text) & "%' OR Customer Like '%" & Sql_Str(CCode.Text) & "%')" & _
            " And [G_Name] Like '%" & Sql_Str(BName.Text) & "%'" & _
            " And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39)" & _
            " And [TypeE] <> 'X'"

        ' Code range: only a From value gives >=, only a To value gives <=, and both give a closed
        ' range. The comparison is on text, so '10' sorts before '9'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS &= " And G_Code >= '" & Sql_Str(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS &= " And G_Code <= '" & Sql_Str(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS &= " And G_Code >= '" & Sql_Str(F_Code.Text) & "'" & " And G_Code <= '" & Sql_Str(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then SS &= " And Stock_F_G.Color = '" & Sql_Str(SColor.Text) & "'"
        If SStock.Text <> "" Then SS &= " And [Stock] = '" & Sql_Str(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS &= " And Stock_F_G.SGroup = '" & Sql_Str(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS &= " And Stock_F_G.Mensure = '" & Sql_Str(Mensure.Text) & "'"
        ' Index 0 means no status filter; index n selects G_NumCode n - 1, so index 3 filters
        ' G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then SS &= " And G_NumCode = " & SSend.SelectedIndex - 1

        If Not Is_SP Then SS &= " And Stock_F_G.Number = 0"


        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Resets the column lists to the placeholder row, reads the column definitions for record 66
    ''' through Read_Records, then hides columns by setting their width to 0.
    ''' </summary>
    Private Sub Get_Fields()
        ' On Error Resume Next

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


        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 66)
        ' The four checkboxes hide the stock, measure, colour and status columns when unchecked,
        ' matching Flex_Ref, which then aggregates those columns with Max instead of grouping by
        ' them.
        For k As Integer = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items(k) = "Price2" Then Width_List.Items(k) = 0
            If Users_CheckL(17) = False And Field_List.Items(k) = "Price3" Then Width_List.Items(k) = 0
            If Users_CheckL(18) = False And Field_List.Items(k) = "Price1" Then Width_List.Items(k) = 0

            If Label8.Checked = False And Field_List.Items(k) = "Sstock" Then Width_List.Items(k) = 0
            If Label7.Checked = False And Field_List.Items(k) = "G_Mensure" Then Width_List.Items(k) = 0
            If Label15.Checked = False And Field_List.Items(k) = "G_Color" Then Width_List.Items(k) = 0
            If Label12.Checked = False And Field_List.Items(k) = "SG_NumCode" Then Width_List.Items(k) = 0

            ' Without Users_Check(9), the second and third quantity and unit columns are hidden.
            If Users_Check(9) = False Then
                If Field_List.Items(k) = "Qty2" Or Field_List.Items(k) = "Type2" Or Field_List.Items(k) = "Qty3" Or Field_List.Items(k) = "Type3" Then Width_List.Items(k) = 0
            End If
        Next

        ' The same expressions are built in Access IIf form or CASE form. Flex_Ref finds
        ' SG_NumCode inside STable by exact text, so its wording here must match what STable
        ' contains.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "'))))"
            ' Each unit column shows the Stock_A unit only when it equals Stock_F_G.Type,
            ' otherwise an empty string.
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"

        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) & "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END"
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"

        End If

    End Sub
    ''' <summary>
    ''' Sets up labels and columns, then places the form 20 pixels in, sized from the main form's
    ''' toolbar width and the main form's height.
    ''' </summary>
    Private Sub Auto_Size()
        ' On Error Resume Next
        Read_TWarehouses(10)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Each of the five status items takes a fifth of the SubTotal strip width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SQtyOut.Width = SubTotal.Width / 5
        PSolRet.Width = SubTotal.Width / 5
        SSumCost.Width = SubTotal.Width / 5
        SSumOut.Width = SubTotal.Width / 5
        SSolRet.Width = SubTotal.Width / 5
    End Sub
    ''' <summary>
    ''' Row-dependent buttons are enabled only when the grid has rows and the user holds the
    ''' matching right; P08 depends only on its right. Clipboard copying follows P06.
    ''' </summary>
    Private Sub S_Enabled()
        '  On Error Resume Next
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

        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Flex_Ref()
        '  On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' Unbinds the grid before the DataSet table is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' When Label8 is unchecked, Stock is left out of grouping and its column becomes
        ' Max([Stock]), giving one row per group. The Replace needs the exact text with its
        ' trailing comma and space; once replaced it no longer matches, so a later refresh leaves
        ' it as it is.
        If Label8.Checked = False Then
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup, [G_Code]"
            S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code"
            STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ")
        Else
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup, [G_Code], [Stock]"
            S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code, [Stock]"
        End If
        If Label7.Checked = False Then
            STable = Replace(STable, "Stock_F_G.Mensure AS G_Mensure, ", "Max(Stock_F_G.Mensure) AS G_Mensure , ")
        Else
            S2 &= ", Stock_F_G.Mensure"
            S3 &= ", Stock_F_G.Mensure"
        End If
        If Label15.Checked = False Then
            STable = Replace(STable, "Stock_F_G.Color AS G_Color, ", "Max(Stock_F_G.Color) AS G_Color , ")
        Else
            S2 &= ", Stock_F_G.Color"
            S3 &= ", Stock_F_G.Color"
        End If


        ' Turns SG_NumCode back into the bare token, whether STable holds it plain or Max-wrapped.
        ' After a run with Label12 unchecked, STable holds "Max(expr) AS SG_NumCode"; the first
        ' Replace does not match, because expr is followed by ")", and the second does. The next
        ' If can then expand the token afresh.
        STable = Replace(STable, SG_NumCode & " AS SG_NumCode", "SG_NumCode")
        STable = Replace(STable, "Max(" & SG_NumCode & ") AS SG_NumCode", "SG_NumCode")

        If Label12.Checked = False Then
            STable = Replace(STable, "SG_NumCode", "Max(" & SG_NumCode & ") AS SG_NumCode")
        Else
            ' With status shown, the expression itself is grouped and ordered by, and the token
            ' becomes "expr AS SG_NumCode".
            S2 = S2 & ", " & SG_NumCode
            S3 = S3 & ", " & SG_NumCode
            STable = Replace(STable, "SG_NumCode", SG_NumCode & " AS SG_NumCode")

        End If
        ' The unit expressions, code and name are always grouped, so every non-aggregated SELECT
        ' column is covered.
        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", Stock_F_G.Code, Stock_F_G.Name"
        ' Parts run in order: WHERE from Reading_Record, TSFilter (which needs its own leading
        ' And), GROUP BY, then HAVING. Count(*) AS XX is always the first column.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" & SWhere & TSFilter & S2 & TSHaving
        ' ORDER BY is added only here. S1 alone is reused as a derived table for the totals, where
        ' SQL Server rejects an ORDER BY.
        Read_To_DataSet(S1 & S3, "Inventory", DS)
        DG.DataSource = DS.Tables("Inventory")

        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            Dim S4 As String = Replace_Format(S1)
            ' Sums the grouped rows of the grid query, so the totals cover the same filters and
            ' grouping.
            Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" & S4 & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Val of an empty or null sum's text gives 0, so a missing total prints as 0.
                SQtyOut.Text = TWarehouses10(15) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty1").ToString), 3)
                ' Second and third quantities are appended only when non-zero, giving for example
                ' "label : 12.5 / 3".
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString) <> 0 Then SQtyOut.Text &= " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString) <> 0 Then SQtyOut.Text &= " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString), 3)

                SSumOut.Text = TWarehouses10(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString), Users_Digits), Users_Format)
                SSumCost.Text = TWarehouses10(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice2").ToString), Users_Digits), Users_Format)
                SSolRet.Text = TWarehouses10(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString), Users_Digits), Users_Format)

                ' Percentage is SPrice3 * 100 / (SPrice1 - SPrice3); with SPrice1 = 1000 and
                ' SPrice3 = 200 this is 200 * 100 / 800 = 25 %. The test avoids dividing by zero
                ' when the two are equal.
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) <> 0 Then
                    PSolRet.Text = TWarehouses10(19) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) * 100 / (Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString)), 2) & " %"
                Else
                    PSolRet.Text = TWarehouses10(19) & " : " & "0"
                End If
            Else
                SQtyOut.Text = TWarehouses10(15) & " : " & "0"
                SSumOut.Text = TWarehouses10(16) & " : " & "0"
                SSumCost.Text = TWarehouses10(17) & " : " & "0"
                SSolRet.Text = TWarehouses10(18) & " : " & "0"
                PSolRet.Text = TWarehouses10(19) & " : " & "0"

            End If
            ' Only the totals table is emptied; the Inventory table stays bound to DG.
            DS.Tables("Stock_F_G").Clear()
        Else

            SQtyOut.Text = TWarehouses10(15) & " : " & "0"
            SSumOut.Text = TWarehouses10(16) & " : " & "0"
            SSumCost.Text = TWarehouses10(17) & " : " & "0"
            SSolRet.Text = TWarehouses10(18) & " : " & "0"
            PSolRet.Text = TWarehouses10(19) & " : " & "0"
        End If
        Me.Cursor = Cursors.Default


    End Sub
    ''' <summary>
    ''' Sets the grid's colours each time a cell is formatted: violet rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns the query.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Is_SP stays False while the combo boxes and lists are filled, so their change events do
        ' not query half-filled filters.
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
        ' Filters are now complete, so refreshing is allowed and the first query runs.
        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Record number 66 matches the one Get_Fields reads. When the dialog sets PassGo, Mid from the
    ''' sixth character drops the five-character " And " prefix, so " And Sum(Qty1) &gt; 0" becomes
    ''' " HAVING Sum(Qty1) &gt; 0".
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 66
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the UUID of the ACC_A record whose Code is in column 1 of the current row and opens
    ''' it. The shared Is_Save, New_Edit, GSearch and T_UUID values are set before the form opens,
    ''' and Users_Check(10) chooses between a modeless and a modal window.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(0) = False
        New_Edit(0) = P03.Enabled
        GSearch(0) = ""

        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Str(Convert.ToString(DG(1, DG.CurrentRow.Index).Value)) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim Bu As New FrmANA01
            T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then Bu.Show(Me) Else Bu.ShowDialog(Me)
        End If
        DS.Tables("ACC_A").Clear()
    End Sub
    ''' <summary>
    ''' Same flow as P03, but for the Stock_A record whose code is in grid column 5.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        DG.Focus()
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""

        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Str(Convert.ToString(DG(5, DG.CurrentRow.Index).Value)) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim Bu As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then Bu.Show(Me) Else Bu.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing and carry the date range and the current
    ''' status-strip totals.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses10(22) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value
        Footer = SQtyOut.Text & "    " & SSumOut.Text & "    " & SSumCost.Text & "    " & SSolRet.Text & "    " & PSolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range through Get_Dates with mode 0, where load uses mode 1, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column setup dialog, Get_Fields rereads the widths and captions before the grid is
    ''' reloaded.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 66
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The grid is handed to the export dialog before it opens.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' The report receives the whole DataSet, including the Inventory table, and takes the date
    ''' range from F_Date and T_Date.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportA.Print_Crystal(DS, 54, True)
    End Sub
    ''' <summary>
    ''' Passes the column 1 code of the current row through tCode before opening FrmAAA11.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        'On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Bu As New FrmAAA11
            DG.Focus()
            tCode = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then Bu.Show(Me) Else Bu.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' One handler serves four checkboxes; Get_Fields must run before Flex_Ref so the column widths
    ''' match the new grouping.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label7.CheckedChanged, Label8.CheckedChanged, Label12.CheckedChanged, Label15.CheckedChanged
        If Is_SP Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Return in any of these boxes refreshes at once.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SColor.KeyDown, Mensure.KeyDown, SStock.KeyDown, SGroup.KeyDown, TPayE.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Return Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 opens a lookup seeded with the typed text; a result of 1 or 6 (DialogResult OK or Yes)
    ''' copies column 2 of the chosen row back into the box.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Bu As New FrmALA01
            tName = SCode.Text : tCode = ""
            i = Bu.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Bu.DG(2, Bu.DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup pattern for the customer box, gated by Users_EmpChk(71).
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim Bu As New FrmALA04
            tName = CCode.Text : tCode = ""
            i = Bu.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Bu.DG(2, Bu.DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The range boxes copy column 1 (the code) from the lookup, while BName copies column 2 (the
    ''' name).
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Bu As New FrmBLA1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = Bu.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = Bu.DG(1, Bu.DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Bu As New FrmBLA1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = Bu.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = Bu.DG(1, Bu.DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Bu As New FrmBLA1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = Bu.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = Bu.DG(2, Bu.DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter is suppressed so the grid does not move to the next row, then the same ACC_A lookup as
    ''' P03 opens the record.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Is_Save(0) = False
            New_Edit(0) = P03.Enabled
            GSearch(0) = ""

            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Str(Convert.ToString(DG(1, DG.CurrentRow.Index).Value)) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim Bu As New FrmANA01
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then Bu.Show(Me) Else Bu.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the same ACC_A record as P03 and the Enter key.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(0) = False
            New_Edit(0) = P03.Enabled
            GSearch(0) = ""

            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Str(Convert.ToString(DG(1, DG.CurrentRow.Index).Value)) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim Bu As New FrmANA01
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then Bu.Show(Me) Else Bu.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If


    End Sub
    ''' <summary>
    ''' A Shift+left click passes List1 to Change_CheckedListBox and stores the returned list back
    ''' in List1.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
