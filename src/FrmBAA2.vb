''' <summary>
''' A stock-inventory browser form: it builds one grouped SQL query over StockAB joined with one of
''' four Stock tables, binds the result to DG and shows a row count and a money total. Get_Fields
''' loads the column layout into five parallel lists. Read_Table turns that layout into the select
''' list (STable) and picks the table suffix and quantity columns. Flex_Ref adds the WHERE text from
''' Reading_Record, the GROUP BY/ORDER BY for the chosen grouping option and any HAVING text, then
''' runs the query. Is_SP stays False while Me_Load fills the combos, so change events run no query
''' until loading ends. Buttons open edit, report, print, export and filter dialogs, and the filter
''' and layout dialogs rebuild the query.
''' </summary>
Public Class FrmBAA2
    ''' <summary>
    ''' DS holds the "Inventory" table that DG is bound to and, briefly, the "Stock" lookup table
    ''' used by Serial_KeyDown.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' LSolM is never shown; it is filled by Read_Money together with SMoney and kept on the same
    ''' index, and Val of its selected item is the factor used in every price and total conversion.
    ''' </summary>
    Dim LSolM As New ListBox

    ''' <summary>
    ''' Built once in Me_Load from SSP(1) with [SP] pointed at StockAB.SP, then appended to every
    ''' WHERE clause.
    ''' </summary>
    Private tSSP As String
    ''' <summary>
    ''' Extra HAVING text from the filter dialog, with Qty and Total names already replaced by
    ''' aggregate expressions; it is kept across refreshes until the filter dialog sets it again.
    ''' </summary>
    Private TSHaving As String
    ''' <summary>
    ''' Gate for every event-driven refresh: False while Me_Load fills the controls, True after, and
    ''' Flex_Ref returns at once while it is False.
    ''' </summary>
    Private Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' W1 to W5 hold the widths Get_Fields found for Stock, G_Mensure, G_Color, SG_NumCode and
    ''' Date2 after permission hiding, so Read_Table can hide those columns for coarse groupings and
    ''' restore them later.
    ''' </summary>
    Dim W1 As Integer
    Dim W2 As Integer
    Dim W3 As Integer
    Dim W4 As Integer
    Dim W5 As Integer
    ''' <summary>
    ''' Row-level filter text from the filter dialog, placed right after the WHERE clause; Auto_Size
    ''' resets it to empty.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is filled by Reading_Record (passed ByRef) on each refresh; STable is the select list
    ''' Read_Table builds.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' S is set by Read_Table to "0", "1", "2" or "3" and appended to "Stock" to name the joined
    ''' table; U is "" or "U" and only feeds that choice.
    ''' </summary>
    Dim S As String
    Dim U As String
    ''' <summary>
    ''' GroupBy, OrderBy and Having are rebuilt by Flex_Ref and Reading_Record on every refresh.
    ''' </summary>
    Dim GroupBy As String
    Dim OrderBy As String
    Dim Having As String
    ''' <summary>
    ''' Serial search condition from Serial_KeyDown; it stays in every WHERE clause until Enter is
    ''' pressed in Serial again.
    ''' </summary>
    Dim SBar As String

    ''' <summary>
    ''' Doubles each single quote so typed text can sit inside a quoted SQL literal, e.g. it's
    ''' becomes it''s.
    ''' </summary>
    Private Function Sql_Str(ByVal T As String) As String
        Return Replace(T, "'", "''")
    End Function

    ''' <summary>
    ''' Sets captions and tooltips from the TWarehouses02 and LCommand text arrays by index, so
    ''' Read_TWarehouses(2) has to run first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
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
    ''' Builds the WHERE clause into S1 and, as a side effect, the class field Having; Flex_Ref
    ''' empties Having before each call so conditions do not pile up across refreshes.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' DatabaseType 1 takes #date# literals and bare True/False, the other type takes quoted
        ' strings, so each date and boolean condition below comes in two forms.
        If DatabaseType = 1 Then
            S1 = " And [Date] >= #" & Format$(FDate.Value, R_Date) & "# And [Date] <= #" & Format$(TDate.Value, R_Date) & "#"

        Else
            S1 = " And [Date] >= '" & Format$(FDate.Value, R_Date) & "' And [Date] <= '" & Format$(TDate.Value, R_Date) & "'"

        End If

        ' Each text box becomes a Like '%text%' test, so an empty box matches any non-null value;
        ' the serial condition, tSSP and the date range built above are appended at the end.
        S1 = " Where Stock" & S & ".Code Like '%" & Sql_Str(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Str(SName.Text) & _
                                                       "%' Or [NameE] Like '%" & Sql_Str(SName.Text) & "%') And [Quality] Like '%" & _
                                                        Sql_Str(Quality.Text) & "%' And [G_Color] Like '%" & Sql_Str(SColor.Text) & _
                                                        "%' And [G_Mensure]  Like '%" & Sql_Str(Mensure.Text) & "%' And (Stock" & S & ".Type1 Like '%" & Sql_Str(SType.Text) & _
                                                        "%' Or Stock" & S & ".Type2 Like '%" & Sql_Str(SType.Text) & "%' Or Stock" & S & ".Type3 Like '%" & Sql_Str(SType.Text) & _
                                                        "%') And [NoPec] = '0'" & SBar & tSSP & S1

        ' Users_Check(20) limits the rows to those with an empty B_Mensure.
        If Users_Check(20) = True Then S1 = S1 & " And B_Mensure = ''"

        If NoTK.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Str(NoTK.Text) & "'"
        ' Index 0 of SSend means no status filter; any later index maps to G_NumCode one lower,
        ' e.g. index 3 keeps rows with G_NumCode 2.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [G_NumCode] = " & SSend.SelectedIndex - 1
        If SGroup.Text <> "" Then S1 = S1 & " And G_SGroup = '" & Sql_Str(SGroup.Text) & "'"
        If SStock.Text <> "" Then S1 = S1 & " And Stock" & S & ".Stock = '" & Sql_Str(SStock.Text) & "'"
        If Check4.Checked = True Then S1 = S1 & " And [SSelect] = 'X'"

        ' Check2 and Check6 test the same DefType column for True and False, so with both ticked
        ' no row can match.
        If Check2.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [DefType] = 'True'"
        If Check2.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [DefType] = True"

        If Check3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Gather] = True"

        If Check6.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [DefType] = 'False'"
        If Check6.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [DefType] = False"


        ' Keeps groups where any of the three summed quantity columns chosen by Read_Table is
        ' non-zero after rounding to three places.
        If Check1.Checked = True Then
            Having = " Having (Round(Sum([" & SQty1 & "]), 3) <> 0 Or Round(Sum([" & SQty2 & "]), 3) <> 0 Or Round(Sum([" & SQty3 & "]), 3) <> 0)"
        End If
        ' Check5 keeps groups whose summed current quantity is below NumLow; the S-prefixed column
        ' is used when Users_Check(11) is True, and the test is joined with And when Check1
        ' already opened a HAVING clause.
        If Check5.Checked = True And Having = "" And Users_Check(11) = True Then
            Having = " Having Sum([SNowQty1]) < [NumLow]"
        ElseIf Check5.Checked = True And Having = "" And Users_Check(11) = False Then
            Having = " Having Sum([NowQty1]) < [NumLow]"
        ElseIf Check5.Checked = True And Having <> "" And Users_Check(11) = True Then
            Having = Having & " And Sum([SNowQty1]) < [NumLow]"
        ElseIf Check5.Checked = True And Having <> "" And Users_Check(11) = False Then
            Having = Having & " And Sum([NowQty1]) < [NumLow]"
        End If
        ' TSHaving is appended as is after an existing clause; when it opens the clause, Mid from
        ' 6 drops its first five characters, e.g. " And [x] > 1" becomes "[x] > 1".
        If Having = "" And TSHaving <> "" Then
            Having = " Having " & Mid(TSHaving, 6)
        ElseIf Having <> "" And TSHaving <> "" Then
            Having = Having & TSHaving
        End If

        ' Only the non-1 database type passes the finished WHERE text through Replace_Sql.
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If

        If Is_SP = False Then
            S1 = S1 & " And StockAB.Number = 0"
        End If
    End Sub

    ''' <summary>
    ''' Turns the column layout into the SELECT list and chooses the joined table and quantity
    ''' columns, and it hides or restores columns for the current grouping option; it needs
    ''' Get_Fields to have filled the lists and W1 to W5 first.
    ''' </summary>
    Private Sub Read_Table()
        ' Option9 and Users_Check(11) together pick one of four tables: True with Option9 gives
        ' Stock0, False with Option9 Stock1, True without Option9 Stock2, False without Option9
        ' Stock3.
        If Option9.Checked = True Then
            U = ""
        Else
            U = "U"
        End If

        If Users_Check(11) = True And U = "" Then
            S = "0"
        ElseIf Users_Check(11) = False And U = "" Then
            S = "1"
        ElseIf Users_Check(11) = True And U = "U" Then
            S = "2"
        ElseIf Users_Check(11) = False And U = "U" Then
            S = "3"
        End If

        STable = ""

        ' Runs before the columns are built because the price and total expressions below read
        ' SPrice1 to SPrice3 for the selected sale price.
        Call Get_Prices(SalePrice.Text)

        ' Option1 to Option4 choose which family of quantity columns is summed, and
        ' Users_Check(11) switches to the S-prefixed version of each; the three names also feed
        ' the Check1 HAVING test and the filter dialog replacements.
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

        ' Starts at 1 because index 0 is the UUID column, which the query selects separately as
        ' SUUID; the trailing NumLow entry falls to the final Else and is selected as [NumLow].
        For I = 1 To (Field_List.Items.Count - 1)
            If STable <> "" Then STable = STable & ", "

            If Field_List.Items(I) = "Code" Then
                STable = STable & "Stock" & S & ".Code"

            ElseIf Field_List.Items(I) = "Type1" Then
                STable = STable & "Stock" & S & ".Type1"

            ElseIf Field_List.Items(I) = "Type2" Then
                STable = STable & "Stock" & S & ".Type2"

            ElseIf Field_List.Items(I) = "Type3" Then
                STable = STable & "Stock" & S & ".Type3"

            ElseIf Field_List.Items(I) = "Price1" Then
                ' Prices are converted with the LSolM factor: with Users_Check(33) it is price *
                ' SolM / factor, otherwise price * factor / SolM, e.g. price 100, SolM 1 and
                ' factor 4 give 400 in the second form; "R" in Caption1 and the sale price name in
                ' Caption2 feed the column caption.
                If Users_Check(33) = True Then
                    STable = STable & "Round([" & SPrice1 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ") AS Price1"
                Else
                    STable = STable & "Round([" & SPrice1 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ") AS Price1"
                End If

                Caption1_List.Items(I) = "R"
                Caption2_List.Items(I) = SalePrice.Text

            ElseIf Field_List.Items(I) = "Price2" Then
                If Users_Check(33) = True Then
                    STable = STable & "Round([" & SPrice2 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ") AS Price2"
                Else
                    STable = STable & "Round([" & SPrice2 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ") AS Price2"
                End If

                Caption1_List.Items(I) = "R"
                Caption2_List.Items(I) = SalePrice.Text

            ElseIf Field_List.Items(I) = "Price3" Then
                If Users_Check(33) = True Then
                    STable = STable & "Round([" & SPrice3 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ") AS Price3"
                Else
                    STable = STable & "Round([" & SPrice3 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ") AS Price3"
                End If

                Caption1_List.Items(I) = "R"
                Caption2_List.Items(I) = SalePrice.Text

            ElseIf Field_List.Items(I) = "Qty1" Then
                ' Quantities are summed over each group and rounded to three places.
                STable = STable & "Round(Sum([" & SQty1 & "]), 3) AS Qty1"

            ElseIf Field_List.Items(I) = "Qty2" Then
                STable = STable & "Round(Sum([" & SQty2 & "]), 3) AS Qty2"

            ElseIf Field_List.Items(I) = "Qty3" Then
                STable = STable & "Round(Sum([" & SQty3 & "]), 3) AS Qty3"

            ElseIf Field_List.Items(I) = "Stock" And Option5.Checked = True Then
                STable = STable & "Max(Stock" & S & ".Stock) AS SStock"

            ElseIf Field_List.Items(I) = "Stock" And Option5.Checked = False Then
                STable = STable & "Stock" & S & ".Stock AS SStock"

            ElseIf Field_List.Items(I) = "G_Mensure" And (Option5.Checked = True Or Option6.Checked = True) Then
                STable = STable & "Max(G_Mensure) AS SMensure"

            ElseIf Field_List.Items(I) = "G_Mensure" And (Option7.Checked = True Or Option8.Checked = True) Then
                STable = STable & "G_Mensure AS SMensure"

            ElseIf Field_List.Items(I) = "G_Color" And (Option5.Checked = True Or Option6.Checked = True) Then
                STable = STable & "Max(G_Color) AS SColor"

            ElseIf Field_List.Items(I) = "G_Color" And (Option7.Checked = True Or Option8.Checked = True) Then
                STable = STable & "G_Color AS SColor"

            ElseIf Field_List.Items(I) = "Date2" And Option8.Checked = True Then
                STable = STable & "Date2 AS SDate2"

            ElseIf Field_List.Items(I) = "Date2" And Option8.Checked = False Then
                STable = STable & "Max(Date2) AS SDate2"

            ElseIf Field_List.Items(I) = "Total" Then

                ' With Users_Check(11) the total adds all three quantity-times-price products;
                ' otherwise it uses only Qty1 times Price1. STotal is kept so the filter dialog
                ' can put the same expression into HAVING.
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

                Caption1_List.Items(I) = "R"
                STable = STable & "Round(" & STotal & ", " & Users_Digits & ") AS Total"

            ElseIf Field_List.Items(I) = "SG_NumCode" And Option5.Checked = True Then
                If DatabaseType = 1 Then
                    SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & _
                    "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & _
                    "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & _
                    "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & _
                    "', '" & ProductStatus1(4) & "'))))"
                Else
                    SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & _
                    "' WHEN 1 THEN '" & ProductStatus1(1) & _
                    "' WHEN 2 THEN '" & ProductStatus1(2) & _
                    "' WHEN 3 THEN '" & ProductStatus1(3) & _
                    "' ELSE '" & ProductStatus1(4) & "' END"
                End If

                STable = STable & "'A' AS SG_NumCode"

            ElseIf Field_List.Items(I) = "SG_NumCode" And Option5.Checked = False Then
                If DatabaseType = 1 Then
                    SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & _
                    "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & _
                    "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & _
                    "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & _
                    "', '" & ProductStatus1(4) & "'))))"
                Else
                    SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & _
                    "' WHEN 1 THEN '" & ProductStatus1(1) & _
                    "' WHEN 2 THEN '" & ProductStatus1(2) & _
                    "' WHEN 3 THEN '" & ProductStatus1(3) & _
                    "' ELSE '" & ProductStatus1(4) & "' END"
                End If

                STable = STable & SG_NumCode & " AS SG_NumCode"

            Else
                ' Other fields are selected by bracketed name; fields marked "Q" in Caption1 are
                ' rounded to three places.
                If Caption1_List.Items(I) = "Q" Then
                    STable = STable & "Round([" & Field_List.Items(I) & "], 3)"
                Else
                    STable = STable & "[" & Field_List.Items(I) & "]"
                End If

            End If

            ' Option5 hides every per-stock detail column; each finer option restores more of them
            ' from W1 to W5, ending with Option8, which shows all five. A column hidden for lack
            ' of permission stays hidden, because its W value was recorded as 0.
            If Option5.Checked = True Then
                If Field_List.Items(I) = "Stock" Or _
                        Field_List.Items(I) = "G_Mensure" Or _
                        Field_List.Items(I) = "G_Color" Or _
                        Field_List.Items(I) = "Date2" Or _
                        Field_List.Items(I) = "SG_NumCode" Then Width_List.Items(I) = 0

            ElseIf Option6.Checked = True Then
                If Field_List.Items(I) = "Stock" Then Width_List.Items(I) = W1
                If Field_List.Items(I) = "SG_NumCode" Then Width_List.Items(I) = W4
                If Field_List.Items(I) = "G_Mensure" Or _
                        Field_List.Items(I) = "G_Color" Or _
                        Field_List.Items(I) = "Date2" Then Width_List.Items(I) = 0

            ElseIf Option7.Checked = True Then
                If Field_List.Items(I) = "Stock" Then Width_List.Items(I) = W1
                If Field_List.Items(I) = "G_Mensure" Then Width_List.Items(I) = W2
                If Field_List.Items(I) = "G_Color" Then Width_List.Items(I) = W3
                If Field_List.Items(I) = "SG_NumCode" Then Width_List.Items(I) = W4
                If Field_List.Items(I) = "Date2" Then Width_List.Items(I) = 0

            ElseIf Option8.Checked = True Then
                If Field_List.Items(I) = "Stock" Then Width_List.Items(I) = W1
                If Field_List.Items(I) = "G_Mensure" Then Width_List.Items(I) = W2
                If Field_List.Items(I) = "G_Color" Then Width_List.Items(I) = W3
                If Field_List.Items(I) = "SG_NumCode" Then Width_List.Items(I) = W4
                If Field_List.Items(I) = "Date2" Then Width_List.Items(I) = W5

            End If
        Next I
    End Sub

    ''' <summary>
    ''' Reloads the column layout: UUID first, then the entries Read_Records adds for layout 20,
    ''' then NumLow last, all with hidden width 0 for the two added ends; Serial_List starts with
    ''' "0" for UUID and gets NumLow's index.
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

        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 20)

        Serial_List.Items.Add(Field_List.Items.Count)
        Field_List.Items.Add("NumLow")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Hides columns the user may not see: quantities without Users_CheckL(16), prices and
        ' total unless Users_CheckL(17) or (18), and the second and third type, quantity and price
        ' without Users_Check(9).
        For I = 0 To (Field_List.Items.Count - 1)
            If Users_CheckL(16) = False Then
                If Field_List.Items(I) = "Qty1" Or _
                    Field_List.Items(I) = "Qty2" Or _
                    Field_List.Items(I) = "Qty3" Then Width_List.Items(I) = 0

            End If

            If Users_CheckL(17) = False And _
                Users_CheckL(18) = False Then
                If Field_List.Items(I) = "Price1" Or _
                    Field_List.Items(I) = "Price2" Or _
                    Field_List.Items(I) = "Price3" Or _
                    Field_List.Items(I) = "Total" Then Width_List.Items(I) = 0
            End If

            If Users_Check(9) = False Then

                If Field_List.Items(I) = "Type2" Or _
                    Field_List.Items(I) = "Qty2" Or _
                    Field_List.Items(I) = "Price2" Or _
                    Field_List.Items(I) = "Type3" Or _
                    Field_List.Items(I) = "Qty3" Or _
                    Field_List.Items(I) = "Price3" Then Width_List.Items(I) = 0
            End If

            ' Widths are recorded after the hiding above, so Read_Table can never bring back a
            ' column hidden here.
            If Field_List.Items(I) = "Stock" Then W1 = Width_List.Items(I)

            If Field_List.Items(I) = "G_Mensure" Then W2 = Width_List.Items(I)

            If Field_List.Items(I) = "G_Color" Then W3 = Width_List.Items(I)

            If Field_List.Items(I) = "SG_NumCode" Then W4 = Width_List.Items(I)

            If Field_List.Items(I) = "Date2" Then W5 = Width_List.Items(I)

        Next I

    End Sub

    ''' <summary>
    ''' Load-time setup whose order matters: the text arrays come before the labels that read them,
    ''' and the layout lists are filled before the first Read_Table.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Read_TWarehouses(2)
        Call C_Labels()
        Call Get_Fields()

        ' The form fills the main form's area, just inside its edges.
        Me.Top = 5
        Me.Left = 5
        Me.Width = FrmMain.ToolStrip1.Width - 10
        Me.Height = FrmMain.Height - 20

        TSFilter = ""
    End Sub

    ''' <summary>
    ''' Lays out the filter controls in four bands on a 961-pixel design width, giving each band a
    ''' quarter, half or three quarters of the extra width; at 1361 pixels the extra 400 puts NoTK
    ''' at 343, Check5 at 623 and Check4 at 865.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        NoTK.Left = 243 + ((GroupBox2.Width - 961) / 4)
        Label9.Left = 357 + ((GroupBox2.Width - 961) / 4)

        Mensure.Left = 243 + ((GroupBox2.Width - 961) / 4)
        Label10.Left = 357 + ((GroupBox2.Width - 961) / 4)
        SColor.Left = 243 + ((GroupBox2.Width - 961) / 4)
        Label11.Left = 357 + ((GroupBox2.Width - 961) / 4)

        Check5.Left = 423 + ((GroupBox2.Width - 961) / 2)
        Check6.Left = 423 + ((GroupBox2.Width - 961) / 2)
        Check2.Left = 423 + ((GroupBox2.Width - 961) / 2)
        Option10.Left = 423 + ((GroupBox2.Width - 961) / 2)

        Check4.Left = 565 + ((GroupBox2.Width - 961) / 4 * 3)
        Check3.Left = 565 + ((GroupBox2.Width - 961) / 4 * 3)
        Check1.Left = 565 + ((GroupBox2.Width - 961) / 4 * 3)
        Option9.Left = 565 + ((GroupBox2.Width - 961) / 4 * 3)

        ' Each of the two summary fields takes a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
        S_Total.Width = SubTotal.Width / 3

    End Sub

    ''' <summary>
    ''' Enables row actions only when DG has rows and the user has the matching Users_CheckL
    ''' permission; P08 is set from Users_CheckL(0) after the branch, so it ignores the row count.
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

        ' Clipboard copy of the grid follows the print button's state.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole query and rebinds DG; the caller must have run Read_Table, because
    ''' STable, S and the quantity and price column names all come from it.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Return

        ' The old binding is dropped before DS is refilled so DG is not bound to a table while it
        ' changes.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        Having = ""

        DG.ClearSelection()
        DG.DataSource = Nothing
        GroupBy = ""

        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' The three converted price expressions are grouped too, since the select list shows them
        ' ungrouped; they are built first and then placed after the column list chosen below.
        If Users_Check(33) = True Then
            GroupBy = GroupBy & ", Round([" & SPrice1 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & _
                        "), Round([" & SPrice2 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & _
                        "), Round([" & SPrice3 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")"
        Else
            GroupBy = GroupBy & ", Round([" & SPrice1 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & _
                        "), Round([" & SPrice2 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & _
                        "), Round([" & SPrice3 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")"
        End If


        ' Option5 groups per item only, Option6 adds stock and status, Option7 adds G_Mensure and
        ' G_Color, and Option8 adds Date2; the ORDER BY follows the same columns.
        If Option5.Checked = True Then
            GroupBy = " Group By StockAB.UUID, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality], [Source], [Place], [Maker], " & _
                "[Origin], Stock" & S & ".Type1, Stock" & S & ".Type2, Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code"
        ElseIf Option6.Checked = True Then
            GroupBy = " Group By StockAB.UUID, Stock" & S & ".Stock, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality], [Source], [Place], [Maker], " & _
                "[Origin], (" & SG_NumCode & "), Stock" & S & ".Type1, Stock" & S & ".Type2, Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code, Stock" & S & ".Stock, (" & SG_NumCode & ")"
        ElseIf Option7.Checked = True Then
            GroupBy = " Group By StockAB.UUID, Stock" & S & ".Stock, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality], [G_Mensure], [Source], [Place], [Maker], [G_Color], " & _
                "[Origin], (" & SG_NumCode & "), Stock" & S & ".Type1, Stock" & S & ".Type2, Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code, Stock" & S & ".Stock, [G_Mensure], [G_Color], (" & SG_NumCode & ")"
        ElseIf Option8.Checked = True Then
            GroupBy = " Group By StockAB.UUID, Stock" & S & ".Stock, G_SGroup, Stock" & S & ".Code, [NameA], [NameE], [Quality], [G_Mensure], [Source], [Place], [Maker], [G_Color], " & _
                "[Origin], (" & SG_NumCode & "), [Date2], Stock" & S & ".Type1, Stock" & S & ".Type2, Stock" & S & ".Type3, [NoTK], [SSelect], [NumLow]" & GroupBy
            OrderBy = " Order By G_SGroup, Stock" & S & ".Code, Stock" & S & ".Stock, [G_Mensure], [G_Color], (" & SG_NumCode & "), [Date2]"
        End If

        ' Final query order: join, WHERE from Reading_Record, the filter dialog's TSFilter, GROUP
        ' BY, HAVING, ORDER BY; the first column is always SUUID, which other handlers read as
        ' column 0.
        Call Read_To_DataSet("Select StockAB.UUID AS SUUID, " & STable & " FROM StockAB INNER JOIN Stock" & S & " On StockAB.UUID = Stock" & S & ".UUID" & SWhere & TSFilter & GroupBy & Having & OrderBy, "Inventory", DS)

        DG.DataSource = DS.Tables("Inventory")

        Call S_Enabled()

        GSearch(4) = ""
        ' GSearch(4) is cleared before Flex_Size_Caption applies the captions and widths from the
        ' parallel lists to DG.
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' The money total is computed on the loaded rows; a DBNull sum counts as 0 and is
            ' rounded to Users_Digits and formatted with Users_Format.
            Dim PSum As Object = DS.Tables("Inventory").Compute("Sum(Total)", "")
            Dim OobS3_Total As Decimal = If(PSum Is System.DBNull.Value, 0, Convert.ToDecimal(PSum))
            S_Total.Text = TWarehouses02(34) & " : " & Math.Round(OobS3_Total, Users_Digits).ToString(Users_Format) & " " & SMoney.Text

            ' The count of SUUID values equals the number of grouped rows shown.
            Dim PSum2 As Object = DS.Tables("Inventory").Compute("Count(SUUID)", "")
            Dim OobS3_Count As Decimal = If(PSum2 Is System.DBNull.Value, 0, Convert.ToDecimal(PSum2))

            TQty.Text = TWarehouses02(33) & " : " & OobS3_Count
        Else
            TQty.Text = TWarehouses02(33) & " : 0"
            S_Total.Text = TWarehouses02(34) & " : "
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Pink rows with white alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Pink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reruns the query.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Close() : Exit Sub
        If e.KeyCode = Keys.F5 Then Call Flex_Ref() : Exit Sub
    End Sub

    ''' <summary>
    ''' Is_SP stays False while the combos are filled so their change events run no query.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tSSP = SSP(1).Replace("[SP]", "StockAB.SP")
        ' Clears every SSelect mark in Stock_A, so marks made in DG_Click last only for one use of
        ' the form.
        Call UpDateData("Stock_A", "[SSelect] = ''", "")
        TSHaving = ""
        Is_SP = False

        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        Call Read_Text(SColor, "Stock_G", "Color")
        Call Read_SType(SType)
        Call Read_Money(SMoney, LSolM)
        Call Read_Stock(SStock)
        Call Read_ProductStatus(SSend, True)
        SMoney.Text = Users_Money
        Call Read_PartName(NoTK, "Stock_F", "TPayE")

        ' Auto_Size loads the captions and column layout; it has to come before Is_SP turns True,
        ' because the first refresh needs Field_List.
        Call Auto_Size()

        Call Read_SGroup(SGroup)
        Call Read_TSale(SalePrice, False)
        Call Read_Text(Mensure, "Stock_G", "Mensure")

        SStock.Text = Users_Stock
        Is_SP = True

        ' Setting the sale price index after Is_SP is True lets SalePrice.SelectedIndexChanged run
        ' Read_Table and Flex_Ref when the index changes; with more than 12 entries Users_CItPrice
        ' is offset by 12, e.g. 1 selects index 13, with exactly 8 it is offset by 1, else index
        ' 0.
        If SalePrice.Items.Count > 12 Then
            SalePrice.SelectedIndex = Users_CItPrice + 12
        ElseIf SalePrice.Items.Count = 8 Then
            SalePrice.SelectedIndex = Users_CItPrice + 1
        Else
            SalePrice.SelectedIndex = 0
        End If

    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Close goes through the Escape path of Me_KeyDown.
    ''' </summary>
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Call Me_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Escape))
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for layout 20; on PassGo the bracketed field names it returns are
    ''' rewritten into the real expressions, because grid aliases such as Qty1, Price1 and Total
    ''' cannot be used in WHERE or HAVING.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 20
        FrmFilterA.ShowDialog(Me)

        If PassGo = True Then
            SFilter = Replace(SFilter, "[SG_NumCode]", SG_NumCode, 1, -1, CompareMethod.Binary)
            SFilter = Replace(SFilter, "[Code]", "Stock" & S & ".Code", 1, -1, CompareMethod.Binary)
            SFilter = Replace(SFilter, "[Stock]", "Stock" & S & ".Stock", 1, -1, CompareMethod.Binary)
            SFilter = Replace(SFilter, "[Type1]", "Stock" & S & ".Type1", 1, -1, CompareMethod.Binary)
            SFilter = Replace(SFilter, "[Type2]", "Stock" & S & ".Type2", 1, -1, CompareMethod.Binary)
            SFilter = Replace(SFilter, "[Type3]", "Stock" & S & ".Type3", 1, -1, CompareMethod.Binary)

            ' Quantity conditions go into HAVING as the same rounded sums the select list uses.
            SHaving = Replace(SHaving, "[Qty1]", "Round(Sum([" & SQty1 & "]), 3)", 1, -1, CompareMethod.Binary)
            SHaving = Replace(SHaving, "[Qty2]", "Round(Sum([" & SQty2 & "]), 3)", 1, -1, CompareMethod.Binary)
            SHaving = Replace(SHaving, "[Qty3]", "Round(Sum([" & SQty3 & "]), 3)", 1, -1, CompareMethod.Binary)

            ' Price conditions use the same currency conversion as the Price columns in
            ' Read_Table.
            If Users_Check(33) = True Then
                SFilter = Replace(SFilter, "[Price1]", "Round([" & SPrice1 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")", 1, -1, CompareMethod.Binary)
                SFilter = Replace(SFilter, "[Price2]", "Round([" & SPrice2 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")", 1, -1, CompareMethod.Binary)
                SFilter = Replace(SFilter, "[Price3]", "Round([" & SPrice3 & "] * [SolM] / " & Val(LSolM.SelectedItem) & ", " & Users_Digits & ")", 1, -1, CompareMethod.Binary)
            Else
                SFilter = Replace(SFilter, "[Price1]", "Round([" & SPrice1 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")", 1, -1, CompareMethod.Binary)
                SFilter = Replace(SFilter, "[Price2]", "Round([" & SPrice2 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")", 1, -1, CompareMethod.Binary)
                SFilter = Replace(SFilter, "[Price3]", "Round([" & SPrice3 & "] * " & Val(LSolM.SelectedItem) & " / [SolM], " & Users_Digits & ")", 1, -1, CompareMethod.Binary)
            End If

            ' Total uses the STotal expression left by the last Read_Table.
            SHaving = Replace(SHaving, "[Total]", "Round(" & STotal & ", " & Users_Digits & ")", 1, -1, CompareMethod.Binary)

            ' Both are kept in fields so later refreshes keep applying the filter.
            TSFilter = SFilter
            TSHaving = SHaving

            Call Flex_Ref()

        End If
    End Sub

    ''' <summary>
    ''' The summary text, sale price and date range reach the report through shared variables;
    ''' report 34 to 37 matches the grouping option.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        tNoInv = S_Total.Text
        tTPay = SalePrice.Text

        F_Date = FDate.Value
        T_Date = TDate.Value

        If Option5.Checked = True Then
            Call ClassReportA.Print_Crystal(DS, 34, True)
        ElseIf Option6.Checked = True Then
            Call ClassReportA.Print_Crystal(DS, 35, True)
        ElseIf Option7.Checked = True Then
            Call ClassReportA.Print_Crystal(DS, 36, True)
        ElseIf Option8.Checked = True Then
            Call ClassReportA.Print_Crystal(DS, 37, True)
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBNA1 for the current row's SUUID, from the button or a double click; it reruns the
    ''' query only when the form sets Is_Save(3).
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim InForm As New FrmBNA1

        DG.Focus()
        tGroup = SGroup.Text

        ' The editor gets edit rights from the button's permission state.
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then
            InForm.Show(Me)
        Else
            InForm.ShowDialog(Me)
        End If

        If Is_Save(3) = True Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The grid is printed with the form title as header and the count and total as footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* " & TWarehouses02(0) & " *"
        Footer = TQty.Text & "    " & S_Total.Text

        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the dates to the values from Get_Dates and reruns the query.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the layout dialog succeeds, the steps run in dependency order: Get_Fields reloads the
    ''' lists and widths, Read_Table builds STable from them, Flex_Ref runs the query.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 20
        FrmFixedA.ShowDialog(Me)

        If PassGo = True Then
            Call Get_Fields()
            Call Read_Table()
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands DG to the export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click

        ExpExcelA.DG = DG

        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' FrmBNA4 receives column 1 of the first row, the first field after SUUID, or Users_Stock when
    ''' the grid is empty, and gets DG through TempDG.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        On Error Resume Next

        Dim InForm As New FrmBNA4
        InForm.AccessibleName = ""

        If DG.RowCount > 0 Then
            InForm.Tag = DG.Item(1, 0).Value
        Else
            InForm.Tag = Users_Stock
        End If

        TempDG = DG
        InForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens FrmBAA44 with column 3 of the current row as tCode, with the color and group filters
    ''' cleared.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim InForm As New FrmBAA44

        DG.Focus()
        tColor = ""
        tGroup = ""
        tCode = DG.Item(3, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then
            InForm.Show(Me)
        Else
            InForm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Shares DG through TempDG and reruns the query only if the dialog reports Ok.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click

        Dim InForm As New FrmBNA2
        TempDG = DG

        InForm.ShowDialog(Me)

        If InForm.Ok = True Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter in any filter box or date picker reruns the query.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SType.KeyDown, SGroup.KeyDown, SColor.KeyDown, Mensure.KeyDown, NoTK.KeyDown, SStock.KeyDown, SName.KeyDown, SCode.KeyDown, Quality.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter looks for Stock_C codes whose Color equals the serial text with NumCode 0 and an empty
    ''' Mensure, then builds SBar for the next refresh.
    ''' </summary>
    Private Sub Serial_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Serial.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then

            Call Read_To_DataSet("SELECT Stock_C.Code AS SCode FROM Stock_C INNER JOIN Stock_A ON Stock_C.Code = Stock_A.Code " & _
                            "Where Stock_C.Color = '" & Sql_Str(Serial.Text) & "' And Stock_C.NumCode = 0 And Stock_C.Mensure = ''", "Stock", DS)
            SBar = ""

            ' Matching codes are joined as an Or list, e.g. A1 and B2 give " And (StockN.Code =
            ' 'A1' Or StockN.Code = 'B2')" with N the current suffix S.
            For I = 0 To (DS.Tables("Stock").Rows.Count - 1)
                If SBar = "" Then
                    SBar = " And ("
                Else
                    SBar = SBar & " Or "
                End If

                SBar = SBar & "Stock" & S & ".Code = '" & Sql_Str(DS.Tables("Stock").Rows(I)("SCode").ToString) & "'"
            Next I

            If SBar <> "" Then
                SBar = SBar & ")"
            Else
                ' With no match, the text is searched with Like in Serial1, Serial2 and NoTKE
                ' instead.
                SBar = " And ([Serial1] Like '%" & Sql_Str(Serial.Text) & "%' Or [Serial2] Like '%" & Sql_Str(Serial.Text) & "%' Or [NoTKE] Like '%" & Sql_Str(Serial.Text) & "%')"
            End If

            ' The lookup table is emptied so it does not stay in DS next to the Inventory table.
            DS.Tables("Stock").Clear()
            Call Flex_Ref()

        End If
    End Sub

    ''' <summary>
    ''' Any filter check box reruns the query once loading has finished.
    ''' </summary>
    Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check2.CheckedChanged, Check3.CheckedChanged, Check1.CheckedChanged, Check4.CheckedChanged, Check5.CheckedChanged, Check6.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' A radio switch raises CheckedChanged on both the cleared and the newly checked option;
    ''' testing sender.checked makes only the new one rebuild the columns and query, so each switch
    ''' refreshes once.
    ''' </summary>
    Private Sub Option_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option9.CheckedChanged, Option8.CheckedChanged, Option5.CheckedChanged, Option4.CheckedChanged, Option3.CheckedChanged, Option10.CheckedChanged, Option7.CheckedChanged, Option6.CheckedChanged, Option2.CheckedChanged, Option1.CheckedChanged
        If Is_SP = True And sender.checked = True Then
            Call Read_Table()
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Currency or sale price changes alter the price columns, so the select list is rebuilt before
    ''' the refresh.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged, SalePrice.SelectedIndexChanged
        ' Keeps the hidden factor list on the same entry as the currency combo.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        If Is_SP = True Then
            Call Read_Table()
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' A new choice in any filter combo reruns the query once loading has finished.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged, SType.SelectedIndexChanged, SStock.SelectedIndexChanged, NoTK.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the same editor as P04 for the current row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps DG from moving to the next row.
            e.SuppressKeyPress = True

            Dim InForm As New FrmBNA1

            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            If Users_Check(10) = True Then
                InForm.Show(Me)
            Else
                InForm.ShowDialog(Me)
            End If

            If Is_Save(3) = True Then
                Call Flex_Ref()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click toggles the select mark: the column just before NumLow, which Get_Fields always
    ''' appends last, is treated as SSelect and flipped between "" and "X" both in Stock_A for the
    ''' row's UUID and in the grid cell, which Check4 then filters on.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Return

        If DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "" Then
            Call UpDateData("Stock_A", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = "X"

        Else
            Call UpDateData("Stock_A", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value = ""

        End If
    End Sub

End Class
