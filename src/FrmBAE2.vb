''' <summary>
''' Windows form that lists stock rows from StockAB joined to one of four Stock tables, summed at a
''' grouping level the user picks, with filter, price and currency controls that rebuild the query.
''' Get_Fields loads the column layout into parallel hidden list boxes; Read_Table turns that layout
''' and the radio choices into the SELECT list, the table suffix and the quantity columns. Flex_Ref
''' adds Reading_Record's WHERE clause, a GROUP BY and ORDER BY for the grouping level and any saved
''' filter, binds the result to DG and totals it. Most control changes call Flex_Ref, and changes
''' that alter the columns call Read_Table first. Is_SP stays False while Me_Load fills the
''' controls, so their change events do not query early.
''' </summary>
Public Class FrmBAE2
    ''' <summary>
    ''' Holds the "Inventory" grid table and a scratch "Stock" table used by the serial lookup; it
    ''' is cleared when the form closes.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Hidden list filled beside SMoney by Read_Money; its selected item is read with Val as the
    ''' rate that each price is scaled by, and its index is kept equal to SMoney's.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' W1 to W5 keep the configured widths of Stock, G_Mensure, G_Color, SG_NumCode and Date2 after
    ''' permission masking, so Read_Table can restore a column that a grouping level hid.
    ''' </summary>
    Dim W1 As Integer
    Dim W2 As Integer
    Dim W3 As Integer
    Dim W4 As Integer
    Dim W5 As Integer
    ''' <summary>
    ''' Extra WHERE text from the filter dialog, appended straight after Reading_Record's
    ''' conditions, so it must continue the WHERE clause.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Full WHERE clause written by Reading_Record on each refresh.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Comma-separated SELECT list built by Read_Table, used after "StockAB.UUID AS SUUID".
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Table suffix "0" to "3" chosen in Read_Table; every column reference is qualified as "Stock"
    ''' &amp; S so the join, filters and groups hit the same table.
    ''' </summary>
    Dim S As String
    Dim U As String
    Dim GroupBy As String
    Dim OrderBy As String
    ''' <summary>
    ''' Built fresh on each refresh from the check boxes and TSHaving; Flex_Ref clears it before
    ''' calling Reading_Record.
    ''' </summary>
    Dim Having As String
    ''' <summary>
    ''' Serial search condition from Serial_KeyDown; it stays in every later query until Serial is
    ''' searched again.
    ''' </summary>
    Dim SBar As String

    ''' <summary>
    ''' Doubles each single quote so user text can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Sets captions and tooltips from the TWarehouses02 and LCommand text tables, and turns on
    ''' double buffering for the grid.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses02(0) & " ..."

        Label2.Text = TWarehouses02(1) & " : "
        Label5.Text = TWarehouses02(2) & " : "
        Label40.Text = TWarehouses02(3) & " : "
        Label9.Text = TWarehouses02(4) & " : "
        Label10.Text = TWarehouses02(5) & " : "
        Label11.Text = TWarehouses02(6) & " : "
        Label8.Text = TWarehouses02(7) & " : "
        Label6.Text = TWarehouses02(8) & " : "
        Label7.Text = TWarehouses02(9) & " : "

        Check4.Text = TWarehouses02(10)
        Check3.Text = TWarehouses02(11)
        Check1.Text = TWarehouses02(12)
        Check5.Text = TWarehouses02(13)
        Check6.Text = TWarehouses02(14)
        Check2.Text = TWarehouses02(15)

        Option9.Text = TWarehouses02(16)
        Option10.Text = TWarehouses02(17)

        Label4.Text = TWarehouses02(18) & " : "
        Label1.Text = TWarehouses02(19) & " : "
        Label3.Text = TWarehouses02(20) & " : "
        Label14.Text = TWarehouses02(21) & " : "
        Label13.Text = TWarehouses02(22) & " : "
        Label12.Text = TWarehouses02(23) & " : "

        Option1.Text = TWarehouses02(24)
        Option2.Text = TWarehouses02(25)
        Option3.Text = TWarehouses02(26)
        Option4.Text = TWarehouses02(27)
        Option5.Text = TWarehouses02(28)
        Option6.Text = TWarehouses02(29)
        Option7.Text = TWarehouses02(30)
        Option8.Text = TWarehouses02(31)

        TQty.ToolTipText = TWarehouses02(33)
        S_Total.ToolTipText = TWarehouses02(34)

        GroupBox2.Text = " " & LCommand(24) & " "
        GroupBox4.Text = " " & TWarehouses02(32) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(17)
        P03.ToolTipText = LCommand(18)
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
        P10.Text = TWarehouses02(8)
        P10.ToolTipText = TWarehouses02(35)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(112)
        P12.ToolTipText = LCommand(113)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into S1 and sets the shared Having field; it reads many controls
    ''' plus SBar, tSSP and TSHaving, so it must run after Read_Table has set S and the SQty names.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' Errors are skipped and the next statement runs, so a bad control value leaves a partial
        ' clause rather than stopping.
        On Error Resume Next
        If DatabaseType = 1 Then
            ' The date range is built first into S1 and reused as the tail of the full clause
            ' below; DatabaseType 1 takes #-delimited dates, other types take quoted dates.
            S1 = " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Text fields match anywhere by wrapping them in %; an empty box gives '%%', which matches
        ' any non-null value, so empty filters add no restriction there.
        S1 = " Where Stock" & S & ".Code Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(SName.Text) & "%' Or [NameE] Like '%" & Sql_Text(SName.Text) &
            "%') And [Quality] Like '%" & Sql_Text(Quality.Text) &
            "%' And [G_Color] Like '%" & Sql_Text(SColor.Text) & "%' And [G_Mensure]  Like '%" & Sql_Text(Mensure.Text) &
            "%' And (Stock" & S & ".Type1 Like '%" & Sql_Text(SType.Text) & "%' Or Stock" & S & ".Type2 Like '%" &
            Sql_Text(SType.Text) & "%' Or Stock" & S & ".Type3 Like '%" & Sql_Text(SType.Text) & "%') And [NoPec] = '0'" & SBar & tSSP & S1

        ' The remaining filters are added only when their control has a value or is checked.
        If Users_Check(20) = True Then S1 = S1 & " And B_Mensure = ''"
        If NoTK.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(NoTK.Text) & "'"
        ' Index 0 of SSend means no filter; index n filters G_NumCode = n - 1, e.g. index 3 gives
        ' G_NumCode = 3 - 1 = 2.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [G_NumCode] = " & SSend.SelectedIndex - 1
        If SGroup.Text <> "" Then S1 = S1 & " And G_SGroup = '" & Sql_Text(SGroup.Text) & "'"
        If SStock.Text <> "" Then S1 = S1 & " And Stock" & S & ".Stock = '" & Sql_Text(SStock.Text) & "'"
        If Check4.Checked = True Then S1 = S1 & " And [SSelect] = 'X'"
        ' Boolean columns are compared with bare True/False for DatabaseType 1 and with quoted
        ' strings for others; Check2 and Check6 test DefType for opposite values.
        If Check2.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [DefType] = 'True'"
        If Check2.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [DefType] = True"
        If Check3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Gather] = True"
        If Check6.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [DefType] = 'False'"
        If Check6.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [DefType] = False"
        ' Check1 keeps only groups where any of the three summed quantities, rounded to 3 places,
        ' is non-zero.
        If Check1.Checked = True Then Having = " Having (Round(Sum([" & SQty1 & "]), 3) <> 0 Or Round(Sum([" & SQty2 & "]), 3) <> 0 Or Round(Sum([" & SQty3 & "]), 3) <> 0)"
        ' Check5 compares the summed current quantity with NumLow, starting a Having clause or
        ' joining the one Check1 made; the S-prefixed column is used when Users_Check(11) is True,
        ' as in Read_Table.
        If Check5.Checked = True And Having = "" And Users_Check(11) = True Then
            Having = " Having Sum([SNowQty1]) < [NumLow]"
        ElseIf Check5.Checked = True And Having = "" And Users_Check(11) = False Then
            Having = " Having Sum([NowQty1]) < [NumLow]"
        ElseIf Check5.Checked = True And Having <> "" And Users_Check(11) = True Then
            Having = Having & " And Sum([SNowQty1]) < [NumLow]"
        ElseIf Check5.Checked = True And Having <> "" And Users_Check(11) = False Then
            Having = Having & " And Sum([NowQty1]) < [NumLow]"
        End If
        ' With no Having yet, the filter's having text loses its first five characters and follows
        ' the Having keyword; otherwise it is appended whole.
        If Having = "" And TSHaving <> "" Then
            Having = " Having " & Mid(TSHaving, 6)
        ElseIf Having <> "" And TSHaving <> "" Then
            Having = Having & TSHaving
        End If

        ' Replace_Sql is applied only for database types other than 1.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
        If Is_SP = False Then S1 = S1 & " And StockAB.Number = 0"
    End Sub
    ''' <summary>
    ''' Recomputes S, the quantity column names, the price names via Get_Prices and the SELECT list
    ''' from Field_List; it also writes widths and captions into the layout lists, so Get_Fields
    ''' must have filled them first.
    ''' </summary>
    Private Sub Read_Table()
        If Option9.Checked = True Then
            U = ""
        Else
            U = "U"
        End If
        ' Two flags give four tables, e.g. Option9 unchecked (U = "U") with Users_Check(11) False
        ' gives S = "3", so queries use Stock3.
        If Users_Check(11) = True And U = "" Then
            S = "0"
        ElseIf Users_Check(11) = False And U = "" Then
            S = "1"
        ElseIf Users_Check(11) = True And U = "U" Then
            S = "2"
        ElseIf Users_Check(11) = False And U = "U" Then
            S = "3"
        End If

        ' Cleared because the loop below appends to it.
        STable = ""
        Get_Prices(SalePrice.Text)

        ' Option1 to Option4 choose the F, In, Out or Now quantity columns, with an S prefix when
        ' Users_Check(11) is True; with none checked the previous names stay.
        If Option1.Checked = True And Users_Check(11) = True Then
            SQty1 = "SFQty1"
            SQty2 = "SFQty2"
            SQty3 = "SFQty3"
        ElseIf Option1.Checked = True And Users_Check(11) = False Then
            SQty1 = "FQty1"
            SQty2 = "FQty2"
            SQty3 = "FQty3"
        ElseIf Option2.Checked = True And Users_Check(11) = True Then
            SQty1 = "SInQty1"
            SQty2 = "SInQty2"
            SQty3 = "SInQty3"
        ElseIf Option2.Checked = True And Users_Check(11) = False Then
            SQty1 = "InQty1"
            SQty2 = "InQty2"
            SQty3 = "InQty3"
        ElseIf Option3.Checked = True And Users_Check(11) = True Then
            SQty1 = "SOutQty1"
            SQty2 = "SOutQty2"
            SQty3 = "SOutQty3"
        ElseIf Option3.Checked = True And Users_Check(11) = False Then
            SQty1 = "OutQty1"
            SQty2 = "OutQty2"
            SQty3 = "OutQty3"
        ElseIf Option4.Checked = True And Users_Check(11) = True Then
            SQty1 = "SNowQty1"
            SQty2 = "SNowQty2"
            SQty3 = "SNowQty3"
        ElseIf Option4.Checked = True And Users_Check(11) = False Then
            SQty1 = "NowQty1"
            SQty2 = "NowQty2"
            SQty3 = "NowQty3"
        End If

        ' Starts at 1 because index 0 is the UUID entry, which Flex_Ref selects on its own as
        ' SUUID.
        For i = 1 To Field_List.Items.Count - 1
            If STable <> "" Then STable = STable & ", "
            ' Shared column names are qualified with the Stock table so they are not ambiguous in
            ' the join.
            If Field_List.Items(i) = "Code" Then
                STable = STable & "Stock" & S & ".Code"
            ElseIf Field_List.Items(i) = "Type1" Then
                STable = STable & "Stock" & S & ".Type1"
            ElseIf Field_List.Items(i) = "Type2" Then
                STable = STable & "Stock" & S & ".Type2"
            ElseIf Field_List.Items(i) = "Type3" Then
                STable = STable & "Stock" & S & ".Type3"
            ElseIf Field_List.Items(i) = "Price1" Then
                If Users_Check(33) = True Then
                    STable = STable & "Round([" & SPrice1 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ") AS Price1"
                Else
                    STable = STable & "Round([" & SPrice1 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ") AS Price1"
                End If
                ' Marks the column with "R" in Caption1_List and sets its second caption to the
                ' chosen sale price.
                Caption1_List.Items(i) = "R"
                Caption2_List.Items(i) = SalePrice.Text
            ElseIf Field_List.Items(i) = "Price2" Then
                If Users_Check(33) = True Then
                    STable = STable & "Round([" & SPrice2 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ") AS Price2"
                Else
                    STable = STable & "Round([" & SPrice2 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ") AS Price2"
                End If
                Caption1_List.Items(i) = "R"
                Caption2_List.Items(i) = SalePrice.Text
            ElseIf Field_List.Items(i) = "Price3" Then
                If Users_Check(33) = True Then
                    STable = STable & "Round([" & SPrice3 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ") AS Price3"
                Else
                    STable = STable & "Round([" & SPrice3 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ") AS Price3"
                End If
                Caption1_List.Items(i) = "R"
                Caption2_List.Items(i) = SalePrice.Text
            ElseIf Field_List.Items(i) = "Qty1" Then
                STable = STable & "Round(Sum([" & SQty1 & "]), 3) AS Qty1"
            ElseIf Field_List.Items(i) = "Qty2" Then
                STable = STable & "Round(Sum([" & SQty2 & "]), 3) AS Qty2"
            ElseIf Field_List.Items(i) = "Qty3" Then
                STable = STable & "Round(Sum([" & SQty3 & "]), 3) AS Qty3"
            ElseIf Field_List.Items(i) = "Stock" And Option5.Checked = True Then
                STable = STable & "Max(Stock" & S & ".Stock) AS SStock"
            ElseIf Field_List.Items(i) = "Stock" And Option5.Checked = False Then
                STable = STable & "Stock" & S & ".Stock AS SStock"
            ElseIf Field_List.Items(i) = "G_Mensure" And (Option5.Checked = True Or Option6.Checked = True) Then
                STable = STable & "Max(G_Mensure) AS SMensure"
            ElseIf Field_List.Items(i) = "G_Mensure" And (Option7.Checked = True Or Option8.Checked = True) Then
                STable = STable & "G_Mensure AS SMensure"
            ElseIf Field_List.Items(i) = "G_Color" And (Option5.Checked = True Or Option6.Checked = True) Then
                STable = STable & "Max(G_Color) AS SColor"
            ElseIf Field_List.Items(i) = "G_Color" And (Option7.Checked = True Or Option8.Checked = True) Then
                STable = STable & "G_Color AS SColor"
            ElseIf Field_List.Items(i) = "Date2" And Option8.Checked = True Then
                STable = STable & "Date2 AS SDate2"
            ElseIf Field_List.Items(i) = "Date2" And Option8.Checked = False Then
                STable = STable & "Max(Date2) AS SDate2"
            ElseIf Field_List.Items(i) = "Total" Then
                ' With Users_Check(11) True the total adds all three quantity-times-price terms;
                ' otherwise only Qty1 * Price1, scaled by the same rate rule as the prices.
                If Users_Check(11) = True Then
                    If Users_Check(33) = True Then
                        STotal = "Sum((([" & SQty1 & "] * [" & SPrice1 & "]) + ([" & SQty2 & "] * [" & SPrice2 & "]) + ([" & SQty3 & "] * [" & SPrice3 & "])) * [SolM] / " & Val(LSolM.SelectedItem) & ")"
                    Else
                        STotal = "Sum((([" & SQty1 & "] * [" & SPrice1 & "]) + ([" & SQty2 & "] * [" & SPrice2 & "]) + ([" & SQty3 & "] * [" & SPrice3 & "])) * " & Val(LSolM.SelectedItem) & " / [SolM])"
                    End If
                Else
                    If Users_Check(33) = True Then
                        STotal = "Sum(([" & SQty1 & "] * [" & SPrice1 & "]) * [SolM] / " & Val(LSolM.SelectedItem) & ")"
                    Else
                        STotal = "Sum(([" & SQty1 & "] * [" & SPrice1 & "]) * " & Val(LSolM.SelectedItem) & " / [SolM])"
                    End If
                End If
                Caption1_List.Items(i) = "R"
                STable = STable & "Round(" & STotal & ", " & Users_Digits & ") AS Total"
            ElseIf Field_List.Items(i) = "SG_NumCode" And Option5.Checked = True Then
                If DatabaseType = 1 Then
                    SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "'))))"
                Else
                    SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) & "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END"
                End If
                ' At Option5 the status is not grouped, so a constant 'A' is selected while the
                ' expression is still stored for filters.
                STable = STable & "'A' AS SG_NumCode"
            ElseIf Field_List.Items(i) = "SG_NumCode" And Option5.Checked = False Then
                If DatabaseType = 1 Then
                    SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus2(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus2(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus2(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus2(3) & "', '" & ProductStatus2(4) & "'))))"
                Else
                    SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus2(0) & "' WHEN 1 THEN '" & ProductStatus2(1) & "' WHEN 2 THEN '" & ProductStatus2(2) & "' WHEN 3 THEN '" & ProductStatus2(3) & "' ELSE '" & ProductStatus2(4) & "' END"
                End If
                STable = STable & SG_NumCode & " AS SG_NumCode"
            Else
                If Caption1_List.Items(i) = "Q" Then
                    STable = STable & "Round([" & Field_List.Items(i) & "], 3)"
                Else
                    STable = STable & "[" & Field_List.Items(i) & "]"
                End If
            End If
            ' Widths follow the grouping level: Option5 zeroes Stock, G_Mensure, G_Color, Date2
            ' and SG_NumCode; each finer level restores more from W1 to W5, ending with Option8
            ' showing all five.
            If Option5.Checked = True Then
                If Field_List.Items(i) = "Stock" Or Field_List.Items(i) = "G_Mensure" Or Field_List.Items(i) = "G_Color" Or Field_List.Items(i) = "Date2" Or Field_List.Items(i) = "SG_NumCode" Then
                    Width_List.Items(i) = 0
                End If
            ElseIf Option6.Checked = True Then
                If Field_List.Items(i) = "Stock" Then Width_List.Items(i) = W1
                If Field_List.Items(i) = "SG_NumCode" Then Width_List.Items(i) = W4
                If Field_List.Items(i) = "G_Mensure" Or Field_List.Items(i) = "G_Color" Or Field_List.Items(i) = "Date2" Then
                    Width_List.Items(i) = 0
                End If
            ElseIf Option7.Checked = True Then
                If Field_List.Items(i) = "Stock" Then Width_List.Items(i) = W1
                If Field_List.Items(i) = "G_Mensure" Then Width_List.Items(i) = W2
                If Field_List.Items(i) = "G_Color" Then Width_List.Items(i) = W3
                If Field_List.Items(i) = "SG_NumCode" Then Width_List.Items(i) = W4
                If Field_List.Items(i) = "Date2" Then Width_List.Items(i) = 0
            ElseIf Option8.Checked = True Then
                If Field_List.Items(i) = "Stock" Then Width_List.Items(i) = W1
                If Field_List.Items(i) = "G_Mensure" Then Width_List.Items(i) = W2
                If Field_List.Items(i) = "G_Color" Then Width_List.Items(i) = W3
                If Field_List.Items(i) = "SG_NumCode" Then Width_List.Items(i) = W4
                If Field_List.Items(i) = "Date2" Then Width_List.Items(i) = W5
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the five parallel layout lists: UUID at index 0, the entries Read_Records loads for
    ''' layout 120, then NumLow last, all kept index-aligned.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        ' Serial_List gets its first entry "0" here, matching the UUID field.
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' UUID has zero width; it is the first grid column that P04 and DG_KeyDown read as the row
        ' key.
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 120)

        ' NumLow is added with width 0 and its index as serial, so it is queried but not shown.
        Serial_List.Items.Add(Field_List.Items.Count)
        Field_List.Items.Add("NumLow")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Permission masks run before W1 to W5 are stored, so a column hidden by permission stays
        ' hidden when Read_Table restores widths.
        For i = 0 To Field_List.Items.Count - 1
            If Users_CheckL(16) = False Then
                If Field_List.Items(i) = "Qty1" Or Field_List.Items(i) = "Qty2" Or Field_List.Items(i) = "Qty3" Then
                    Width_List.Items(i) = 0
                End If
            End If
            ' Prices and Total are hidden only when both Users_CheckL(17) and Users_CheckL(18) are
            ' False.
            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(i) = "Price1" Or Field_List.Items(i) = "Price2" Or Field_List.Items(i) = "Price3" Or Field_List.Items(i) = "Total" Then
                    Width_List.Items(i) = 0
                End If
            End If
            ' Users_Check(9) False hides the second and third type, quantity and price columns.
            If Users_Check(9) = False Then
                If Field_List.Items(i) = "Type2" Or Field_List.Items(i) = "Qty2" Or Field_List.Items(i) = "Price2" Or Field_List.Items(i) = "Type3" Or Field_List.Items(i) = "Qty3" Or Field_List.Items(i) = "Price3" Then
                    Width_List.Items(i) = 0
                End If
            End If
            If Field_List.Items(i) = "Stock" Then W1 = CInt(Width_List.Items(i))
            If Field_List.Items(i) = "G_Mensure" Then W2 = CInt(Width_List.Items(i))
            If Field_List.Items(i) = "G_Color" Then W3 = CInt(Width_List.Items(i))
            If Field_List.Items(i) = "SG_NumCode" Then W4 = CInt(Width_List.Items(i))
            If Field_List.Items(i) = "Date2" Then W5 = CInt(Width_List.Items(i))
        Next
    End Sub
    ''' <summary>
    ''' Loads the text table, labels and layout, then sizes the form inside FrmMain's area with a
    ''' 5-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(2)
        C_Labels()
        Get_Fields()

        Me.Top = 5
        Me.Left = 5
        Me.Width = FrmMain.ToolStrip1.Width - 10
        Me.Height = FrmMain.Height - 20

        ' Clears any filter left in the field.
        TSFilter = ""
    End Sub
    ''' <summary>
    ''' Spreads three control columns across the extra width over the 961-pixel baseline by a
    ''' quarter, half and three quarters; e.g. a width of 1361 gives 400 extra, so Check4 sits at
    ''' 374, Check5 at 628 and NoTK at 874.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Check4.Left = 274 + (GroupBox2.Width - 961) / 4
        Check3.Left = 274 + (GroupBox2.Width - 961) / 4
        Check1.Left = 274 + (GroupBox2.Width - 961) / 4
        Option9.Left = 274 + (GroupBox2.Width - 961) / 4

        Check5.Left = 428 + (GroupBox2.Width - 961) / 2
        Check6.Left = 428 + (GroupBox2.Width - 961) / 2
        Check2.Left = 428 + (GroupBox2.Width - 961) / 2
        Option10.Left = 428 + (GroupBox2.Width - 961) / 2

        NoTK.Left = 574 + (GroupBox2.Width - 961) / 4 * 3
        Label9.Left = 487 + (GroupBox2.Width - 961) / 4 * 3

        Mensure.Left = 574 + (GroupBox2.Width - 961) / 4 * 3
        Label10.Left = 487 + (GroupBox2.Width - 961) / 4 * 3

        SColor.Left = 574 + (GroupBox2.Width - 961) / 4 * 3
        Label11.Left = 487 + (GroupBox2.Width - 961) / 4 * 3

        ' The two totals labels each take a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
        S_Total.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables row-based buttons by permission only when the grid has rows; P08 then always follows
    ''' Users_CheckL(0), whatever the row count.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P03.Enabled = Users_CheckL(15)
            P06.Enabled = Users_CheckL(15)
            P09.Enabled = Users_CheckL(15)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(72)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard is allowed only while P06 is enabled.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Serial filter from SSP(1) with its [SP] token pointed at StockAB.SP, appended to every WHERE
    ''' clause.
    ''' </summary>
    Dim tSSP As String
    ''' <summary>
    ''' Having text from the filter dialog, merged in Reading_Record.
    ''' </summary>
    Dim TSHaving As String
    ''' <summary>
    ''' Gate for all refreshes; Flex_Ref does nothing while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists below are parallel by index: width, field name, serial, first caption (e.g.
    ''' "R", "Q") and second caption for each grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Runs the full query and rebinds the grid; it relies on Read_Table having set STable, S and
    ''' the price and quantity names.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before DS is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        Having = ""

        DG.ClearSelection()
        DG.DataSource = Nothing
        GroupBy = ""

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' The three rounded price expressions are built first as a suffix, then the level branch
        ' below puts the Group By column list in front, because the selected prices are not
        ' aggregated.
        If Users_Check(33) = True Then
            GroupBy = GroupBy & ", Round([" & SPrice1 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits &
            "), Round([" & SPrice2 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits &
            "), Round([" & SPrice3 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")"
        Else
            GroupBy = GroupBy & ", Round([" & SPrice1 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits &
            "), Round([" & SPrice2 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits &
            "), Round([" & SPrice3 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")"
        End If

        ' Each level groups by its shown columns plus UUID, so rows only merge when StockAB.UUID
        ' is equal; finer levels add stock, status, measure, color and Date2 and sort by them in
        ' the same order.
        If Option5.Checked = True Then
            GroupBy = " Group By StockAB.UUID, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality], [Source], [Place]" &
                   ", [Maker], [Origin], Stock" & S & ".Type1, Stock" & S & ".Type2, Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code"
        ElseIf Option6.Checked = True Then
            GroupBy = " Group By StockAB.UUID, Stock" & S & ".Stock, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality], [Source]" &
                   ", [Place], [Maker], [Origin], (" & SG_NumCode & "), Stock" & S & ".Type1, Stock" & S & ".Type2" &
                   ", Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code, Stock" & S & ".Stock, (" & SG_NumCode & ")"
        ElseIf Option7.Checked = True Then
            GroupBy = " Group By StockAB.UUID, Stock" & S & ".Stock, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality]" &
                   ", [G_Mensure], [Source], [Place], [Maker], [G_Color], [Origin], (" & SG_NumCode & ")" &
                   ", Stock" & S & ".Type1, Stock" & S & ".Type2, Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code, Stock" & S & ".Stock, [G_Mensure], [G_Color], (" & SG_NumCode & ")"
        ElseIf Option8.Checked = True Then
            GroupBy = " Group By StockAB.UUID, Stock" & S & ".Stock, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality]" &
                   ", [G_Mensure], [Source], [Place], [Maker], [G_Color], [Origin], (" & SG_NumCode & "), [Date2], Stock" & S & ".Type1" &
                   ", Stock" & S & ".Type2, Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code, Stock" & S & ".Stock, [G_Mensure], [G_Color], (" & SG_NumCode & "), [Date2]"
        End If

        ' Clause order is SELECT, FROM with join on UUID, WHERE, filter text, GROUP BY, HAVING,
        ' ORDER BY.
        Read_To_DataSet("Select StockAB.UUID AS SUUID, " & STable & " FROM StockAB INNER JOIN Stock" & S & " On StockAB.UUID = Stock" & S & ".UUID" &
            SWhere & TSFilter & GroupBy & Having & OrderBy, "Inventory", DS)

        ' After binding, S_Enabled sets the buttons and Flex_Size_Caption applies the layout lists
        ' to the grid.
        DG.DataSource = DS.Tables("Inventory")
        S_Enabled()

        GSearch(4) = ""

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' Totals come from the filled table: Sum of Total for the money label and Count of SUUID
        ' for the row count, with a null result shown as 0.
        If DG.RowCount > 0 Then
            Dim Value3 = DS.Tables("Inventory").Compute("Sum(Total)", "")
            Dim TPriceA As Decimal = If(Value3 IsNot DBNull.Value, Convert.ToDecimal(Value3), 0)
            S_Total.Text = TWarehouses02(34) & " : " & Math.Round(TPriceA, CInt(Users_Digits)).ToString(Users_Format) & " " & SMoney.Text

            Dim Value4 = DS.Tables("Inventory").Compute("Count(SUUID)", "")
            Dim Total_N As Decimal = If(Value4 IsNot DBNull.Value, Convert.ToDecimal(Value4), 0)
            TQty.Text = TWarehouses02(33) & " : " & Total_N
        Else
            TQty.Text = TWarehouses02(33) & " : 0"
            S_Total.Text = TWarehouses02(34) & " : "
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets pink as the normal row color and white as the alternating one.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Pink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Esc (27) closes the form and F5 (116) reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = 116 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Loading order matters: Is_SP is False while lists are filled so their change events skip
    ''' queries, then it is set True.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tSSP = SSP(1).Replace("[SP]", "StockAB.SP")
        ' Clears SSelect on all Stock_A rows, so no row starts marked.
        UpDateData("Stock_A", "[SSelect] = ''", "")
        TSHaving = ""
        Is_SP = False
        ' Fills FDate and TDate from Stock_F via Get_Dates.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Read_Text(SColor, "Stock_G", "Color")
        Read_SType(SType)
        ' Fills SMoney and LSolM side by side so their indexes stay aligned.
        Read_Money(SMoney, LSolM)
        Read_Stock(SStock)
        Read_ProductStatus(SSend, True)
        SMoney.Text = Users_Money
        Read_PartName(NoTK, "Stock_F", "TPayE")
        Auto_Size()

        Read_SGroup(SGroup)
        Read_TSale(SalePrice, False)
        Read_Text(Mensure, "Stock_G", "Mensure")
        SStock.Text = Users_Stock
        ' From here on, control changes refresh the grid; setting SalePrice.SelectedIndex next can
        ' raise SMoney_SelectedIndexChanged, which runs Read_Table and Flex_Ref.
        Is_SP = True

        ' The starting price index depends on the list size: over 12 items adds 12 to
        ' Users_CItPrice, exactly 8 adds 1, otherwise index 0.
        If SalePrice.Items.Count > 12 Then
            SalePrice.SelectedIndex = Users_CItPrice + 12
        ElseIf SalePrice.Items.Count = 8 Then
            SalePrice.SelectedIndex = Users_CItPrice + 1
        Else
            SalePrice.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Clears the DataSet's tables.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for layout 120; on PassGo it rewrites field names in the returned
    ''' filter texts to the expressions the SELECT uses, then saves them and refreshes.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 120
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            ' Row-level names in SFilter become qualified columns or the stored status expression.
            SFilter = Replace(SFilter, "[SG_NumCode]", SG_NumCode)
            SFilter = Replace(SFilter, "[Code]", "Stock" & S & ".Code")
            SFilter = Replace(SFilter, "[Stock]", "Stock" & S & ".Stock")
            SFilter = Replace(SFilter, "[Type1]", "Stock" & S & ".Type1")
            SFilter = Replace(SFilter, "[Type2]", "Stock" & S & ".Type2")
            SFilter = Replace(SFilter, "[Type3]", "Stock" & S & ".Type3")
            ' Quantities in SHaving become the same rounded sums the SELECT uses.
            SHaving = Replace(SHaving, "[Qty1]", "Round(Sum([" & SQty1 & "]), 3)")
            SHaving = Replace(SHaving, "[Qty2]", "Round(Sum([" & SQty2 & "]), 3)")
            SHaving = Replace(SHaving, "[Qty3]", "Round(Sum([" & SQty3 & "]), 3)")

            ' Prices in SFilter get the rate rule chosen by Users_Check(33), matching Read_Table.
            If Users_Check(33) = True Then
                SFilter = Replace(SFilter, "[Price1]", "Round([" & SPrice1 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")")
                SFilter = Replace(SFilter, "[Price2]", "Round([" & SPrice2 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")")
                SFilter = Replace(SFilter, "[Price3]", "Round([" & SPrice3 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")")
            Else
                SFilter = Replace(SFilter, "[Price1]", "Round([" & SPrice1 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")")
                SFilter = Replace(SFilter, "[Price2]", "Round([" & SPrice2 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")")
                SFilter = Replace(SFilter, "[Price3]", "Round([" & SPrice3 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")")
            End If
            ' [Total] uses STotal from the last Read_Table pass.
            SHaving = Replace(SHaving, "[Total]", "Round(" & STotal & ", " & Users_Digits & ")")

            TSFilter = SFilter
            TSHaving = SHaving
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Passes the total text, sale price name and dates through shared fields, then prints DS with
    ''' a report number picked by grouping level.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        tNoInv = S_Total.Text
        tTPay = SalePrice.Text
        F_Date = FDate.Value
        T_Date = TDate.Value

        If Option5.Checked = True Then
            ClassReportE.Print_Crystal(DS, 234, True)
        ElseIf Option6.Checked = True Then
            ClassReportE.Print_Crystal(DS, 235, True)
        ElseIf Option7.Checked = True Then
            ClassReportE.Print_Crystal(DS, 236, True)
        ElseIf Option8.Checked = True Then
            ClassReportE.Print_Crystal(DS, 237, True)
        End If
    End Sub
    ''' <summary>
    ''' Also runs on grid double-click; opens the item editor for the current row's key in column 0.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim NewF As New FrmBNE1
        DG.Focus()

        tGroup = SGroup.Text
        ' The editor gets P04's enabled state through New_Edit(3), and Is_Save(3) is reset so a
        ' save can be detected.
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) opens the editor modeless; Show returns at once, so the Is_Save check
        ' below refreshes only after the modal path.
        If Users_Check(10) = True Then
            NewF.Show(Me)
        Else
            NewF.ShowDialog(Me)
        End If

        If Is_Save(3) = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Sets the shared header and footer text, then prints the grid as shown.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TWarehouses02(0) & " *"
        Footer = TQty.Text & "    " & S_Total.Text

        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range with Get_Dates, then reloads.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the layout dialog, the lists are rebuilt, then Read_Table, then Flex_Ref, in that
    ''' order because each step reads the one before.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 120
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Read_Table()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands the grid to the export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Passes the first data column of the first row, or Users_Stock when empty, in Tag and shares
    ''' the grid through TempDG.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        Dim FC As New FrmBNE4
        FC.AccessibleName = ""
        If DG.RowCount > 0 Then
            FC.Tag = DG(1, 0).Value
        Else
            FC.Tag = Users_Stock
        End If

        TempDG = DG
        FC.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens FrmBAE44 with tCode from the current row's column 3, after clearing tColor and tGroup,
    ''' modal or modeless by Users_Check(10).
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim NewF As New FrmBAE44
            DG.Focus()

            tColor = ""
            tGroup = ""
            tCode = DG(3, DG.CurrentRow.Index).Value

            If Users_Check(10) = True Then
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shares the grid through TempDG and reloads if the dialog reports Ok.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        Dim NewF As New FrmBNE2
        TempDG = DG
        NewF.ShowDialog(Me)
        If NewF.Ok = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Text and date boxes search only on Enter (13), not on each keystroke.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown,
        SName.KeyDown, Quality.KeyDown, SType.KeyDown, SGroup.KeyDown, SColor.KeyDown,
        Mensure.KeyDown, NoTK.KeyDown, FDate.KeyDown, TDate.KeyDown, SStock.KeyDown
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' On Enter, looks for Stock_C rows whose Color equals the entered text, with NumCode 0 and
    ''' empty Mensure, and builds SBar from their codes.
    ''' </summary>
    Private Sub Serial_KeyDown(sender As Object, e As KeyEventArgs) Handles Serial.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 Then
            Read_To_DataSet("SELECT Stock_C.Code AS SCode FROM Stock_C INNER JOIN Stock_A ON Stock_C.Code = Stock_A.Code Where Stock_C.Color = '" &
                     Sql_Text(Serial.Text) & "' And Stock_C.NumCode = 0 And Stock_C.Mensure = ''", "Stock", DS)
            SBar = ""
            ' Codes are joined with Or inside one bracket, e.g. codes A1 and B2 give " And
            ' (Stock3.Code = 'A1' Or Stock3.Code = 'B2')" when S is "3".
            For i = 0 To DS.Tables("Stock").Rows.Count - 1
                If SBar = "" Then
                    SBar = " And ("
                Else
                    SBar = SBar & " Or "
                End If
                SBar = SBar & "Stock" & S & ".Code = '" & Sql_Text(DS.Tables("Stock").Rows(i).Item("SCode").ToString) & "'"
            Next
            If SBar <> "" Then
                SBar = SBar & ")"
            Else
                ' With no matching code the text is searched anywhere in Serial1, Serial2 and
                ' NoTKE.
                SBar = " And ([Serial1] Like '%" & Sql_Text(Serial.Text) & "%' Or [Serial2] Like '%" & Sql_Text(Serial.Text) & "%' Or [NoTKE] Like '%" & Sql_Text(Serial.Text) & "%')"
            End If

            ' The scratch table is emptied before the reload.
            DS.Tables("Stock").Clear()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Any filter check box change reloads, once Is_SP is True.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check6.CheckedChanged,
         Check5.CheckedChanged, Check4.CheckedChanged, Check3.CheckedChanged, Check2.CheckedChanged,
        Check1.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Only the newly checked option acts, because unchecking the old one also raises this event;
    ''' Read_Table runs first since options change the columns and table.
    ''' </summary>
    Private Sub Option_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged,
        Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged, Option6.CheckedChanged,
        Option7.CheckedChanged, Option8.CheckedChanged, Option9.CheckedChanged, Option10.CheckedChanged
        If Is_SP = True And sender.checked = True Then
            Read_Table()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' SMoney and SalePrice both change price expressions, so the columns are rebuilt; LSolM is
    ''' first aligned to SMoney to supply the rate.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged,
        SalePrice.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        If Is_SP = True Then
            Read_Table()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Combo filters reload without changing columns.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged,
        Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, NoTK.SelectedIndexChanged, SType.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the editor for the current row, as P04 does.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            ' Stops the grid's own Enter handling from moving to the next row.
            e.SuppressKeyPress = True
            Dim FC As New FrmBNE1
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FC.Show(Me)
            Else
                FC.ShowDialog(Me)
            End If

            If Is_Save(3) = True Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Toggles an "X" mark on the current row in Stock_A and in the grid cell second from the end,
    ''' keyed by the UUID in column 0, without a reload.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        If DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "" Then
            UpDateData("Stock_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Text(Convert.ToString(DG(0, DG.CurrentRow.Index).Value)) & "'")
            DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("Stock_A", "[SSelect] = ''", " Where UUID = '" & Sql_Text(Convert.ToString(DG(0, DG.CurrentRow.Index).Value)) & "'")
            DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
