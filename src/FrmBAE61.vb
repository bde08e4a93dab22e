''' <summary>
''' Shows invoice lines grouped by salesman and date in the grid DG, with quantity, sales, paid and
''' commission totals in the labels below. Me_Load fills the filter controls while Is_SP is False,
''' which keeps their change handlers from refreshing, then sets Is_SP to True and calls Flex_Ref.
''' Each refresh has Reading_Record build the WHERE text from the filters. It then rewrites the
''' STable column list and the GROUP BY and ORDER BY text to match the option boxes, loads the rows
''' into DS, and runs a second SUM query over the same SELECT to fill the labels. Get_Fields sets
''' the column lists and the Type and IsPaid expressions that Flex_Ref groups by, so it has to run
''' first.
''' </summary>
Public Class FrmBAE61
    ''' <summary>
    ''' Shared counter. Reading_Record's loops use it, and so do the F4 handlers, which store the
    ''' picker's dialog result in it.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Holds the grid's table "SProducts" and the scratch tables Stock_F_G, ACC_A and Stock_A,
    ''' which are emptied after each use.
    ''' </summary>
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Gate for the event handlers: while it is False, changes to the filter controls do not
    ''' trigger Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel lists: index k in each one describes the same grid column, so Get_Fields must add
    ''' to all five together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' SQL expression text that Get_Fields writes for the current database type and Flex_Ref
    ''' appends to the GROUP BY.
    ''' </summary>
    Dim Type1 As String
    Dim Type2 As String
    Dim Type3 As String
    ''' <summary>
    ''' HAVING text from the filter dialog. It is kept across refreshes until P02 replaces it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause written by Reading_Record.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' S1 is the full SELECT without ordering, S2 the GROUP BY and S3 the ORDER BY.
    ''' </summary>
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    Dim IsPaid As String
    Dim TSHaving As String

    ''' <summary>
    ''' Doubles every single quote, so O'Neil becomes O''Neil and the value stays inside the quoted
    ''' literal it is spliced into. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Fills captions and tooltips from the TWarehouses11 and LCommand text arrays. Auto_Size calls
    ''' Read_TWarehouses(11) just before this.
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG)

        Me.Text = TWarehouses11(0) & " ..."
        Label3.Text = TWarehouses11(1) & " : "
        Label4.Text = TWarehouses11(2) & " : "
        Label14.Text = TWarehouses11(3) & " : "
        Label6.Text = TWarehouses11(4) & " : "
        Label1.Text = TWarehouses11(5)
        Label11.Text = TWarehouses11(6) & " : "
        Label9.Text = TWarehouses11(7) & " : "
        Label8.Text = TWarehouses11(8) & " : "
        Label2.Text = TWarehouses11(9)
        Option1.Text = TWarehouses11(10)
        Label10.Text = TWarehouses11(11) & " : "
        Label13.Text = TWarehouses11(12) & " : "
        Label12.Text = TWarehouses11(13) & " : "
        Label5.Text = TWarehouses11(14) & " : "
        Option2.Text = TWarehouses11(15)

        SQtyOut1.ToolTipText = TWarehouses11(16)
        SQtyOut2.ToolTipText = TWarehouses11(17)
        SQtyOut3.ToolTipText = TWarehouses11(18)
        SSumOut.ToolTipText = TWarehouses11(19)
        SSumPaid.ToolTipText = TWarehouses11(20)
        SSolRet.ToolTipText = TWarehouses11(21)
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
        P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)

    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into SS. Every clause after the date range starts with " And ", so
    ''' the date condition must come first.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)

        On Error Resume Next

        '----------التاريخ

        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Without permission 34, lines whose Stock_F_G.SP flag is set are left out.
        If Users_Check(34) = False Then '----عرض المضاف
            If DatabaseType = 1 Then
                SS = SS & " And Stock_F_G.SP = False"
            Else
                SS = SS & " And Stock_F_G.SP = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If

        '----------المستخدم
        If (Filter_Parts(7) = "" And Users_Check(17) = False) Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If

        '-------------------OF Send
        If (Send.Checked = True) Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        '----------------------Other CheckedListBox
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then SS = SS & " And [NoInvE] <> '" & Sql_Text(List1.Items(i)) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then SS = SS & " And [NoInv] <> '" & Sql_Text(List2.Items(i)) & "'"
        Next

        '----------اسم الفاتورة
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And (Stock_F_G.Code Like '%" & Sql_Text(SCode.Text) & "%' OR Stock_F_G.Name Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [KindR] <> '' And [TypeE] <> 'X'"

        ' Either bound on its own gives an open-ended range. G_Code is compared as text, so '10'
        ' sorts before '9'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then '----من كود-الى كود
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then '----من كود-الى كود
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then '----من كود-الى كود
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And Stock_F_G.SGroup = '" & Sql_Text(SGroup.Text) & "'"
        If SalesMan.Text <> "" Then SS = SS & " And [SalesMan] = '" & Sql_Text(SalesMan.Text) & "'"
        If Not Is_SP Then SS = SS & " And Stock_F_G.Number = 0"

        If DatabaseType <> 1 Then SS = Replace_Sql(SS)

    End Sub

    ''' <summary>
    ''' Rebuilds the column lists. Entry 0 is a placeholder, then Read_Records adds the columns of
    ''' record 169, and a hidden SNoName entry is added last to match the SendS column that Flex_Ref
    ''' places last in the SELECT.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 169)
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("SNoName")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' A width of 0 hides a column. Option1 hides the stock, group, item-code and MaxName
        ' columns, and an unchecked Label1 hides Code and Name. Without permission 9, the cost,
        ' tax, quantity and order columns are hidden.
        For k As Integer = 0 To Field_List.Items.Count - 1
            If Option1.Checked And Field_List.Items(k) = "Stock" Then Width_List.Items(k) = 0
            If Option1.Checked And Field_List.Items(k) = "Sgroup" Then Width_List.Items(k) = 0
            If Option1.Checked And Field_List.Items(k) = "G_Code" Then Width_List.Items(k) = 0
            If Option1.Checked And Field_List.Items(k) = "MaxName" Then Width_List.Items(k) = 0

            If (Label1.Checked = False) And Field_List.Items(k) = "Code" Then Width_List.Items(k) = 0
            If (Label1.Checked = False) And Field_List.Items(k) = "Name" Then Width_List.Items(k) = 0

            If Users_Check(9) = False Then
                If Field_List.Items(k) = "QtyNow" Or Field_List.Items(k) = "TypeE" Or Field_List.Items(k) = "SSVAT" Or Field_List.Items(k) = "Sothers" Or Field_List.Items(k) = "Ssdiscount" Or Field_List.Items(k) = "VAT" Or Field_List.Items(k) = "Scost" Or Field_List.Items(k) = "NumOrder" Then Width_List.Items(k) = 0
            End If

        Next
        ' Each Type expression returns the item's type text only when it equals the line's Type,
        ' otherwise ''. IsPaid returns DocumentStatus2(0) when SolNet equals SolPay, so 500
        ' against 500 gives the status text and 500 against 300 gives ''. Access gets IIf; other
        ' databases get CASE.
        If DatabaseType = 1 Then
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
            IsPaid = "IIf(Stock_F_G.SolNet = Stock_F_G.SolPay, '" & DocumentStatus2(0) & "', '')"

        Else
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
            IsPaid = "CASE WHEN Stock_F_G.SolNet = Stock_F_G.SolPay THEN '" & DocumentStatus2(0) & "' ELSE '' END"

        End If

    End Sub

    ''' <summary>
    ''' Loads the text array before the captions that read it, then the column lists. It then places
    ''' the form 20 pixels inside the main window.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Read_TWarehouses(11)

        Call C_Labels()

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub

    ''' <summary>
    ''' Each of the six total labels gets a sixth of SubTotal's width, so a width of 1200 gives 200
    ''' each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SQtyOut1.Width = SubTotal.Width / 6
        SQtyOut3.Width = SubTotal.Width / 6
        SQtyOut2.Width = SubTotal.Width / 6
        SSumOut.Width = SubTotal.Width / 6
        SSumPaid.Width = SubTotal.Width / 6
        SSolRet.Width = SubTotal.Width / 6

    End Sub

    ''' <summary>
    ''' The row-dependent buttons are enabled only when the grid has rows and the user has the
    ''' matching permission. P08 and the visibility of the total labels depend on permission alone.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2)
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P03.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SQtyOut1.Visible = Users_CheckL(16)
        SQtyOut2.Visible = Users_CheckL(16)
        SQtyOut3.Visible = Users_CheckL(16)
        SSumOut.Visible = Users_CheckL(18)

        ' Copying from the grid to the clipboard follows the print button, so it is allowed
        ' exactly when P06 is enabled.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Does nothing until Me_Load sets Is_SP. The grid is unbound before the query so it is rebuilt
    ''' from the new table.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Not (Is_SP) Then Exit Sub

        Label2.Text = TWarehouses11(9)

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        S3 = " Order By [SalesMan], [Date]"
        S2 = " Group By [SalesMan], [Date]"

        ' With Option1, Stock, SGroup and G_Code become Max(...) in the select list, so they stay
        ' out of the grouping and each salesman and date gives one row. Otherwise they are grouped
        ' and sorted by. The replacements only match the exact column text, including the trailing
        ' ", ".
        If (Option1.Checked) Then
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS Stock, ")
            STable = Replace(STable, "Stock_F_G.SGroup AS Sgroup, ", "Max(Stock_F_G.SGroup) AS Sgroup, ")
            STable = Replace(STable, "[G_Code] AS G_Code, ", "Max([G_Code]) AS G_Code, ")
        Else
            S2 = S2 & ", [Stock]"
            S3 = S3 & ", [Stock]"
            S2 = S2 & ", Stock_F_G.SGroup"
            S3 = S3 & ", Stock_F_G.SGroup"
            S2 = S2 & ", [G_Code]"
            S3 = S3 & ", [G_Code]"
        End If

        ' Label1 controls item Code and Name the same way: aggregated with Max when unchecked,
        ' grouped and sorted when checked.
        If Label1.Checked = False Then
            STable = Replace(STable, "Stock_F_G.Code AS Code, ", "Max(Stock_F_G.Code) AS Code, ")
            STable = Replace(STable, "Stock_F_G.Name AS Name, ", "Max(Stock_F_G.Name) AS Name, ")
        Else
            S2 = S2 & ", Stock_F_G.Code"
            S3 = S3 & ", Stock_F_G.Code"
            S2 = S2 & ", Stock_F_G.Name"
            S3 = S3 & ", Stock_F_G.Name"
        End If
        ' These columns are always grouped so they can appear unaggregated in the select list.
        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", " & IsPaid & ", [Nationality], [Fax], [SNoName]"

        ' Count(*) AS XX counts the lines in each group. SendS repeats SNoName as the last column,
        ' where the commission code reads it at ColumnCount - 1. TSFilter and TSHaving follow the
        ' GROUP BY as HAVING text.
        S1 = "SELECT Count(*) AS XX, " & STable & ", [SNoName] AS SendS FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_B ON Stock_F_G.SalesMan = ACC_B.Name" & SWhere & S2 & TSFilter & TSHaving

        ' Only the grid query gets the ORDER BY. The totals query below wraps S1 alone as a
        ' derived table.
        Read_To_DataSet(S1 & S3, "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")

        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            Dim SS As String = Replace_Format(S1)
            ' Sums the grouped rows of S1, so every column named here must exist in that result.
            Read_To_DataSet("Select Sum(Fqty) AS SSQtyOut1, Sum(QtyNow) AS SSQtyOut2, Sum(SSVAT) AS SSQtyOut3, Sum(SQtyIn) AS SSQtyROut1, Sum(Ssdiscount) AS SSQtyROut2, Sum(Sothers) AS SSQtyROut3, Sum(SQtyOut) AS SSQtyEOut1, Sum(VAT) AS SSQtyEOut2, Sum(Scost) AS SSQtyEOut3, Sum(Sstotal) AS SSSumOut, Sum(SNetTotal) AS SSumPaid From (" & SS & ") AS STable", "Stock_F_G", DS)

            If DS.Tables("Stock_F_G").Rows.Count > 0 Then

                ' Shows the first sum rounded to 3 places and adds the second and third after " /
                ' " only when they are nonzero. For example, 10.12345, 0 and 2 give ": 10.123 /
                ' 2".
                SQtyOut1.Text = TWarehouses11(16) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyOut1").ToString()), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyOut2").ToString()) <> 0 Then SQtyOut1.Text = SQtyOut1.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyOut2").ToString()), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyOut3").ToString()) <> 0 Then SQtyOut1.Text = SQtyOut1.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyOut3").ToString()), 3)

                SQtyOut2.Text = TWarehouses11(17) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyROut1").ToString()), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyROut2").ToString()) <> 0 Then SQtyOut2.Text = SQtyOut2.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyROut2").ToString()), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyROut3").ToString()) <> 0 Then SQtyOut2.Text = SQtyOut2.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyROut3").ToString()), 3)

                SQtyOut3.Text = TWarehouses11(18) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyEOut1").ToString()), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyEOut2").ToString()) <> 0 Then SQtyOut3.Text = SQtyOut3.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyEOut2").ToString()), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyEOut3").ToString()) <> 0 Then SQtyOut3.Text = SQtyOut3.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSQtyEOut3").ToString()), 3)

                ' Money totals are rounded to Users_Digits and formatted with Users_Format.
                SSumOut.Text = TWarehouses11(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSSumOut").ToString()), Users_Digits), Users_Format)
                SSumPaid.Text = TWarehouses11(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumPaid").ToString()), Users_Digits), Users_Format)

                ' The commission is computed only when one salesman is selected. The threshold
                ' comes from the third-last grid column, the percentage rate from the second-last,
                ' and the flag from the last, all read from row 0.
                If SalesMan.Text <> "" Then
                    Label2.Text = TWarehouses11(24) & " : " & Val(DG.Item(DG.ColumnCount - 3, 0).Value) & " - " & TWarehouses11(25) & " : " & Val(DG.Item(DG.ColumnCount - 2, 0).Value) & " % - "
                    If DG.Item(DG.ColumnCount - 1, 0).Value = "" Then Label2.Text = Label2.Text & TWarehouses11(26) Else Label2.Text = Label2.Text & TWarehouses11(27)
                    ' An empty flag takes the sales total as the base, and any other value takes
                    ' the paid total. The commission is zero unless the base is above the
                    ' threshold.
                    If DG.Item(DG.ColumnCount - 1, 0).Value = "" And Val(DS.Tables("Stock_F_G").Rows(0).Item("SSSumOut").ToString()) > Val(DG.Item(DG.ColumnCount - 3, 0).Value) Then
                        ' Example: sales 12000, threshold 10000, rate 5 gives (12000 - 10000) * 5
                        ' / 100 = 100.
                        SSolRet.Text = TWarehouses11(21) & " : " & Math.Round(((Val(DS.Tables("Stock_F_G").Rows(0).Item("SSSumOut").ToString()) - Val(DG.Item(DG.ColumnCount - 3, 0).Value)) * Val(DG.Item(DG.ColumnCount - 2, 0).Value)) / 100, Users_Digits)
                    ElseIf DG.Item(DG.ColumnCount - 1, 0).Value <> "" And Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumPaid").ToString()) > Val(DG.Item(DG.ColumnCount - 3, 0).Value) Then
                        SSolRet.Text = TWarehouses11(21) & " : " & Math.Round(((Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumPaid").ToString()) - Val(DG.Item(DG.ColumnCount - 3, 0).Value)) * Val(DG.Item(DG.ColumnCount - 2, 0).Value)) / 100, Users_Digits)
                    Else
                        SSolRet.Text = TWarehouses11(21) & " : " & "0"
                    End If
                Else
                    SSolRet.Text = TWarehouses11(21) & " : " & "0"
                End If
            Else
                ' The sum query returned no row, so every total shows 0.
                SQtyOut1.Text = TWarehouses11(16) & " : " & "0"
                SQtyOut2.Text = TWarehouses11(17) & " : " & "0"
                SQtyOut3.Text = TWarehouses11(18) & " : " & "0"
                SSumOut.Text = TWarehouses11(19) & " : " & "0"
                SSumPaid.Text = TWarehouses11(20) & " : " & "0"
                SSolRet.Text = TWarehouses11(21) & " : " & "0"
            End If
            ' The scratch totals table is emptied once the labels are set.
            DS.Tables("Stock_F_G").Clear()
        Else
            ' An empty grid shows 0 for every total without running the sum query.
            SQtyOut1.Text = TWarehouses11(16) & " : " & "0"
            SQtyOut2.Text = TWarehouses11(17) & " : " & "0"
            SQtyOut3.Text = TWarehouses11(18) & " : " & "0"
            SSumOut.Text = TWarehouses11(19) & " : " & "0"
            SSumPaid.Text = TWarehouses11(20) & " : " & "0"
            SSolRet.Text = TWarehouses11(21) & " : " & "0"
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Reapplies the alternating row colours on every formatting event.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 runs a refresh.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Is_SP stays False while the combos and lists are filled, so their change handlers do not
        ' run Flex_Ref against half-loaded filters.
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        ' Load passes 1 to Get_Dates, while P07 passes 0 when it resets the range.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Add_List1(List1, List2, ArNoInv, 4)
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] = 39")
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
    ''' Opens the filter dialog for record 169, the same record Get_Fields reads. PassGo tells
    ''' whether the dialog was accepted.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        T_NumRec = 169
        FrmFilterE.ShowDialog(Me)

        If PassGo Then

            ' The filter runs after grouping, as HAVING. Under Option1 the three columns are not
            ' grouped, so they are wrapped in Max as in the select list. Mid keeps the text from
            ' the sixth character on.
            If SFilter <> "" Then
                If Option1.Checked Then
                    SFilter = Replace(SFilter, "[Stock]", "Max([Stock])")
                    SFilter = Replace(SFilter, "[G_Code]", "Max([G_Code])")
                    SFilter = Replace(SFilter, "Stock_F_G.SGroup", "Max(Stock_F_G.SGroup)")
                End If
                SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            End If
            ' SHaving is converted to HAVING only when there is no SFilter. Otherwise it is
            ' appended, as returned, after SFilter's HAVING text.
            If SFilter = "" And SHaving <> "" Then
                SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            End If

            TSFilter = SFilter & SHaving
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens the account form for the code in grid column 20. The code's UUID is looked up in ACC_A
    ''' and passed through T_UUID. Permission 10 chooses a modeless form over a modal one.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(0) = False
        New_Edit(0) = P03.Enabled
        GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(20, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim F As New FrmANE01
            T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
        DS.Tables("ACC_A").Clear()
    End Sub

    ''' <summary>
    ''' Opens the item form for the code in grid column 5, looked up in Stock_A. DG_KeyDown and
    ''' DG_CellDoubleClick do the same.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(5, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim F As New FrmBNE1
            T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The header carries the date range, and the footer joins the six total labels as they
        ' currently read.
        Header = TWarehouses11(0) & " - " & TWarehouses11(22) & " " & FDate.Value & " " & TWarehouses11(23) & " " & TDate.Value
        Footer = SQtyOut1.Text & "    " & SQtyOut2.Text & "    " & SQtyOut3.Text & "    " & SSumOut.Text & "    " & SSumPaid.Text & "    " & SSolRet.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range, then refreshes.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 169
        ' Opens the column layout dialog for record 169. The column lists are rebuilt before the
        ' refresh so the grid uses the new layout.
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Passes the grid itself to the Excel export dialog.
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' Report 257 is used with Option1 and 258 otherwise. Both get DS, with the date range
        ' passed through F_Date and T_Date.
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Option1.Checked Then Call ClassReportE.Print_Crystal(DS, 257, True) Else Call ClassReportE.Print_Crystal(DS, 258, True)
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Opens FrmBAE44 for the item code in grid column 5, with colour and group cleared.
        Dim FrmBAE44 As New FrmBAE44
        DG.Focus()
        tColor = ""
        tGroup = ""
        tCode = DG.Item(5, DG.CurrentRow.Index).Value
        If Users_Check(10) Then FrmBAE44.Show(Me) Else FrmBAE44.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Switching options or Label1 changes which columns are hidden and grouped, so the column
    ''' lists are rebuilt before the refresh.
    ''' </summary>
    Private Sub Label1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Label1.CheckedChanged
        If Is_SP Then
            Call Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        ' ItemCheck fires before the item's checked state changes. BeginInvoke runs Flex_Ref after
        ' the handler returns, so GetItemChecked in Reading_Record sees the new state.
        If Is_SP Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPayE.SelectedIndexChanged, SalesMan.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged
        ' A change to any of these combos refreshes the grid once loading is done.
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles TPayE.KeyDown, SGroup.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, SStock.KeyDown
        ' Enter in any of these boxes refreshes the grid.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4, with permission, opens a picker seeded with the typed text. A result of 1 or 6
        ' (DialogResult OK or Yes) copies column 2 of the picker's current row. Picking does not
        ' refresh; Enter does.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALE01
            tName = SCode.Text
            tCode = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Customer picker, gated by Users_EmpChk(71). It copies column 2 of the picker's current
        ' row.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim F As New FrmALE04
            tName = CCode.Text
            tCode = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' Item picker seeded through tCode. It copies the code from column 1 of the picker's
        ' current row.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        ' The same picker for the upper bound of the code range.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        ' Item picker seeded through tName. It copies column 2 of the picker's current row.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLE1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                BName.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                Flex_Ref()
            End If
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid's default move to the next row before the item form
        ' opens.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(3) = False
            New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(5, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim F As New FrmBNE1
                T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
                If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(3) = False
            New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(5, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim F As New FrmBNE1
                T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
                If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub

    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Shift held with a left click replaces List1 with the list that Change_CheckedListBox
            ' returns.
            If Control.ModifierKeys And Keys.Shift Then List1 = Change_CheckedListBox(List1)

        End If

    End Sub

End Class
