''' <summary>
''' Fills rows of invoice, voucher, employee and contract DataGridViews from DataSet tables
''' (accounts ACC_A and ACC_B, the item view StockAB, saved lines Stock_G, documents Stock_F,
''' Stock_L and ACC_K), and writes invoice lines, voucher entries, movement links and contract links
''' back through Read_To_DataSet, DataInsert, DataUpDate and DataDelete. Grid cells are addressed by
''' column index, and the grid's ColumnCount (25, 23, 22 or 19) or an Index argument picks which
''' layout a method writes. The Save_* methods number each inserted detail row with the shared
''' counter NumP and advance it afterwards. The Remove* methods read the same rows back, call the
''' balance helpers with negated amounts and then delete the rows. Every method runs under On Error
''' Resume Next, so a failing statement is skipped and the next one runs instead of raising.
''' </summary>
Module Module09
    ''' <summary>
    ''' Scratch DataSet shared by every method here that does its own lookups. Because it is one
    ''' instance for the whole module, a method that calls another method of this module (for
    ''' example Save_Items_To_Invoices calling Add_To_Stock_A) works on the same DataSet, so the
    ''' order of loads and clears matters; each user clears the tables it loaded once it has read
    ''' them.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Read From ACC_A To Invoices Or DataGridView  
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="Row"></param>
    ''' <param name="tDS"></param>
    ''' <param name="SMoney"></param>
    ''' <param name="X"></param>
    ''' <param name="Index"></param>
    Public Sub Read_From_ACC_A(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet, ByVal SMoney As String,
                      ByVal X As Integer, ByVal Index As Integer)
        ' Copies row X of the ACC_A table in tDS into grid row Row, so the caller must have loaded
        ' ACC_A first. Index picks the target columns: 0 and 1 write code and name to columns 2
        ' and 3, 2 writes them to columns 1 and 2, and 3 writes them to columns 17 and 18; any
        ' other Index writes nothing. Only Index 0 and 1 go on to the linked ACC_B account, and
        ' only they have the currency or discount part further down.
        On Error Resume Next
        With DG
            If Index = 0 Or Index = 1 Then
                .Item(2, Row).Value = tDS.Tables("ACC_A").Rows(X)("Code").ToString
                .Item(3, Row).Value = tDS.Tables("ACC_A").Rows(X)("Name").ToString
                ' The KindE link is applied only when the account has one and column 4 is still
                ' empty, so a linked account already on the row is kept. The ACC_B lookup uses
                ' LIKE with % on both sides, so KindE 12 matches codes 12 and 5120 alike, and the
                ' first row returned supplies the name in column 5. With no match, column 4 is set
                ' back to empty so the row does not keep a code that has no name.
                If tDS.Tables("ACC_A").Rows(X)("KindE").ToString <> "" And .Item(4, Row).Value = "" Then
                    .Item(4, Row).Value = tDS.Tables("ACC_A").Rows(X)("KindE").ToString
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & .Item(4, Row).Value & "%'", "ACC_B", tDS)
                    If tDS.Tables("ACC_B").Rows.Count > 0 Then
                        .Item(5, Row).Value = tDS.Tables("ACC_B").Rows(0)("Name").ToString
                    Else
                        .Item(4, Row).Value = ""
                    End If
                    ' The rows loaded for this lookup are cleared from the caller's DataSet so
                    ' they do not remain in its ACC_B table after the call.
                    tDS.Tables("ACC_B").Clear()
                End If
            ElseIf Index = 2 Then
                .Item(1, Row).Value = tDS.Tables("ACC_A").Rows(X)("Code").ToString
                .Item(2, Row).Value = tDS.Tables("ACC_A").Rows(X)("Name").ToString
            ElseIf Index = 3 Then
                .Item(17, Row).Value = tDS.Tables("ACC_A").Rows(X)("Code").ToString
                .Item(18, Row).Value = tDS.Tables("ACC_A").Rows(X)("Name").ToString
            End If
            ' For layout 0 the currency columns are filled only when the account's Money differs
            ' from SMoney: the ACC_Y row for that currency gives the code for column 7 and its
            ' SolM for column 8. An account whose Money equals SMoney empties both columns, and
            ' when ACC_Y has no row for the currency, columns 7 and 8 keep what they held.
            If Index = 0 Then
                If tDS.Tables("ACC_A").Rows(X)("Money").ToString <> SMoney Then
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & tDS.Tables("ACC_A").Rows(X)("Money").ToString & "'", "ACC_Y", tDS)
                    If tDS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = tDS.Tables("ACC_Y").Rows(0)("Money").ToString   'Money
                        .Item(8, Row).Value = tDS.Tables("ACC_Y").Rows(0)("SolM").ToString  'Currency Price
                    End If
                    tDS.Tables("ACC_Y").Clear()
                Else
                    .Item(7, Row).Value = "" : .Item(8, Row).Value = ""
                End If
            ElseIf Index = 1 Then
                ' Layout 1 writes the account's Discount into column 7 and copies KindR into
                ' column 16 only when it is non-empty, so an existing value in column 16 survives
                ' an account without KindR.
                .Item(7, Row).Value = tDS.Tables("ACC_A").Rows(X)("Discount").ToString  'Discount percentage
                If tDS.Tables("ACC_A").Rows(X)("KindR").ToString <> "" Then
                    .Item(16, Row).Value = tDS.Tables("ACC_A").Rows(X)("KindR").ToString
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read From ACC_B To Invoices Or DataGridView
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="Row"></param>
    ''' <param name="tDS"></param>
    ''' <param name="X"></param>
    ''' <param name="Index"></param>
    Public Sub Read_From_ACC_B(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet,
                              ByVal X As Integer, ByVal Index As Integer)
        ' Mirror of Read_From_ACC_A for the second account table: row X of ACC_B in tDS gives code
        ' and name in columns 4 and 5. When the account has an RMoney link and column 2 is still
        ' empty, that link is placed in column 2 and resolved against ACC_A for the name in column
        ' 3, so a linked account already on the row is not replaced.
        On Error Resume Next
        With DG
            .Item(4, Row).Value = tDS.Tables("ACC_B").Rows(X)("Code").ToString
            .Item(5, Row).Value = tDS.Tables("ACC_B").Rows(X)("Name").ToString
            If tDS.Tables("ACC_B").Rows(X)("RMoney").ToString <> "" And .Item(2, Row).Value = "" Then
                .Item(2, Row).Value = tDS.Tables("ACC_B").Rows(X)("RMoney").ToString
                ' The ACC_A lookup matches any code containing the RMoney text (LIKE with % on
                ' both sides) and takes the first row returned; with no match column 2 is emptied
                ' again, and the loaded rows are then cleared from tDS.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & .Item(2, Row).Value & "%'", "ACC_A", tDS)
                If tDS.Tables("ACC_A").Rows.Count > 0 Then
                    .Item(3, Row).Value = tDS.Tables("ACC_A").Rows(0)("Name").ToString
                Else
                    .Item(2, Row).Value = ""
                End If
                tDS.Tables("ACC_A").Clear()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read From Stock_A To Invoices Or DataGridView
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="CodeInv"></param>
    ''' <param name="Row"></param>
    ''' <param name="tDS"></param>
    ''' <param name="Stock"></param>
    ''' <param name="SCode"></param>
    ''' <param name="SolM"></param>
    ''' <param name="SMoney"></param>
    ''' <param name="TSale"></param>
    ''' <param name="VAT"></param>
    ''' <param name="BarCode"></param>
    ''' <param name="Def"></param>
    ''' <param name="SDate"></param>
    ''' <param name="X"></param>
    Public Sub Read_From_Stock_A(ByRef DG As DataGridView, ByVal CodeInv As Byte, ByVal Row As Integer, ByVal tDS As DataSet, ByVal Stock As String, ByVal SCode As String, ByVal SolM As Double, ByVal SMoney As String, ByVal TSale As String, ByVal VAT As Double, ByVal BarCode As String, ByVal Def As Integer, ByVal SDate As Date, ByVal Pay As Integer, ByVal X As Integer, F_UUID As String)
        ' Fills grid row Row from row X of the StockAB table in tDS when an item is picked or
        ' scanned. It writes stock, group, code and name, seeds the price for the CodeInv values
        ' tested below, takes unit (column 9), barcode (column 4) and stored balance from one of
        ' the item's three units, computes coefficient and quantity, and ends with the columns of
        ' the layout chosen by ColumnCount. Cost comes from Get_UPrice, balance from Read_Balance,
        ' expiry from Read_Expiry_Date and weight from Read_KG.
        On Error Resume Next
        ' K is the unit index: 0 selects Type1, Serial1 and NumNow1; 1 selects Type2, Serial2 and
        ' NumNow2; 2 selects GCode, NoTKE and B_NumNow1.
        Dim K As Integer
        ' Def greater than -1 wins, then the user's default unit, then the item's own NumG.
        ' Users_DefUnits is one-based with 0 meaning not set, so a setting of 2 gives K = 1, the
        ' second unit. If the NumG text cannot be converted, the assignment is skipped and K keeps
        ' its initial 0.
        If Def > -1 Then    'For Added Items To An Existing Invoice
            K = Def
        ElseIf Users_DefUnits > 0 Then
            K = Users_DefUnits - 1
        Else
            K = tDS.Tables("StockAB").Rows(X)("NumG").ToString
        End If
        With DG
            ' Column 0 is filled only when empty: from the Stock argument, or from Users_Stock
            ' when Stock is also empty, so a stock already chosen on the row is kept.
            If .Item(0, Row).Value = "" And Stock <> "" Then
                .Item(0, Row).Value = Stock
            ElseIf .Item(0, Row).Value = "" And Stock = "" Then
                .Item(0, Row).Value = Users_Stock
            End If
            .Item(1, Row).Value = tDS.Tables("StockAB").Rows(X)("SGroup").ToString   'SGroup
            .Item(2, Row).Value = tDS.Tables("StockAB").Rows(X)("Code").ToString   'SCode
            .Item(3, Row).Value = tDS.Tables("StockAB").Rows(X)("NameA").ToString    'SName
            ' For the CodeInv values in this test the unit price in column 10 is seeded from NH.
            ' When B_SolRet is non-zero Read_Discount is consulted, but that function searches
            ' only when the value passed is 0, so a non-zero NH comes back unchanged and only a
            ' zero NH can be replaced by a dated price from Stock_D.
            If CodeInv = 1 Or CodeInv = 3 Or (CodeInv >= 5 And CodeInv <= 8) Or (CodeInv >= 11 And CodeInv <= 13) Or CodeInv = 39 Then      'CodeInv
                .Item(10, Row).Value = tDS.Tables("StockAB").Rows(X)("NH").ToString    'Uprice
                If tDS.Tables("StockAB").Rows(X)("B_SolRet").ToString <> 0 Then
                    .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate, Val(.Item(10, Row).Value))
                End If
            End If
            ' The first three branches match either K with no barcode or a barcode equal to that
            ' unit's own code, and they are tested in order, so a scanned barcode selects its own
            ' unit whatever K is: with K = 0 and BarCode equal to Serial2, the first test fails
            ' and the second matches, giving Type2. A barcode equal to none of the three codes
            ' falls to the next three branches, which pick the unit by K and keep the scanned
            ' barcode in column 4. The final Else is reached only when K is outside 0 to 2, and
            ' then only column 4 is written.
            If (K = 0 And BarCode = "") Or (tDS.Tables("StockAB").Rows(X)("Serial1").ToString = BarCode And BarCode <> "") Then
                .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString   'SType
                .Item(4, Row).Value = tDS.Tables("StockAB").Rows(X)("Serial1").ToString    'Barcode
                ' The stored balance goes to column 19 for 25 columns, 16 for 23 and 17 for 22;
                ' the 19-column layout has no balance column. This value is replaced by
                ' Read_Balance further down when SingleStock is False.
                If .ColumnCount = 25 Then
                    .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                ElseIf .ColumnCount = 23 Then
                    .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                ElseIf .ColumnCount = 22 Then
                    .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance                                                                                           
                End If
            ElseIf (K = 1 And BarCode = "") Or (tDS.Tables("StockAB").Rows(X)("Serial2").ToString = BarCode And BarCode <> "") Then
                .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString   'SType
                .Item(4, Row).Value = tDS.Tables("StockAB").Rows(X)("Serial2").ToString    'Barcode
                If .ColumnCount = 25 Then
                    .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                ElseIf .ColumnCount = 23 Then
                    .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                ElseIf .ColumnCount = 22 Then
                    .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance                                                                                           
                End If
            ElseIf (K = 2 And BarCode = "") Or (tDS.Tables("StockAB").Rows(X)("NoTKE").ToString = BarCode And BarCode <> "") Then
                .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString   'SType
                .Item(4, Row).Value = tDS.Tables("StockAB").Rows(X)("NoTKE").ToString   'Barcode
                If .ColumnCount = 25 Then
                    .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString      'Balance
                ElseIf .ColumnCount = 23 Then
                    .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString      'Balance
                ElseIf .ColumnCount = 22 Then
                    .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString      'Balance                                                                                           
                End If
            ElseIf BarCode <> "" And K = 0 Then
                .Item(4, Row).Value = BarCode  'Barcode
                .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString   'SType
                If .ColumnCount = 25 Then
                    .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                ElseIf .ColumnCount = 23 Then
                    .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                ElseIf .ColumnCount = 22 Then
                    .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                End If
            ElseIf BarCode <> "" And K = 1 Then
                .Item(4, Row).Value = BarCode  'Barcode
                .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString   'SType
                If .ColumnCount = 25 Then
                    .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                ElseIf .ColumnCount = 23 Then
                    .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                ElseIf .ColumnCount = 22 Then
                    .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                End If
            ElseIf BarCode <> "" And K = 2 Then
                .Item(4, Row).Value = BarCode  'Barcode
                .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString      'SType
                If .ColumnCount = 25 Then
                    .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString  'Balance
                ElseIf .ColumnCount = 23 Then
                    .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString  'Balance
                ElseIf .ColumnCount = 22 Then
                    .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString      'Balance
                End If
            Else
                .Item(4, Row).Value = BarCode  'Barcode
                If K = 0 Then
                    .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString   'SType
                    If .ColumnCount = 25 Then
                        .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                    ElseIf .ColumnCount = 23 Then
                        .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                    ElseIf .ColumnCount = 22 Then
                        .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow1").ToString      'Balance
                    End If
                ElseIf K = 1 Then
                    .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString   'SType
                    If .ColumnCount = 25 Then
                        .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                    ElseIf .ColumnCount = 23 Then
                        .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                    ElseIf .ColumnCount = 22 Then
                        .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("NumNow2").ToString      'Balance
                    End If
                ElseIf K = 2 Then
                    .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString      'SType
                    If .ColumnCount = 25 Then
                        .Item(19, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString  'Balance
                    ElseIf .ColumnCount = 23 Then
                        .Item(16, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString  'Balance
                    ElseIf .ColumnCount = 22 Then
                        .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("B_NumNow1").ToString      'Balance
                    End If
                End If
            End If
            ' With flag 11 of Users_Check off, the coefficient column of the layout (24, 22, 21 or
            ' 18) gets the factor of the chosen unit: 1 for Type1, NumType for Type2 and NoPecE
            ' for GCode, tested in that order so Type1 wins if two unit names are equal. Column 8
            ' is then column 7 times the factor, rounded to 3 places: 2 in column 7 with NumType
            ' 12 gives 24. If column 9 matches no unit name, the coefficient cell keeps its old
            ' value and is still used in the product.
            If Not Users_Check(11) Then
                If .ColumnCount = 25 Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(24, Row).Value = 1  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(24, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(24, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)  'Coefficient
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(24, Row).Value), 3)
                ElseIf .ColumnCount = 23 Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(22, Row).Value = 1  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(22, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(22, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)  'Coefficient
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(22, Row).Value), 3)
                ElseIf .ColumnCount = 22 Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(21, Row).Value = 1  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(21, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(21, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)  'Coefficient
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(21, Row).Value), 3)
                ElseIf .ColumnCount = 19 Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(18, Row).Value = 1  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(18, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString  'Coefficient
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(18, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)  'Coefficient
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(18, Row).Value), 3)
                End If
            End If
            ' The layout tail runs after the unit is settled because Get_UPrice, Read_Balance and
            ' Read_KG all take the unit from column 9. Balance is re-read through Read_Balance
            ' only when SingleStock is False; otherwise the stored count written above stays. A
            ' non-zero VAT argument overrides the item's own VAT in column 12.
            If .ColumnCount = 25 Then
                .Item(11, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
                If Not SingleStock Then .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Pay)                'Balance
                If VAT <> 0 Then
                    .Item(12, Row).Value = VAT   'VAT
                Else
                    .Item(12, Row).Value = tDS.Tables("StockAB").Rows(X)("VAT").ToString  'VAT
                End If
                .Item(18, Row).Value = Read_Expiry_Date(.Item(2, Row).Value)    'Expire date
                .Item(20, Row).Value = tDS.Tables("StockAB").Rows(X)("NameE").ToString  'SNameE
                .Item(21, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
                If tDS.Tables("StockAB").Rows(X)("Gather").ToString Then
                    .Item(23, Row).Value = "X"  'Gather
                Else
                    .Item(23, Row).Value = ""
                End If
                ' Column 22 receives whatever the shared CostPrice holds after the Get_UPrice call
                ' above; this method does not assign CostPrice itself.
                .Item(22, Row).Value = CostPrice    'Price Cost
            ElseIf .ColumnCount = 23 Then
                .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
                If Not SingleStock Then .Item(16, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Pay)                'Balance
                ' Status column 13 gets the first entry of the status list for the current
                ' language, chosen by xLang.
                If xLang = 0 Then
                    .Item(13, Row).Value = ProductStatus1(0)  '"جيدة"
                Else
                    .Item(13, Row).Value = ProductStatus2(0)  'Good
                End If
                ' The 23-column layout writes no VAT column; here the VAT argument is compared
                ' with small integers together with CodeInv only to decide whether column 15 gets
                ' the expiry date, so any other combination leaves column 15 untouched.
                If VAT = 2 And (CodeInv = 16 Or CodeInv = 19) Then
                    .Item(15, Row).Value = Read_Expiry_Date(.Item(2, Row).Value)    'Expire date
                ElseIf VAT = 1 And CodeInv = 17 Then
                    .Item(15, Row).Value = Read_Expiry_Date(.Item(2, Row).Value)    'Expire date 
                ElseIf VAT = 3 And CodeInv = 18 Then
                    .Item(15, Row).Value = Read_Expiry_Date(.Item(2, Row).Value)    'Expire date       
                End If
                .Item(17, Row).Value = tDS.Tables("StockAB").Rows(X)("NameE").ToString  'SNameE
                .Item(18, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
                If tDS.Tables("StockAB").Rows(X)("Gather").ToString Then
                    .Item(20, Row).Value = "X"  'Gather
                ElseIf Val(tDS.Tables("StockAB").Rows(X)("B_OSale2").ToString) = 1 Then
                    .Item(20, Row).Value = "X"  'Gather
                Else
                    .Item(20, Row).Value = ""
                End If
                .Item(19, Row).Value = CostPrice    'Price Cost
                ' Reset to 0 on every read, so a value left by an earlier item on the same row
                ' does not carry over.
                .Item(21, Row).Value = 0  'Without false
            ElseIf .ColumnCount = 22 Then
                ' The 22-column layout passes an empty code instead of SCode to Get_UPrice, and
                ' puts SCode into column 16 only when that cell is still empty.
                .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
                If Not SingleStock Then .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Pay)            'Balance
                If xLang = 0 Then
                    .Item(13, Row).Value = ProductStatus1(0)  '"جيدة"
                Else
                    .Item(13, Row).Value = ProductStatus2(0)    'Good
                End If
                .Item(15, Row).Value = Read_Expiry_Date(.Item(2, Row).Value)    'Expire date
                If .Item(16, Row).Value = "" Then .Item(16, Row).Value = SCode  'Secondary Code   
                .Item(18, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
                If tDS.Tables("StockAB").Rows(X)("Gather").ToString Then
                    .Item(19, Row).Value = "X"  'Gather
                Else
                    .Item(19, Row).Value = ""
                End If
                .Item(20, Row).Value = 0  'Without false
            ' The 19-column layout has no balance, VAT, expiry, status or cost-price column; it
            ' gets cost, English name, weight and the gather mark only.
            ElseIf .ColumnCount = 19 Then
                .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
                .Item(15, Row).Value = tDS.Tables("StockAB").Rows(X)("NameE").ToString  'SNameE
                .Item(16, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
                If tDS.Tables("StockAB").Rows(X)("Gather").ToString Then
                    .Item(17, Row).Value = "X"  'Gather
                Else
                    .Item(17, Row).Value = ""
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read From Stock_G To Invoices Or DataGridView
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="Row"></param>
    ''' <param name="tDS"></param>
    ''' <param name="Stock"></param>
    ''' <param name="SCode"></param>
    ''' <param name="SolM"></param>
    ''' <param name="SMoney"></param>
    ''' <param name="TSale"></param>
    ''' <param name="VAT"></param>
    ''' <param name="SDate"></param>
    Public Sub Read_From_Stock_G(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet, ByVal Stock As String, ByVal SCode As String, ByVal SolM As Double, ByVal SMoney As String, ByVal TSale As String, ByVal VAT As Double, ByVal SDate As Date, ByVal Pay As Integer, ByVal X As Integer, F_UUID As String)
        ' Refills grid row Row from saved line X of Stock_G in tDS rather than from the item
        ' master, then loads the item's StockAB row into tDS by exact code for price, VAT, English
        ' name and weight. It writes to the same column positions as the 25-column layout of
        ' Read_From_Stock_A (11 cost, 19 balance, 22 cost price, 23 gather) without checking
        ' ColumnCount.
        On Error Resume Next
        With DG
            ' Only an empty stock cell takes the Stock argument; unlike Read_From_Stock_A there is
            ' no Users_Stock fallback.
            If .Item(0, Row).Value = "" Then
                .Item(0, Row).Value = Stock
            End If
            .Item(1, Row).Value = tDS.Tables("Stock_G").Rows(X)("SGroup").ToString   'SGroup
            .Item(2, Row).Value = tDS.Tables("Stock_G").Rows(X)("Code").ToString   'SCode
            .Item(3, Row).Value = tDS.Tables("Stock_G").Rows(X)("Name").ToString    'SName
            .Item(4, Row).Value = tDS.Tables("Stock_G").Rows(X)("BarCode").ToString    'Barcode
            .Item(5, Row).Value = tDS.Tables("Stock_G").Rows(X)("Mensure").ToString    'Mensure
            .Item(6, Row).Value = tDS.Tables("Stock_G").Rows(X)("Color").ToString   'Color
            .Item(9, Row).Value = tDS.Tables("Stock_G").Rows(X)("Type").ToString   'SType
            .Item(16, Row).Value = tDS.Tables("Stock_G").Rows(X)("Note").ToString    'Note
            ' The stored dates are parsed with CDate and shown as year/month/day when xLang is 0
            ' and as day/month/year otherwise; a value CDate cannot parse raises, so that cell
            ' keeps its old content.
            If xLang = 0 Then
                .Item(17, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X)("Date1").ToString), "yyyy/MM/dd")   'Date
                .Item(18, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X)("Date2").ToString), "yyyy/MM/dd")   'Date
            Else
                .Item(17, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X)("Date1").ToString), "dd/MM/yyyy")   'Date
                .Item(18, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X)("Date2").ToString), "dd/MM/yyyy")   'Date
            End If
            ' The unit saved in Stock_G stays in column 9; only price, VAT, English name and
            ' weight are taken from this master row.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & .Item(2, Row).Value & "'", "StockAB", tDS)
            If tDS.Tables("StockAB").Rows.Count > 0 Then
                ' The price is refreshed only when column 10 is visible, so a grid that hides
                ' prices keeps whatever column 10 held. As in Read_From_Stock_A, Read_Discount can
                ' replace only a zero NH.
                If .Columns(10).Visible Then
                    .Item(10, Row).Value = tDS.Tables("StockAB").Rows(0)("NH").ToString    'Uprice
                    If tDS.Tables("StockAB").Rows(0)("B_SolRet").ToString <> 0 Then
                        .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate, Val(.Item(10, Row).Value))
                    End If
                End If
                If VAT <> 0 Then
                    .Item(12, Row).Value = VAT    'VAT
                Else
                    .Item(12, Row).Value = tDS.Tables("StockAB").Rows(0)("VAT").ToString  'VAT
                End If
                .Item(20, Row).Value = tDS.Tables("StockAB").Rows(0)("NameE").ToString   'SNameE
                .Item(21, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
            End If
            ' Cost and balance are computed even when no master row was found, since they depend
            ' only on the code, stock and unit already in the row.
            .Item(11, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
            If Not SingleStock Then .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Pay)                'Balance
            If tDS.Tables("StockAB").Rows(0)("Gather").ToString Then
                .Item(23, Row).Value = "X"  'Gather
            Else
                .Item(23, Row).Value = ""
            End If
            .Item(22, Row).Value = CostPrice    'Price Cost
        End With
    End Sub

    ''' <summary>
    ''' Time to modify Sales Invoices Or to re-read
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="Row"></param>
    ''' <param name="tDS"></param>
    ''' <param name="SCode"></param>
    ''' <param name="SolM"></param>
    ''' <param name="SMoney"></param>
    ''' <param name="TSale"></param>
    ''' <param name="X"></param>
    Public Sub Type_Update_From_Stock_A(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet,
                                        ByVal SCode As String, ByVal SolM As Double, ByVal SMoney As String,
                                        ByVal TSale As String, ByVal SType As String, ByVal Pay As Integer, ByVal X As Integer, F_UUID As String)
        ' Re-applies the unit to an existing row using row X of StockAB in tDS. Unlike
        ' Read_From_Stock_A it does not rewrite code, name, barcode or price; it settles the unit
        ' in column 9 and then recomputes coefficient, quantity, cost, balance and weight for the
        ' layout given by ColumnCount.
        On Error Resume Next
        Dim K As Integer
        ' The unit index falls back from the user's one-based default to the item's NumG; there is
        ' no Def override here.
        If Users_DefUnits > 0 Then
            K = Users_DefUnits - 1
        Else
            K = tDS.Tables("StockAB").Rows(X)("NumG").ToString
        End If
        With DG
            ' The unit passed in SType is kept when it is one of the item's three units. Any other
            ' value, for example an empty SType, is replaced by the unit at index K.
            If SType = tDS.Tables("StockAB").Rows(X)("Type1").ToString Or SType = tDS.Tables("StockAB").Rows(X)("Type2").ToString Or SType = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                .Item(9, Row).Value = SType
            Else    'Documents and movements made from the movements
                If K = 0 Then
                    .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString
                ElseIf K = 1 Then
                    .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString
                ElseIf K = 2 Then
                    .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString
                End If
            End If
            If .ColumnCount = 25 Then   'Coefficient
                If Not Users_Check(11) Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(24, Row).Value = 1
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(24, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(24, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(24, Row).Value), 3)
                End If
                ' Cost column 11 is left alone when column 23 holds G; the other layouts always
                ' recompute cost. Balance is re-read in every layout that has one, without the
                ' SingleStock test used when an item is first picked.
                If .Item(23, Row).Value <> "G" Then .Item(11, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)    'Cost
                .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Pay)                'Balance
                .Item(21, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
                .Item(22, Row).Value = CostPrice    'Price Cost
            ElseIf .ColumnCount = 23 Then
                If Not Users_Check(11) Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(22, Row).Value = 1
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(22, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(22, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(22, Row).Value), 3)
                End If
                .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
                .Item(16, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Pay)            'Balance
                .Item(18, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
                .Item(19, Row).Value = CostPrice    'Price Cost
            ElseIf .ColumnCount = 22 Then
                If Not Users_Check(11) Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(21, Row).Value = 1
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(21, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(21, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(21, Row).Value), 3)
                End If
                .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
                .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Pay)            'Balance
                .Item(18, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
            ElseIf .ColumnCount = 19 Then
                If Not Users_Check(11) Then
                    If .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type1").ToString Then
                        .Item(18, Row).Value = 1
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("Type2").ToString Then
                        .Item(18, Row).Value = tDS.Tables("StockAB").Rows(X)("NumType").ToString
                    ElseIf .Item(9, Row).Value = tDS.Tables("StockAB").Rows(X)("GCode").ToString Then
                        .Item(18, Row).Value = Val(tDS.Tables("StockAB").Rows(X)("NoPecE").ToString)
                    End If
                    .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(18, Row).Value), 3)
                End If
                .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True, F_UUID)  'Cost
                .Item(16, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)   '!!! KG
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read From Employee To Invoices Or DataGridView
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="Row"></param>
    ''' <param name="tDS"></param>
    ''' <param name="DaysWork"></param>
    ''' <param name="X"></param>
    Public Sub Read_From_Employee(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet, ByVal DaysWork As Integer,
                                  ByVal X As Integer, ByVal Index As Integer)
        ' Fills an employee row from the first ACC_B row in tDS and the matching Employee record;
        ' only Index 0 does anything. Columns: 0 code, 1 name, 2 Rased, 3 rate, 5 extra amount, 6
        ' total, 7 and 8 currency and rate, 10 RMoney. Column 4 is not written here and must
        ' already hold the multiplier used for columns 5 and 6.
        On Error Resume Next
        With DG
            If Index = 0 Then
                .Item(0, Row).Value = tDS.Tables("ACC_B").Rows(0)("Code").ToString
                .Item(1, Row).Value = tDS.Tables("ACC_B").Rows(0)("Name").ToString
                .Item(2, Row).Value = tDS.Tables("ACC_B").Rows(0)("Rased").ToString
                ' The Employee row is looked up by the code just written to column 0; the
                ' statements below read Rows(0) of the result, so when no employee is found each
                ' of them raises and is skipped.
                Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & .Item(0, Row).Value & "'", "Employee", tDS)
                ' Mos picks the rate unit. 0 uses Salary as it is; 1 divides Salary by Phone2, or
                ' by 8 when Phone2 is 0; 2 and 3 divide by DaysWork times Phone2, or by 48 and 208
                ' when that product is 0. Example for Mos 3: Salary 3000, DaysWork 25 and Phone2 8
                ' give 3000 / 200 = 15, rounded to Users_Digits places. Any other Mos leaves
                ' column 3 untouched.
                If tDS.Tables("ACC_B").Rows(0)("Mos").ToString = 0 Then
                    .Item(3, Row).Value = Val(tDS.Tables("Employee").Rows(0)("Salary").ToString)
                ElseIf tDS.Tables("ACC_B").Rows(0)("Mos").ToString = 1 Then      'Calculating the daily wage
                    If Val(tDS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                        .Item(3, Row).Value = Math.Round(Val(tDS.Tables("Employee").Rows(0)("Salary").ToString) / Val(tDS.Tables("ACC_B").Rows(0)("Phone2").ToString), Users_Digits)
                    Else
                        .Item(3, Row).Value = Math.Round(Val(tDS.Tables("Employee").Rows(0)("Salary").ToString) / 8, Users_Digits)
                    End If
                ElseIf tDS.Tables("ACC_B").Rows(0)("Mos").ToString = 2 Then      'Calculating the weekly wage
                    If DaysWork * Val(tDS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                        .Item(3, Row).Value = Math.Round(Val(tDS.Tables("Employee").Rows(0)("Salary").ToString) / (DaysWork * Val(tDS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                    Else
                        .Item(3, Row).Value = Math.Round(Val(tDS.Tables("Employee").Rows(0)("Salary").ToString) / 48, Users_Digits)
                    End If
                ElseIf tDS.Tables("ACC_B").Rows(0)("Mos").ToString = 3 Then      'Calculating the monthly wage
                    If DaysWork * Val(tDS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                        .Item(3, Row).Value = Math.Round(Val(tDS.Tables("Employee").Rows(0)("Salary").ToString) / (DaysWork * Val(tDS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                    Else
                        .Item(3, Row).Value = Math.Round(Val(tDS.Tables("Employee").Rows(0)("Salary").ToString) / 208, Users_Digits)
                    End If
                End If
                ' An empty Text09 makes Text08 a fixed amount; otherwise Text08 is multiplied by
                ' column 4. Column 6 is then column 3 times column 4 plus column 5: with 15, 20
                ' and 50 the total is 350.
                If tDS.Tables("Employee").Rows(0)("Text09").ToString = "" Then
                    .Item(5, Row).Value = Val(tDS.Tables("Employee").Rows(0)("Text08").ToString)   'bed
                Else
                    .Item(5, Row).Value = Math.Round(Val(tDS.Tables("Employee").Rows(0)("Text08").ToString) * Val(.Item(4, Row).Value), Users_Digits)   'youm
                End If
                .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)  'Total
                ' Currency code and rate come from ACC_Y by the account's Money; with no ACC_Y
                ' row, columns 7 and 8 keep their previous values. ACC_Y and Employee are cleared
                ' afterwards, while ACC_B is left in tDS for the caller.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & tDS.Tables("ACC_B").Rows(0)("Money").ToString & "'", "ACC_Y", tDS)
                If tDS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = tDS.Tables("ACC_Y").Rows(0)("Money").ToString   'Money 
                    .Item(8, Row).Value = tDS.Tables("ACC_Y").Rows(0)("SolM").ToString  'Currency Price
                End If
                .Item(10, Row).Value = tDS.Tables("ACC_B").Rows(0)("RMoney").ToString
                tDS.Tables("ACC_Y").Clear()
                tDS.Tables("Employee").Clear()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read From Documents To Documents DataGridView...
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="Row"></param>
    ''' <param name="tDS"></param>
    ''' <param name="Table"></param>
    ''' <param name="SolM"></param>
    ''' <param name="X"></param>
    ''' <param name="Index"></param>
    Public Sub Read_From_Invoices_Documents(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet, ByVal Table As String,
                      ByVal SolM As Double, ByVal X As Integer, ByVal Index As Integer)
        ' Fills a payment or document grid row from row X of a Stock_F invoice, a Stock_L record
        ' or an ACC_K document in tDS; Table names the source and Index the layout (0 and 1 amount
        ' grids, 2 the full Stock_F header, 3 code, name and customer). The open amount is
        ' converted with JolM. An empty source table leaves the row untouched.
        On Error Resume Next
        If tDS.Tables(Table).Rows.Count > 0 Then
            Dim JolM As Double = 1
            ' JolM converts an amount at the source row's SolM to the SolM argument: with flag 33
            ' on it is source rate divided by the argument, otherwise the argument divided by the
            ' source rate. Source rate 3.75 and argument 1 give 3.75 with the flag on and about
            ' 0.2667 with it off.
            If Users_Check(33) Then JolM = Val(tDS.Tables(Table).Rows(X)("SolM").ToString) / SolM Else JolM = SolM / Val(tDS.Tables(Table).Rows(X)("SolM").ToString)
            ' Index 0 shows only the net amount; Index 1 adds the invoice or document number in
            ' column 1. Stock_F and Stock_L take SolNet, ACC_K takes Amount.
            If (Table = "Stock_F" Or Table = "Stock_L") And Index = 0 Then  'Read previous documents
                DG.Item(2, Row).Value = tDS.Tables(Table).Rows(X)("SolNet").ToString    '$$$ Details
            ElseIf Table = "ACC_K" And Index = 0 Then  'Read previous documents
                DG.Item(2, Row).Value = tDS.Tables(Table).Rows(X)("Amount").ToString    '$$$ Details
            ElseIf (Table = "Stock_F" Or Table = "Stock_L") And Index = 1 Then
                DG.Item(1, Row).Value = tDS.Tables(Table).Rows(X)("NumInv").ToString   'Inv
                DG.Item(2, Row).Value = tDS.Tables(Table).Rows(X)("SolNet").ToString    '$$$ Details
            ElseIf Table = "ACC_K" And Index = 1 Then    'Doc No
                DG.Item(1, Row).Value = tDS.Tables(Table).Rows(X)("NumDoc").ToString   'Doc
                DG.Item(2, Row).Value = tDS.Tables(Table).Rows(X)("Amount").ToString    '$$$ Details
            ElseIf Table = "Stock_F" And Index = 2 Then
                DG.Item(1, Row).Value = tDS.Tables(Table).Rows(X)("Code").ToString    'Code
                DG.Item(2, Row).Value = tDS.Tables(Table).Rows(X)("Name").ToString    'Name
                DG.Item(4, Row).Value = tDS.Tables(Table).Rows(X)("NumInv").ToString    'Inv
                DG.Item(5, Row).Value = tDS.Tables(Table).Rows(X)("SolNet").ToString    'TSal
                DG.Item(6, Row).Value = tDS.Tables(Table).Rows(X)("Money").ToString  'Money
                DG.Item(7, Row).Value = tDS.Tables(Table).Rows(X)("SolM").ToString    'Currency Price
                If xLang = 0 Then
                    If DG.Item(9, Row).Value = "" Then
                        DG.Item(9, Row).Value = MethodOfPay1(0)
                    End If
                    DG.Item(11, Row).Value = Format(CDate(tDS.Tables(Table).Rows(X)("Date").ToString), "yyyy/MM/dd")   'Date
                Else
                    If DG.Item(9, Row).Value = "" Then
                        DG.Item(9, Row).Value = MethodOfPay2(0)
                    End If
                    DG.Item(11, Row).Value = Format(CDate(tDS.Tables(Table).Rows(X)("Date").ToString), "dd/MM/yyyy")   'Date
                End If
                DG.Item(25, Row).Value = tDS.Tables(Table).Rows(X)("CCode").ToString  'CCode
                DG.Item(26, Row).Value = tDS.Tables(Table).Rows(X)("Customer").ToString 'Customer
            ElseIf (Table = "Stock_F" Or Table = "Stock_L") And Index = 3 Then
                DG.Item(2, Row).Value = tDS.Tables(Table).Rows(X)("Code").ToString    'Code
                DG.Item(3, Row).Value = tDS.Tables(Table).Rows(X)("Name").ToString    'Name
                DG.Item(10, Row).Value = tDS.Tables(Table).Rows(X)("NumInv").ToString   'Inv
            ElseIf Table = "ACC_K" And Index = 3 Then
                DG.Item(2, Row).Value = tDS.Tables(Table).Rows(X)("Code2").ToString    'Code
                DG.Item(3, Row).Value = tDS.Tables(Table).Rows(X)("Name2").ToString    'Name
                DG.Item(10, Row).Value = tDS.Tables(Table).Rows(X)("NumDoc").ToString  'Doc
            End If
            ' Column 10 holds the open amount, converted by JolM and rounded to Users_Digits:
            ' SolNet minus SolPay for Stock_F, Amount minus SolPay for ACC_K and SolNet minus SolD
            ' for Stock_L. Example: SolNet 500, SolPay 200 and JolM 2 give 600; for Index 2 column
            ' 16 gets the unconverted 300 instead.
            If Table = "Stock_F" And (Index = 0 Or Index = 1) Then
                DG.Item(10, Row).Value = Math.Round((Val(tDS.Tables(Table).Rows(X)("SolNet").ToString) - Val(tDS.Tables(Table).Rows(X)("SolPay").ToString)) * JolM, Users_Digits)
            ElseIf Table = "ACC_K" And (Index = 0 Or Index = 1) Then
                DG.Item(10, Row).Value = Math.Round((Val(tDS.Tables(Table).Rows(X)("Amount").ToString) - Val(tDS.Tables(Table).Rows(X)("SolPay").ToString)) * JolM, Users_Digits)
            ElseIf Table = "Stock_L" And (Index = 0 Or Index = 1) Then
                DG.Item(10, Row).Value = Math.Round((Val(tDS.Tables(Table).Rows(X)("SolNet").ToString) - Val(tDS.Tables(Table).Rows(X)("SolD").ToString)) * JolM, Users_Digits)
            ElseIf Table = "Stock_F" And Index = 2 Then
                DG.Item(16, Row).Value = Math.Round(Val(tDS.Tables(Table).Rows(X)("SolNet").ToString) - Val(tDS.Tables(Table).Rows(X)("SolPay").ToString), Users_Digits)
            ElseIf Index = 3 Then
                DG.Item(4, Row).Value = tDS.Tables(Table).Rows(X)("CCode").ToString  'CCode
                DG.Item(5, Row).Value = tDS.Tables(Table).Rows(X)("Customer").ToString 'Customer
                DG.Item(14, Row).Value = tDS.Tables(Table).Rows(X)("UUID").ToString  'UUID
            End If
            ' Index 1 pre-fills column 3 with the open amount just computed, so the default new
            ' amount equals what is still open, and stores the source UUID in column 6.
            If Index = 1 Then
                DG.Item(3, Row).Value = Val(DG.Item(10, Row).Value)  'New Money   
                DG.Item(6, Row).Value = tDS.Tables(Table).Rows(X)("UUID").ToString   'UUID
            ElseIf Table = "Stock_F" And Index = 2 Then
                ' For Index 2 the converted open amount goes to column 8, the UUID to column 13
                ' and the text of LMessage(75) to column 12.
                DG.Item(8, Row).Value = Math.Round((Val(tDS.Tables(Table).Rows(X)("SolNet").ToString) - Val(tDS.Tables(Table).Rows(X)("SolPay").ToString)) * JolM, Users_Digits) 'New Money A1
                DG.Item(13, Row).Value = tDS.Tables(Table).Rows(X)("UUID").ToString   'UUID
                DG.Item(12, Row).Value = LMessage(75)  'اشعار \ اشعار   
            End If
        End If
    End Sub

    ''' <summary>
    ''' Add or remove one item that contains gather
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="BCode"></param>
    ''' <param name="Qty"></param>
    ''' <param name="SType"></param>
    ''' <param name="Stock"></param>
    ''' <param name="SolM"></param>
    ''' <param name="SMoney"></param>
    ''' <param name="Pay"></param>
    ''' <param name="RemoveLine"></param>
    ''' <param name="Col"></param>
    Public Sub Add_Remove_Gather_Items(ByRef DG As DataGridView, ByVal BCode As String, ByVal Qty As Double, ByVal SType As String, ByVal Stock As String,
                                       ByVal SolM As Double, ByVal SMoney As String, ByVal Pay As Integer, ByVal RemoveLine As Boolean, ByVal Col As Integer, F_UUID As String)
        ' Expands a composite item BCode into its component rows in the grid, or takes them back
        ' out. The item and its Stock_C component list are loaded into the module DS, Qty is
        ' converted into the item's default unit, and for each component the quantity Q1 and the
        ' column-7 amount TPrice are computed and either subtracted from a matching row
        ' (RemoveLine True) or added to a matching or newly inserted row. A row matches only when
        ' code, unit and the Pay value in column 21 agree.
        On Error Resume Next
        If BCode <> "" Then
            Dim K As Integer = -1, UPrice As Double, TPrice As Double, TVAT1 As Double
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "StockAB", DS)
            ' Components are found by the composite item's UUID, ordered by code; rows with
            ' NumCode 0 are skipped, which leaves out the barcode entries that
            ' Save_Items_To_Invoices writes into Stock_C with NumCode 0.
            Read_To_DataSet("SELECT * FROM [Stock_C] Where C_UUID = '" & DS.Tables("StockAB").Rows(0)("UUID").ToString & "' And [NumCode] > 0 Order By [Code]", "Stock_C", DS)
            Dim DefUnits As Byte
            ' The default unit comes from the user setting (one-based, 0 meaning none) and
            ' otherwise from the item's NumG.
            If Users_DefUnits > 0 Then
                DefUnits = Users_DefUnits - 1
            Else
                DefUnits = DS.Tables("StockAB").Rows(0)("NumG").ToString
            End If
            Dim Coefficient, NoPecE As Double
            Coefficient = DS.Tables("StockAB").Rows(0)("NumType").ToString
            NoPecE = DS.Tables("StockAB").Rows(0)("NoPecE").ToString
            ' Qty is converted from unit SType into the default unit, using NumType as the
            ' Type1-to-Type2 factor and NoPecE as the Type2-to-GCode factor. With NumType 12 and
            ' NoPecE 10: 1 of Type1 with default GCode becomes 120, 24 of Type2 with default Type1
            ' becomes 2, and 30 of GCode with default Type2 becomes 3. When SType already is the
            ' default unit or matches no unit name, Qty is unchanged.
            If DS.Tables("StockAB").Rows(0)("Type1").ToString = SType And DefUnits <> 0 Then
                If DefUnits = 1 Then
                    Qty = Math.Round(Qty * Coefficient, 3)
                ElseIf DefUnits = 2 Then
                    Qty = Math.Round(Qty * Coefficient * NoPecE, 3)
                End If
            ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = SType And DefUnits <> 1 Then
                If DefUnits = 0 Then
                    Qty = Math.Round(Qty / Coefficient, 3)
                ElseIf DefUnits = 2 Then
                    Qty = Math.Round(Qty * NoPecE, 3)
                End If
            ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = SType And DefUnits <> 2 Then
                If DefUnits = 0 Then
                    Qty = Math.Round(Qty / (Coefficient * NoPecE), 3)
                ElseIf DefUnits = 1 Then
                    Qty = Math.Round(Qty / NoPecE, 3)
                End If
            End If
            With DG
                Dim SType2 As String, AddNewLine As Boolean, Q1, VP1 As Double
                For X As Integer = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    SType2 = DS.Tables("Stock_C").Rows(X)("Type").ToString
                    AddNewLine = True
                    ' Q1 is the component's quantity per composite unit times the converted Qty,
                    ' rounded to 3 places: 2 per unit with Qty 3 gives 6.
                    Q1 = Math.Round(Val(DS.Tables("Stock_C").Rows(X)("Qty").ToString) * Qty, 3)
                    ' The component's StockAB row is loaded into DS, and the code below reads
                    ' Rows(0) of that table for the component's units, code and names. The load is
                    ' skipped only when flag 11 is on and lines are being removed, the one case in
                    ' which nothing below reads that table.
                    If Not Users_Check(11) Or Not RemoveLine Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(X)("Code").ToString, "'", "''") & "'", "StockAB", DS)
                    End If
                    ' VP1 is the factor of the component's unit (1, NumType or NoPecE) and TPrice
                    ' = Q1 / VP1 is the amount for column 7: Q1 24 in a unit with factor 12 gives
                    ' 2. With flag 11 on neither is computed.
                    If Not Users_Check(11) Then
                        If DS.Tables("StockAB").Rows(0)("Type1").ToString = SType2 Then
                            VP1 = 1
                        ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = SType2 Then
                            VP1 = DS.Tables("StockAB").Rows(0)("NumType").ToString
                        ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = SType2 Then
                            VP1 = Val(DS.Tables("StockAB").Rows(0)("NoPecE").ToString)
                        End If
                        TPrice = Math.Round(Q1 / VP1, 3)
                    End If
                    ' Looks for an existing row with the same component code, unit and Pay value
                    ' in column 21. When removing, Q1 and TPrice are subtracted and the row is
                    ' deleted once its quantity is 0 or less; when adding, the row index is kept
                    ' in K so the amounts go to that row. Exit For follows at once, so only the
                    ' first match is touched and the index shift caused by RemoveAt does not
                    ' disturb the loop.
                    For Y As Integer = 0 To .RowCount - 1
                        If .Item(2, Y).Value = DS.Tables("Stock_C").Rows(X)("Code").ToString And .Item(9, Y).Value = DS.Tables("Stock_C").Rows(X)("Type").ToString And Val(.Item(21, Y).Value) = Pay Then 'If the line exists, event 
                            If RemoveLine Then
                                .Item(8, Y).Value = Math.Round(Val(.Item(8, Y).Value) - Q1, 3)   'the QTY
                                If Not Users_Check(11) Then .Item(7, Y).Value = Math.Round(Val(.Item(7, Y).Value) - TPrice, 3) 'the excess
                                If Val(.Item(8, Y).Value) <= 0 Then DG.Rows.RemoveAt(Y)
                            Else
                                K = Y
                                AddNewLine = False
                            End If
                            Exit For
                        End If
                    Next
                    If Not RemoveLine Then
                        If AddNewLine Then
                            ' A new row is inserted just after K, the last row matched or inserted
                            ' in this call; K starts at -1, so while nothing has matched the first
                            ' new row goes to the top of the grid.
                            K += 1
                            DG.Rows.Insert(K)
                            ' A TPrice of -1 on the component passes the UPrice text stored on the
                            ' component to Get_Price; any other TPrice is used as an index into
                            ' the price list UnitPrice1, offset by one.
                            If Val(DS.Tables("Stock_C").Rows(X)("TPrice").ToString) = -1 Then
                                UPrice = Get_Price(DS.Tables("StockAB").Rows(0)("Code").ToString, SType2, DS.Tables("Stock_C").Rows(X)("UPrice").ToString, SolM, SMoney, False, F_UUID)
                            Else
                                UPrice = Get_Price(DS.Tables("StockAB").Rows(0)("Code").ToString, SType2, UnitPrice1(Val(DS.Tables("Stock_C").Rows(X)("TPrice").ToString) + 1), SolM, SMoney, False, F_UUID)
                            End If
                            ' TVAT1 is the line value, price times Q1 rounded to Users_Digits.
                            TVAT1 = Math.Round(UPrice * Q1, Users_Digits)
                            ' New rows are written at the positions of the 23-column layout of
                            ' Read_From_Stock_A: status 13, expiry 15, balance 16, English name
                            ' 17, weight 18, cost price 19, Pay 21 and coefficient 22.
                            If .Item(0, K).Value = "" Then .Item(0, K).Value = Stock
                            .Item(1, K).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                            .Item(2, K).Value = DS.Tables("StockAB").Rows(0)("Code").ToString
                            .Item(3, K).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString
                            .Item(5, K).Value = DS.Tables("Stock_C").Rows(X)("Mensure").ToString
                            .Item(6, K).Value = DS.Tables("Stock_C").Rows(X)("Color").ToString
                            .Item(9, K).Value = SType2  'SType
                            .Item(10, K).Value = UPrice
                            If xLang = 0 Then
                                .Item(13, K).Value = ProductStatus1(Pay)
                            Else
                                .Item(13, K).Value = ProductStatus2(Pay)
                            End If
                            .Item(15, K).Value = Read_Expiry_Date(.Item(2, K).Value)
                            If Not SingleStock Then .Item(16, K).Value = Read_Balance(.Item(2, K).Value, .Item(0, K).Value, .Item(9, K).Value, Pay)                'Balance
                            .Item(17, K).Value = DS.Tables("StockAB").Rows(0)("NameE").ToString  'SNameE
                            .Item(18, K).Value = Read_KG(DS, 0, .Item(9, K).Value)   '!!! KG
                            .Item(19, K).Value = CostPrice    'Price Cost
                            .Item(21, K).Value = Pay    'Pay
                            If Not Users_Check(11) Then .Item(22, K).Value = VP1  'Coefficient
                        End If
                        ' Col decides which running amounts grow: 7 or 8 adds TPrice to column 7
                        ' when flag 11 is off, and only 8 also adds Q1 to column 8; any other Col
                        ' leaves both columns unchanged.
                        If Not Users_Check(11) And (Col = 7 Or Col = 8) Then .Item(7, K).Value = Math.Round(Val(.Item(7, K).Value) + TPrice, 3)   'the excess
                        If Col = 8 Then .Item(8, K).Value = Math.Round(Val(.Item(8, K).Value) + Q1, 3)  'The QTY
                        .Item(11, K).Value = Math.Round(Val(.Item(11, K).Value) + TVAT1, Users_Digits)   'TVAT
                    End If
                Next
            End With
            ' Clears every table of the shared DS, including the StockAB and Stock_C rows loaded
            ' here.
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Add To Accounts To Contracts DataGrid34
    ''' </summary>
    ''' <param name="DG"></param>
    ''' <param name="DG5"></param>
    ''' <param name="tDS"></param>
    ''' <param name="LData"></param>
    ''' <param name="STotal"></param>
    Public Sub Add_To_Contract_DG34(ByRef DG As DataGridView, ByRef DG5 As DataGridView, ByVal tDS As DataSet, ByVal DGType As Byte, ByVal LData As String, ByRef PTotal As String, ByRef STotal As String, ByRef SPTotal As Double, ByRef SSTotal As Double, ByRef SProfit As Double, ByVal CodeInv As Byte)
        ' Appends one summary row to DG for the invoice header in row 0 of Stock_F in tDS. The
        ' header's CodeInv, held in K, gives the sign VP and, for DGType 2, which running total
        ' the net amount joins; when the CodeInv argument matches the same group, the invoice's
        ' Stock_G lines are also merged into the item grid DG5 by code and unit.
        On Error Resume Next
        Dim VP As Integer = 1
        Dim K As Byte = 0
        With DG
            .RowCount() += 1
            ' K is a Byte, so a CodeInv that is non-numeric or outside 0 to 255 fails to convert
            ' and K stays 0.
            K = tDS.Tables("Stock_F").Rows(0)("CodeInv").ToString
            .Item(0, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("UUID").ToString ' UUID
            .Item(1, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("NumInv").ToString   'Inv
            If xLang = 0 Then
                .Item(2, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("NoInv").ToString    'NoInv   
                .Item(3, .RowCount - 1).Value = Format(CDate(tDS.Tables("Stock_F").Rows(0)("Date").ToString), "yyyy/MM/dd")   'Date
            Else
                .Item(2, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("NoInvE").ToString    'NoInv  
                .Item(3, .RowCount - 1).Value = Format(CDate(tDS.Tables("Stock_F").Rows(0)("Date").ToString), "dd/MM/yyyy")   'Date
            End If
            .Item(4, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("Code").ToString    'Code
            .Item(5, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("Name").ToString    'Name
            .Item(6, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("Customer").ToString  'Customer
            ' For the listed codes the net amount is shown negated, and the same sign is applied
            ' to quantities merged into DG5, so these documents reduce the totals.
            If K = 2 Or K = 3 Or K = 6 Or K = 13 Or K = 25 Or K = 26 Or K = 29 Or K = 36 Or K = 37 Then
                VP = -1
            Else
                VP = 1
            End If
            .Item(7, .RowCount - 1).Value = VP * Val(tDS.Tables("Stock_F").Rows(0)("SolNet").ToString)   'TSal
            ' DGType 1 uses the short layout with note, type and LData in columns 8 to 10; DGType
            ' 2 adds paid, remaining, currency and rate and feeds the running totals. Any other
            ' DGType leaves the row with only its first eight columns.
            If DGType = 1 Then
                .Item(8, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("Note").ToString   'Note
                .Item(9, .RowCount - 1).Value = K  'Type
                .Item(10, .RowCount - 1).Value = LData 'LData
            ElseIf DGType = 2 Then
                .Item(8, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("SolPay").ToString    'Pay
                .Item(9, .RowCount - 1).Value = Math.Round(Val(tDS.Tables("Stock_F").Rows(0)("SolNet").ToString) - Val(tDS.Tables("Stock_F").Rows(0)("SolPay").ToString), Users_Digits) 'Rest
                .Item(10, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("Note").ToString  'Note
                .Item(12, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("Money").ToString  'Money
                .Item(13, .RowCount - 1).Value = tDS.Tables("Stock_F").Rows(0)("SolM").ToString    'Currency Price
                .Item(11, .RowCount - 1).Value = K  'Type
                .Item(14, .RowCount - 1).Value = LData 'LData
                ' The signed net amount is converted with the rate in column 13 before it is
                ' added: multiplied when flag 33 is on, divided otherwise, so net 100 at rate 4
                ' adds 400 or 25. PTotal and STotal are strings, so each addition goes through Val
                ' and the sum is stored back as text; SProfit adds the header's SolRet converted
                ' the same way.
                Select Case K
                    Case 0, 2, 4
                        If Users_Check(33) Then
                            PTotal = Val(PTotal) + Val(.Item(7, .RowCount - 1).Value) * Val(.Item(13, .RowCount - 1).Value)
                        Else
                            PTotal = Val(PTotal) + Val(.Item(7, .RowCount - 1).Value) / Val(.Item(13, .RowCount - 1).Value)
                        End If
                    Case 1, 3, 5, 6
                        If Users_Check(33) Then
                            STotal = Val(STotal) + Val(.Item(7, .RowCount - 1).Value) * Val(.Item(13, .RowCount - 1).Value)
                            SProfit += Val(tDS.Tables("Stock_F").Rows(0)("SolRet").ToString) * Val(.Item(13, .RowCount - 1).Value)
                        Else
                            STotal = Val(STotal) + Val(.Item(7, .RowCount - 1).Value) / Val(.Item(13, .RowCount - 1).Value)
                            SProfit += Val(tDS.Tables("Stock_F").Rows(0)("SolRet").ToString) / Val(.Item(13, .RowCount - 1).Value)
                        End If
                    Case 23, 25, 33, 34, 36  'Sales Point    
                        If Users_Check(33) Then
                            SPTotal += Val(.Item(7, .RowCount - 1).Value) * Val(.Item(13, .RowCount - 1).Value)
                        Else
                            SPTotal += Val(.Item(7, .RowCount - 1).Value) / Val(.Item(13, .RowCount - 1).Value)
                        End If
                    Case 24, 26, 35, 37  'Sales Point Exchange
                        If Users_Check(33) Then
                            SSTotal += Val(.Item(7, .RowCount - 1).Value) * Val(.Item(13, .RowCount - 1).Value)
                        Else
                            SSTotal += Val(.Item(7, .RowCount - 1).Value) / Val(.Item(13, .RowCount - 1).Value)
                        End If
                    ' These codes, like any code not listed, add to none of the totals.
                    Case 27 'Sales Point Payment
                    Case 28 'Sales Point Expenses
                    Case 29 'Transfer Stock
                    Case 30 'Sales Point Withdrawal
                    Case 31 'Sales Point Purchase
                    Case 32 'Sales Point Refund Purchase
                End Select
                ' The item grid is updated only when the group matches the CodeInv argument: codes
                ' 0, 2 and 4 when it is 0, and codes 1, 3, 5 and 6 when it is 1.
                If ((K = 0 Or K = 2 Or K = 4) And CodeInv = 0) Or ((K = 1 Or K = 3 Or K = 5 Or K = 6) And CodeInv = 1) Then
                    Dim Found As Boolean = False
                    ' Lines are found by the invoice UUID stored in column 0; lines with TypeE X,
                    ' the summary rows Save_Items_To_Invoices writes for gathered items, are left
                    ' out.
                    Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & .Item(0, .RowCount - 1).Value & "' And TypeE <> 'X'", "Stock_G", DS)
                    ' Found is set True for each line and set False once a matching DG5 row has
                    ' taken the quantity; if it is still True after the search, a new DG5 row is
                    ' appended.
                    For X As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        Found = True
                        For Y As Integer = 0 To DG5.RowCount - 1
                            If DG5.Item(1, Y).Value = DS.Tables("Stock_G").Rows(X)("Code").ToString Then
                                ' Same unit: the signed quantity is added as it is. Different
                                ' unit: the item's units are loaded into the shared Stock_A_Type
                                ' and Stock_A_NumType variables and the quantity is rescaled into
                                ' the unit of the DG5 row; with NumType 12, adding 24 of Type2 to
                                ' a Type1 row adds 2, and adding 3 of Type1 to a Type2 row adds
                                ' 36. A unit pair matching none of the six cases adds nothing.
                                ' Column 6 is then column 3 minus column 5.
                                If DG5.Item(4, Y).Value = DS.Tables("Stock_G").Rows(X)("Type").ToString Then
                                    DG5.Item(5, Y).Value = Math.Round(Val(DG5.Item(5, Y).Value) + VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString), 3)
                                Else    'We implement a conversion
                                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & DG5.Item(1, Y).Value & "'", "StockAB", DS)
                                    Stock_A_Type1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                                    Stock_A_Type2 = DS.Tables("StockAB").Rows(0)("Type2").ToString
                                    Stock_A_Type3 = DS.Tables("StockAB").Rows(0)("GCode").ToString
                                    Stock_A_NumType1 = DS.Tables("StockAB").Rows(0)("NumType").ToString
                                    Stock_A_NumType2 = Val(DS.Tables("StockAB").Rows(0)("NoPecE").ToString)
                                    If DG5.Item(4, Y).Value = Stock_A_Type1 And DS.Tables("Stock_G").Rows(X)("Type").ToString = Stock_A_Type2 Then
                                        DG5.Item(5, Y).Value = Math.Round(Val(DG5.Item(5, Y).Value) + VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString) / Stock_A_NumType1, 3)
                                    ElseIf DG5.Item(4, Y).Value = Stock_A_Type1 And DS.Tables("Stock_G").Rows(X)("Type").ToString = Stock_A_Type3 Then   'Convert from a larger unit to a smaller unit
                                        DG5.Item(5, Y).Value = Math.Round(Val(DG5.Item(5, Y).Value) + VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString) / (Stock_A_NumType1 * Stock_A_NumType2), 3)
                                    ElseIf DG5.Item(4, Y).Value = Stock_A_Type2 And DS.Tables("Stock_G").Rows(X)("Type").ToString = Stock_A_Type1 Then    'Convert from a smaller unit to a larger unit
                                        DG5.Item(5, Y).Value = Math.Round(Val(DG5.Item(5, Y).Value) + VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString) * Stock_A_NumType1, 3)
                                    ElseIf DG5.Item(4, Y).Value = Stock_A_Type2 And DS.Tables("Stock_G").Rows(X)("Type").ToString = Stock_A_Type3 Then   'Convert from a larger unit to a smaller unit
                                        DG5.Item(5, Y).Value = Math.Round(Val(DG5.Item(5, Y).Value) + VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString) / Stock_A_NumType2, 3)
                                    ElseIf DG5.Item(4, Y).Value = Stock_A_Type3 And DS.Tables("Stock_G").Rows(X)("Type").ToString = Stock_A_Type1 Then    'Convert from a smaller unit to a larger unit   
                                        DG5.Item(5, Y).Value = Math.Round(Val(DG5.Item(5, Y).Value) + VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString) * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                                    ElseIf DG5.Item(4, Y).Value = Stock_A_Type3 And DS.Tables("Stock_G").Rows(X)("Type").ToString = Stock_A_Type2 Then    'Convert from a smaller unit to a larger unit   
                                        DG5.Item(5, Y).Value = Math.Round(Val(DG5.Item(5, Y).Value) + VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString) * Stock_A_NumType2, 3)
                                    End If
                                    DS.Tables("StockAB").Clear()
                                End If
                                DG5.Item(6, Y).Value = Math.Round(Val(DG5.Item(3, Y).Value) - Val(DG5.Item(5, Y).Value), 3)
                                Found = False    'It was not added as a new line
                                Exit For
                            End If
                        Next
                        If Found Then    'Add as a new line
                            ' New rows get a running number in the row header and 0 in column 3,
                            ' so column 6 starts as the negated quantity.
                            DG5.RowCount() += 1
                            DG5.Rows(DG5.RowCount - 1).HeaderCell.Value = DG5.RowCount.ToString
                            DG5.Item(0, DG5.RowCount - 1).Value = DS.Tables("Stock_G").Rows(X)("SGroup").ToString
                            DG5.Item(1, DG5.RowCount - 1).Value = DS.Tables("Stock_G").Rows(X)("Code").ToString
                            DG5.Item(2, DG5.RowCount - 1).Value = DS.Tables("Stock_G").Rows(X)("Name").ToString
                            DG5.Item(3, DG5.RowCount - 1).Value = 0
                            DG5.Item(4, DG5.RowCount - 1).Value = DS.Tables("Stock_G").Rows(X)("Type").ToString
                            DG5.Item(5, DG5.RowCount - 1).Value = VP * Val(DS.Tables("Stock_G").Rows(X)("Qty").ToString)
                            DG5.Item(6, DG5.RowCount - 1).Value = Math.Round(Val(DG5.Item(3, DG5.RowCount - 1).Value) - Val(DG5.Item(5, DG5.RowCount - 1).Value), 3)
                        End If
                    Next
                    DS.Tables("Stock_G").Clear()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read Discount
    ''' </summary>
    ''' <param name="Stock"></param>
    ''' <param name="SCode"></param>
    ''' <param name="SDate"></param>
    ''' <param name="NH"></param>
    ''' <returns></returns>
    Public Function Read_Discount(ByVal Stock As String, ByVal SCode As String, ByVal SDate As Date, ByVal NH As Double) As Double
        ' Looks up a dated price for item SCode in stock Stock only when NH is 0; any other NH is
        ' returned unchanged. Candidates are Stock_D rows with CodeA BB, UPrice 0 and a non-empty
        ' NumInv, matched on CodeB = SCode and Money = Stock, in date order; the first whose date
        ' is on or after SDate supplies its SolM. The test compares the two dates formatted with
        ' R_Date as strings, so the order follows the text of that format. With no qualifying row
        ' NH stays 0.
        On Error Resume Next
        If NH = 0 Then
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] <> '' And [UPrice] = 0 And [CodeA] = 'BB' And [CodeB] = '" & SCode & "' And [Money] = '" & Stock & "' Order By [Date]", "Stock_D", DS)
            For X As Integer = 0 To DS.Tables("Stock_D").Rows.Count - 1
                If Format(CDate(DS.Tables("Stock_D").Rows(X)("Date").ToString), R_Date) >= Format(SDate, R_Date) Then
                    NH = DS.Tables("Stock_D").Rows(X)("SolM").ToString  'Uprice  
                    Exit For
                End If
            Next
            DS.Tables("Stock_D").Clear()
        End If
        Return NH
    End Function

    ''' <summary>
    ''' Read Expire Date
    ''' </summary>
    ''' <param name="SCode"></param>
    ''' <returns></returns>
    Public Function Read_Expiry_Date(ByVal SCode As String) As String
        ' Returns the earliest Date2 of item SCode whose summed SNowQty1 + SNowQty2 + SNowQty3 in
        ' Stock0 is above 0, formatted for the current language, or an empty string. Rows are
        ' grouped and sorted by Date2, so with totals 0 for one date and 5 for a later one the
        ' later date is returned. Nothing is read when flag 8 of Users_Check is off.
        On Error Resume Next
        Read_Expiry_Date = ""
        If Users_Check(8) Then
            Read_To_DataSet("SELECT [Date2], Sum([SNowQty1] + [SNowQty2] + [SNowQty3]) AS QtyNow FROM [Stock0] Where [Code] = '" & SCode & "' Group By [Date2] Order By [Date2]", "Expiry", DS)
            For X As Integer = 0 To DS.Tables("Expiry").Rows.Count - 1
                If Val(DS.Tables("Expiry").Rows(X)("QtyNow").ToString) > 0 Then
                    If xLang = 0 Then
                        Read_Expiry_Date = Format(CDate(DS.Tables("Expiry").Rows(X)("Date2").ToString), "yyyy/MM/dd")   'Date
                    Else
                        Read_Expiry_Date = Format(CDate(DS.Tables("Expiry").Rows(X)("Date2").ToString), "dd/MM/yyyy")   'Date
                    End If
                    Exit For
                End If
            Next
            DS.Tables("Expiry").Clear()
        End If
    End Function

    ''' <summary>
    ''' Add To ACC_ A
    ''' </summary>
    ''' <param name="SCode"></param>
    ''' <param name="SName"></param>
    ''' <param name="Money"></param>
    ''' <returns></returns>
    Public Function Add_To_ACC_A(ByVal SCode As String, ByRef SName As String, ByVal Money As String) As Integer
        ' Returns the Number of account SCode in ACC_A, creating it when missing; SName is ByRef
        ' and receives the stored name of an existing account or the name cut to 50 characters for
        ' a new one. A new account is placed under the first NoName account, in descending code
        ' order, whose code is a prefix of SCode: for SCode 12034 with NoName accounts 120 and 12,
        ' account 120 is tried first and becomes the parent in CodeR. When no NoName code is a
        ' prefix, or SCode is empty, nothing is created and 0 is returned.
        On Error Resume Next
        Dim Added As Boolean = False, UUID5 As String = ""
        Add_To_ACC_A = 0
        If SCode <> "" Then
            Read_To_DataSet("Select [Number], [Name] From [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count = 0 Then
                ' The NoName test is written as a boolean literal for DatabaseType 1 and as the
                ' text 'True' for other database types.
                If DatabaseType = 1 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [NoName] = True Order By [Code] DESC", "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [NoName] = 'True' Order By [Code] DESC", "ACC_A", DS)
                End If
                For X As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    For Y As Integer = 1 To Len(SCode)
                        If Mid(SCode, 1, Y) = DS.Tables("ACC_A").Rows(X)("Code").ToString Then
                            ' Last_UUID_History is captured before the new record is created and
                            ' filled, and restored afterwards, so whatever those calls leave in it
                            ' is dropped; with SycVer on and LastHistoryNumber above 0, that
                            ' history row is then updated to the restored UUID, with OpenHistory
                            ' set only around the update.
                            Dim Last_UUID_History2 As String = Last_UUID_History
                            SName = Mid(SName, 1, 50)
                            Add_To_ACC_A = Add_Empty_Rec(10, "ACC_A", 0, SCode, "", UUID5)
                            ' The new account gets the payment and price-list texts at index 5 and
                            ' at the user's customer price offset by one, NoName False, the user's
                            ' part name in Kind and the parent's SNoName. The parent's Mos text
                            ' plus 1 is evaluated as a number, so a parent Mos of 2 gives 3.
                            DataUpDate("ACC_A", "[TPay] = '" & PaymentType1(5) & "', [TPayE] = '" & PaymentType2(5) & "', [NoName] = " & Change_To_String(False) & ", [TSale] = '" & UnitPrice1(Users_CusPrice + 1) & "', [TSaleE] = '" & UnitPrice2(Users_CusPrice + 1) & "', [SNoNameE] = '0', [Kind] = '" & Replace(Users_PartName, "'", "''") & "', [Name] = '" & Replace(SName.Trim, "'", "''") & "', [Money] = '" & Replace(Money, "'", "''") & "', [CodeR] = '" & Replace(DS.Tables("ACC_A").Rows(X)("Code").ToString, "'", "''") & "', [Mos] = " & DS.Tables("ACC_A").Rows(X)("Mos").ToString + 1 & ", [SNoName] = '" & DS.Tables("ACC_A").Rows(X)("SNoName").ToString & "'", " Where [UUID] = '" & UUID5 & "'", SCode, "", 0, False)
                            Last_UUID_History = Last_UUID_History2
                            If SycVer And LastHistoryNumber > 0 Then
                                OpenHistory = True
                                UpDateData(HistoryTable, "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & LastHistoryNumber)
                                OpenHistory = False
                            End If
                            Added = True
                            Exit For
                        End If
                    Next
                    If Added Then Exit For
                Next
            Else
                ' An existing account is returned without any update, and SName is overwritten
                ' with its stored name.
                Add_To_ACC_A = DS.Tables("ACC_A").Rows(0)("Number").ToString
                SName = DS.Tables("ACC_A").Rows(0)("Name").ToString
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Function

    ''' <summary>
    ''' Add To ACC_B
    ''' </summary>
    ''' <param name="SCode"></param>
    ''' <param name="SName"></param>
    ''' <param name="Money"></param>
    ''' <returns></returns>
    Public Function Add_To_ACC_B(ByVal SCode As String, ByRef SName As String, ByVal Money As String) As Integer
        ' Same creation scheme as Add_To_ACC_A for the ACC_B table: an existing code returns its
        ' Number and stored name, a missing one is added under the first NoName ACC_B account in
        ' descending code order whose code is a prefix of SCode, with CodeR set to that code and
        ' Mos to its Mos plus 1. Fewer fields are set than for ACC_A: the part name goes to Addr6
        ' and no payment or price-list texts are written.
        On Error Resume Next
        Dim Added As Boolean = False, UUID8 As String = ""
        Add_To_ACC_B = 0
        If SCode <> "" Then
            Read_To_DataSet("Select [Number], [Name] From [ACC_B] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                If DatabaseType = 1 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [NoName] = True Order By [Code] DESC", "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [NoName] = 'True' Order By [Code] DESC", "ACC_B", DS)
                End If
                For X As Integer = 0 To DS.Tables("ACC_B").Rows.Count - 1
                    For Y As Integer = 1 To Len(SCode)
                        If Mid(SCode, 1, Y) = DS.Tables("ACC_B").Rows(X)("Code").ToString Then
                            Dim Last_UUID_History2 As String = Last_UUID_History
                            SName = Mid(SName, 1, 50)
                            Add_To_ACC_B = Add_Empty_Rec(19, "ACC_B", 0, SCode, "", UUID8)
                            DataUpDate("ACC_B", "[Addr6] = '" & Replace(Users_PartName, "'", "''") & "', [NoName] = " & Change_To_String(False) & ", [Name] = '" & Replace(SName.Trim, "'", "''") & "', [Money] = '" & Replace(Money, "'", "''") & "', [CodeR] = '" & Replace(DS.Tables("ACC_B").Rows(X)("Code").ToString, "'", "''") & "', Mos = " & DS.Tables("ACC_B").Rows(X)("Mos").ToString + 1, " Where [UUID] = '" & UUID8 & "'", SCode, "", 0, False)
                            Last_UUID_History = Last_UUID_History2
                            If SycVer And LastHistoryNumber > 0 Then
                                OpenHistory = True
                                UpDateData(HistoryTable, "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & LastHistoryNumber)
                                OpenHistory = False
                            End If
                            Added = True
                            Exit For
                        End If
                    Next
                    If Added Then Exit For
                Next
            Else
                Add_To_ACC_B = DS.Tables("ACC_B").Rows(0)("Number").ToString
                SName = DS.Tables("ACC_B").Rows(0)("Name").ToString
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Function

    ''' <summary>
    ''' Add To Stock_A
    ''' </summary>
    ''' <param name="SCode"></param>
    ''' <param name="NameA"></param>
    ''' <param name="Stock"></param>
    ''' <param name="SGroup"></param>
    ''' <param name="PartName"></param>
    ''' <param name="Type1"></param>
    ''' <param name="Serial1"></param>
    ''' <param name="Money"></param>
    ''' <returns></returns>
    Public Function Add_To_Stock_A(ByVal SCode As String, NameA As String, ByVal Stock As String, ByVal SGroup As String, ByVal PartName As String, ByVal Type1 As String, ByVal Serial1 As String, ByVal Money As String, ByVal SSize As String, ByVal SColor As String) As Integer
        ' Returns the Number of item SCode in Stock_A, creating the item when missing. Before
        ' that, the stock name and the group name are looked up by name in Stock_V and Stock_W and
        ' each is added with a code from Read_SCode_Stock if absent. The item gets its code cut to
        ' 20 characters, its name cut to 50, and the unit, barcode, size and colour passed in. The
        ' value returned is the one from creating the Stock_A record, which overwrites the values
        ' assigned while adding the stock or group.
        On Error Resume Next
        Dim UUID2B As String = ""
        Add_To_Stock_A = 0
        If SCode <> "" Then
            Read_To_DataSet("Select [Number] From [Stock_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count = 0 Then
                ' As in Add_To_ACC_A, Last_UUID_History is kept aside while the records are
                ' inserted and restored before the history row is updated.
                Dim Last_UUID_History2 As String = Last_UUID_History
                '*****************Stock_V*****************
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(Stock, "'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count = 0 Then
                    Stock = Mid(Stock, 1, 50)
                    Dim SCode2 As String = Read_SCode_Stock("Stock_V")
                    Add_To_Stock_A = Add_Empty_Rec(17, "Stock_V", 0, SCode2, "", UUID2B)
                    DataUpDate("Stock_V", "[Code] = '" & SCode2 & "', [Name] = '" & Replace(Stock.Trim, "'", "''") & "'", " Where [UUID] = '" & UUID2B & "'", "", "", 0, False)
                End If
                DS.Tables("Stock_V").Clear()
                '*****************Stock_W*****************
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(SGroup, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count = 0 Then
                    SGroup = Mid(SGroup, 1, 50)
                    Dim SCode2 As String = Read_SCode_Stock("Stock_W")
                    Add_To_Stock_A = Add_Empty_Rec(17, "Stock_W", 0, SCode2, "", UUID2B)
                    DataUpDate("Stock_W", "[Code] = '" & SCode2 & "', [Name] = '" & Replace(SGroup.Trim, "'", "''") & "'", " Where [UUID] = '" & UUID2B & "'", "", "", 0, False)
                End If
                DS.Tables("Stock_W").Clear()
                '*****************Stock_A*****************
                SCode = Mid(SCode, 1, 20)
                NameA = Mid(NameA, 1, 50)
                ' Nothing values for size, colour and barcode become empty strings so the .Trim
                ' calls and the string building below have text to work on.
                If SSize Is Nothing Then SSize = ""
                If SColor Is Nothing Then SColor = ""
                If Serial1 Is Nothing Then Serial1 = ""
                Add_To_Stock_A = Add_Empty_Rec(1, "Stock_A", 0, SCode, "", UUID2B)
                DataUpDate("Stock_A", "[Code] = '" & Replace(SCode, "'", "''") & "', [NameA] = '" & Replace(NameA.Trim, "'", "''") & "', [SGroup] = '" & Replace(SGroup.Trim, "'", "''") & "', [Mensure] = '" & Replace(SSize.Trim, "'", "''") & "', [Color] = '" & Replace(SColor.Trim, "'", "''") & "', [NoTK] = '" & Replace(PartName.Trim, "'", "''") & "', [Money] = '" & Replace(Money.Trim, "'", "''") & "', [Type1] = '" & Replace(Type1.Trim, "'", "''") & "', [Serial1] = '" & Replace(Serial1, "'", "''") & "'", " Where [UUID] = '" & UUID2B & "'", SCode, "", 0, False)
                Last_UUID_History = Last_UUID_History2
                If SycVer And LastHistoryNumber > 0 Then
                    OpenHistory = True
                    UpDateData(HistoryTable, "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & LastHistoryNumber)
                    OpenHistory = False
                End If
            Else
                Add_To_Stock_A = DS.Tables("Stock_A").Rows(0)("Number").ToString
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Function

    ''' <summary>
    ''' Save Accounts To Vouchers
    ''' </summary>
    ''' <param name="Maden"></param>
    ''' <param name="Daen"></param>
    ''' <param name="SCode"></param>
    ''' <param name="SName"></param>
    ''' <param name="Ccode"></param>
    ''' <param name="Customer"></param>
    ''' <param name="Note"></param>
    ''' <param name="SNumInv"></param>
    ''' <param name="NumInv"></param>
    ''' <param name="SNumDoc"></param>
    ''' <param name="NumDoc"></param>
    ''' <param name="SType"></param>
    ''' <param name="E_Date"></param>
    ''' <param name="UUID"></param>
    ''' <param name="SNumRec"></param>
    ''' <param name="NoInv"></param>
    ''' <param name="SMoney"></param>
    ''' <param name="SolM"></param>
    ''' <param name="Send"></param>
    ''' <param name="CodeD"></param>
    ''' <param name="NCustomer"></param>
    ''' <param name="INumCode"></param>
    Public Sub Save_Accounts_To_Vouchers(ByVal Maden As Double, ByVal Daen As Double, ByVal SCode As String, ByVal SName As String, ByVal Ccode As String, ByVal Customer As String, ByVal Note As String, ByVal E_Money As String, ByVal E_SolM As Double, ByVal E_Rmoney As String, ByVal SNumInv As String, ByVal NumInv As Integer, ByVal SNumDoc As String, ByVal NumDoc As String, ByVal SType As Byte, ByVal E_Date As Date, ByVal UUID As String, ByVal SNumRec As String, ByVal NoInv As String, ByVal SMoney As String, ByVal SolM As Double, ByVal Send As Boolean, ByVal CodeD As String, ByVal NCustomer As Integer, ByVal INumCode As String, ByVal ACCD_Code As Byte)
        ' Writes one ACC_E line for account SCode with Maden and Daen under voucher UUID, numbered
        ' by NumP. The account and customer are looked up or created first through Add_To_ACC_A
        ' and Add_To_ACC_B, the invoice and document references are normalised, and when Send is
        ' True the balances are posted with Make_HR and Make_HR_A and the payment link with
        ' Ins_To_Pay. RemoveVouchersAccountsBalance replays these postings line by line with
        ' negated amounts.
        On Error Resume Next
        If SCode <> "" Then
            ' An empty line currency, or one equal to SMoney, is replaced by SMoney together with
            ' the SolM argument as its rate.
            If E_Money = "" Or E_Money = SMoney Then
                E_SolM = SolM
                E_Money = SMoney
            End If
            Dim NumACC_A As Integer, NumACC_B As Integer
            NumACC_A = Add_To_ACC_A(SCode, SName, E_Money)
            NumACC_B = Add_To_ACC_B(Ccode, Customer, E_Money)
            ' The references are cleared in cascade: an empty SNumInv or SNumDoc clears NumDoc;
            ' ACCD_Code above 0 with no NumDoc clears both prefixes; and no NumDoc resets
            ' INumCode, SType and NumInv. Example: SNumInv A, SNumDoc empty and ACCD_Code 3 leave
            ' SNumInv, SNumDoc, NumDoc and INumCode empty and SType and NumInv 0.
            If SNumInv = "" Or SNumDoc = "" Then NumDoc = ""
            If ACCD_Code > 0 And NumDoc = "" Then
                SNumInv = ""
                SNumDoc = ""
            End If
            If NumDoc = "" Then
                INumCode = ""
                SType = 0
                NumInv = 0
            End If
            ' Nothing is written when the account could not be found or created (Add_To_ACC_A
            ' returned 0), and NumP is not advanced in that case.
            If NumACC_A > 0 Then    'Impact on account numbers
                DataInsert("ACC_E", "[E_UUID], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "'" & UUID & "', " & NumP & ", '" & Replace(E_Money, "'", "''") & "', '" & E_Rmoney & "', " & E_SolM & ", '" & Replace(INumCode, "'", "''") & "', '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', " & Maden & ", " & Daen & ", '" & Replace(Note, "'", "''") & "', " & Change_To_String(False) & ", '" & Replace(SNumInv, "'", "''") & "', " & NumInv & ", '" & Replace(SNumDoc, "'", "''") & "', '" & Replace(NumDoc, "'", "''") & "', " & SType & ", " & NCustomer & ", '" & Replace(Ccode, "'", "''") & "', '" & Replace(Customer, "'", "''") & "', '" & Format(E_Date, S_Date) & "'", SNumRec, NoInv, 0, Send)
                If Send Then
                    ' The customer balance is posted through Make_HR_A with the line's own flag
                    ' when NCustomer is 0 or 2, and with the opposite flag alongside CodeD when
                    ' NCustomer is 1 or 2, so 2 posts both; a customer that could not be found or
                    ' created (NumACC_B 0) gets nothing.
                    If NumACC_B <> 0 And (NCustomer = 0 Or NCustomer = 2) Then
                        If Maden <> 0 Then
                            Make_HR_A(Maden, E_SolM, E_Money, True, Ccode, UUID, E_Date)
                        Else
                            Make_HR_A(Daen, E_SolM, E_Money, False, Ccode, UUID, E_Date)
                        End If
                    End If
                    ' A non-zero Maden is posted on SCode with the flag True; otherwise Daen is
                    ' posted with the flag False. A negative result from Make_HR shows messages 76
                    ' and 77 with the account code and name, and the rest of the posting still
                    ' runs.
                    If Maden <> 0 Then
                        If Make_HR(Maden, E_SolM, E_Money, True, SCode, UUID, E_Date) < 0 Then   'A1 string quantity 
                            MsgBox(LMessage(76) & " " & SCode & " - " & SName & " " & LMessage(77), MsgBoxStyle.Exclamation, STitle)
                        End If
                        ' CodeD receives the same amount with the opposite flag, mirroring the
                        ' line.
                        If CodeD <> "" Then
                            Make_HR(Maden, E_SolM, E_Money, False, CodeD, UUID, E_Date)
                            If NumACC_B <> 0 And (NCustomer = 1 Or NCustomer = 2) Then
                                Make_HR_A(Maden, E_SolM, E_Money, False, Ccode, UUID, E_Date)
                            End If
                        End If
                        ' The payment link is skipped when ACCD_Code is 7 or E_Rmoney carries the
                        ' ReturnDoc marker; the removal code applies the same two conditions,
                        ' reading the code from ACC_D.
                        If ACCD_Code <> 7 And E_Rmoney <> "ReturnDoc" Then Ins_To_Pay(Maden, SType, NumDoc, False, E_SolM, INumCode, UUID, E_Date, 1)
                    Else 'You can modify it later
                        If Make_HR(Daen, E_SolM, E_Money, False, SCode, UUID, E_Date) < 0 Then
                            MsgBox(LMessage(76) & " " & SCode & " - " & SName & " " & LMessage(77), MsgBoxStyle.Exclamation, STitle)
                        End If
                        If CodeD <> "" Then
                            Make_HR(Daen, E_SolM, E_Money, True, CodeD, UUID, E_Date)
                            If NumACC_B <> 0 And (NCustomer = 1 Or NCustomer = 2) Then
                                Make_HR_A(Daen, E_SolM, E_Money, True, Ccode, UUID, E_Date)
                            End If
                        End If
                        If ACCD_Code <> 7 And E_Rmoney <> "ReturnDoc" Then Ins_To_Pay(Daen, SType, NumDoc, True, E_SolM, INumCode, UUID, E_Date, 1)
                    End If
                End If
                ' A ReturnDoc line of type 1 with both prefixes calls Return_Documets with -1;
                ' RemoveVouchersAccountsBalance calls it with 1 for the same kind of line. This
                ' call is made whether or not Send is True.
                If E_Rmoney = "ReturnDoc" And SType = 1 And SNumDoc <> "" And SNumInv <> "" Then Return_Documets(NumDoc, INumCode, -1)
                ' Advanced only after a line was written, so the next line gets the next Num.
                NumP += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Save Items To Invoices
    ''' </summary>
    ''' <param name="Stock"></param>
    ''' <param name="SGroup"></param>
    ''' <param name="SCode"></param>
    ''' <param name="SName"></param>
    ''' <param name="BarCode"></param>
    ''' <param name="Mensure"></param>
    ''' <param name="SColor"></param>
    ''' <param name="Serial"></param>
    ''' <param name="Qty"></param>
    ''' <param name="SType"></param>
    ''' <param name="Discount"></param>
    ''' <param name="Uprice"></param>
    ''' <param name="VAT"></param>
    ''' <param name="TVAT"></param>
    ''' <param name="Without"></param>
    ''' <param name="Total"></param>
    ''' <param name="Note"></param>
    ''' <param name="Date1"></param>
    ''' <param name="Date2"></param>
    ''' <param name="Cost"></param>
    ''' <param name="TypeE"></param>
    ''' <param name="NumType"></param>
    ''' <param name="UUID"></param>
    ''' <param name="SDate"></param>
    ''' <param name="CodeInv"></param>
    ''' <param name="NoInv"></param>
    ''' <param name="NumInv"></param>
    ''' <param name="PartName"></param>
    ''' <param name="SMoney"></param>
    ''' <param name="SolM"></param>
    ''' <param name="RMoney"></param>
    ''' <param name="Send"></param>
    ''' <param name="BPay"></param>
    ''' <returns></returns>
    Public Function Save_Items_To_Invoices(ByVal Stock As String, ByVal SGroup As String, ByVal SCode As String, ByVal SName As String, ByVal BarCode As String,
                               ByVal Mensure As String, ByVal SColor As String, ByVal Serial As String, ByVal Qty As Double, ByVal SType As String, ByVal Discount As Double, ByVal Uprice As Double, ByVal VAT As Double, ByVal TVAT As Double,
                               ByVal Without As Double, ByVal Total As Double, ByVal Note As String, ByVal Date1 As String, ByVal Date2 As String, ByVal Cost As Double,
                               ByVal TypeE As String, ByVal NumType As Double, ByVal UUID As String, ByVal SDate As Date, ByVal CodeInv As Byte, ByVal NoInv As String,
                               ByVal NumInv As String, ByVal PartName As String, ByVal SMoney As String, ByVal SolM As Double, ByVal RMoney As String, ByVal Send As Boolean, ByVal BPay As String,
                               ByVal STotal As Double, ByVal SolOther As Double, ByVal SolH As Double, ByVal MVAT As Double, ByVal CodeA As String, ByVal NameA As String, ByVal IsSaveUPrice As Boolean) As Double
        ' Saves one invoice line to Stock_G under invoice UUID and applies its stock effect. For a
        ' line with a code it makes sure the item exists, takes name, group and unit from StockAB,
        ' expands gathered items through Add_Items_Gather or Add_Items_Gather11 around a summary
        ' row, and posts balances through Add_Items_Balance or Add_Items_Balance11, choosing by
        ' flag 11. Depending on CodeInv it then writes extra Stock_G rows, a Stock_D price row and
        ' Stock_C barcode entries. The result variable starts at 0 and is passed to the gather and
        ' balance helpers.
        On Error Resume Next
        Dim CSerial As String = Serial, Gather As Boolean = False
        Save_Items_To_Invoices = 0
        If SCode <> "" Or SName <> "" Then
            ' The shared CostPrice starts as the Cost argument; the SolRet column of the main row
            ' takes whatever CostPrice holds after the balance helpers, except that a zero Uprice
            ' puts Cost back.
            CostPrice = Cost
            ' Empty dates default to the invoice date SDate; given dates are parsed and
            ' reformatted with S_Date so both are stored in one format.
            If Date1 = "" Then
                Date1 = Format(SDate, S_Date)
            Else
                Date1 = Format(CDate(Date1), S_Date)
            End If
            If Date2 = "" Then
                Date2 = Format(SDate, S_Date)
            Else
                Date2 = Format(CDate(Date2), S_Date)
            End If
            ' X marks the extra rows this method writes itself (the gather summary and the extra
            ' rows for CodeInv 18 and 20 to 22), which the removal code and Add_To_Contract_DG34
            ' tell apart by TypeE X, so a caller's X is stored as empty instead.
            If TypeE = "X" Then TypeE = ""
            ' A line with only a name skips item creation, unit checks, gather expansion and
            ' balance posting and is stored as text by the main insert below.
            If SCode <> "" Then
                Add_To_Stock_A(SCode, SName, Stock, SGroup, PartName, SType, BarCode, SMoney, Mensure, SColor)
                ' With flag 11 off the serial is stored as its numeric value and the unit factor
                ' joined by *, for example 3*12; the removal code reads it back with Val, which
                ' stops at the * and yields 3.
                If Not Users_Check(11) Then CSerial = Val(Serial) & "*" & NumType
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "StockAB", DS)
                ' A group of * keeps the name given by the caller; any other line takes the item's
                ' stored name, and the group always comes from the item.
                If SGroup <> "*" Then SName = DS.Tables("StockAB").Rows(0)("NameA").ToString
                SGroup = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                ' A unit name belonging to none of the item's three units is replaced by the
                ' default unit, the user's setting first and the item's NumG otherwise.
                If SType <> DS.Tables("StockAB").Rows(0)("Type1").ToString And SType <> DS.Tables("StockAB").Rows(0)("Type2").ToString And SType <> DS.Tables("StockAB").Rows(0)("GCode").ToString Then
                    Dim DefUnits As Integer
                    If Users_DefUnits > 0 Then
                        DefUnits = Users_DefUnits - 1
                    Else
                        DefUnits = DS.Tables("StockAB").Rows(0)("NumG").ToString
                    End If
                    If DefUnits = 0 Then
                        SType = DS.Tables("StockAB").Rows(0)("Type1").ToString
                    ElseIf DefUnits = 1 Then
                        SType = DS.Tables("StockAB").Rows(0)("Type2").ToString
                    ElseIf DefUnits = 2 Then
                        SType = DS.Tables("StockAB").Rows(0)("GCode").ToString
                    End If
                End If
                ' For CodeInv 16 to 18 the line's VAT is passed on as MVAT.
                If CodeInv >= 16 And CodeInv <= 18 Then MVAT = VAT
                ' The item's Gather text converts to Boolean; for CodeInv 16 to 19 an item with
                ' B_OSale2 equal to 1 counts as gathered too.
                Gather = DS.Tables("StockAB").Rows(0)("Gather").ToString
                If Not Gather And CodeInv >= 16 And CodeInv <= 19 And Val(DS.Tables("StockAB").Rows(0)("B_OSale2").ToString) = 1 Then
                    Gather = True
                End If
                ' And binds tighter than Or, so the test reads: CodeInv not 0, 2 or 4 and below
                ' 10, or CodeInv 16 with VAT 0, or CodeInv 39. Gathered items are therefore
                ' expanded for CodeInv 1, 3, 5 to 9, 39, and 16 with VAT 0.
                If Gather And (CodeInv <> 0 And CodeInv <> 2 And CodeInv <> 4 And CodeInv < 10 Or (CodeInv = 16 And VAT = 0) Or CodeInv = 39) Then
                    ' The gather helper is called twice: first with an empty unit and False before
                    ' the summary row, then with the unit and True after it; between the calls the
                    ' result variable passed to it is turned into a per-unit value.
                    If Users_Check(11) Then
                        Add_Items_Gather(UUID, CodeInv, NoInv, NumInv, SMoney, SolM, RMoney, Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock, "", Qty, False, Save_Items_To_Invoices, True, SDate, BPay, Date1, Date2)
                    Else
                        Add_Items_Gather11(UUID, CodeInv, NoInv, NumInv, SMoney, SolM, RMoney, Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock, "", Qty, False, Save_Items_To_Invoices, True, SDate, BPay, Val(Serial), Date1, Date2)
                    End If
                    ' Per-unit value = result / Qty rounded to Users_Digits: a result of 300 for
                    ' Qty 4 gives 75, stored as UPrice with Total 4 × 75 = 300. A zero Qty gives 0
                    ' instead of dividing.
                    If Qty <> 0 Then
                        Save_Items_To_Invoices = Math.Round(Save_Items_To_Invoices / Qty, Users_Digits)
                    Else
                        Save_Items_To_Invoices = 0
                    End If
                    ' The summary row has TypeE X, zero discount, VAT, TVAT and SolRet, and Gather
                    ' True; RemoveItemsAndAccountsBalance sends rows of this kind to the gather
                    ' removal helpers.
                    DataInsert("Stock_G", "[G_UUID], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "'" & UUID & "', " & NumP & ", '" & Replace(Stock, "'", "''") & "', '" & Replace(SGroup, "'", "''") & "', " & BPay & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', '" & Replace(CSerial, "'", "''") & "', '" & Replace(BarCode, "'", "''") & "', '" & Replace(Note, "'", "''") & "', '" & Replace(Mensure, "'", "''") & "', '" & Replace(SColor, "'", "''") & "', '" & Date1 & "', '" & Date2 & "', '" & Replace(SType, "'", "''") & "', 'X', 0, 0, " & Qty & ", " & Save_Items_To_Invoices & ", " & Math.Round(Qty * Save_Items_To_Invoices, Users_Digits) & ", 0, 0, " & Change_To_String(True), NumInv, NoInv, CodeInv, Send)
                    If Users_Check(11) Then
                        Add_Items_Gather(UUID, CodeInv, NoInv, NumInv, SMoney, SolM, RMoney, Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock, SType, Qty, True, Save_Items_To_Invoices, True, SDate, BPay, Date1, Date2)
                    Else
                        Add_Items_Gather11(UUID, CodeInv, NoInv, NumInv, SMoney, SolM, RMoney, Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock, SType, Qty, True, Save_Items_To_Invoices, True, SDate, BPay, Val(Serial), Date1, Date2)
                    End If
                    ' The summary row used the current NumP, so it is advanced before the main row
                    ' below is inserted.
                    NumP += 1
                End If
                ' Stock balance is posted for CodeInv 0 to 10, 16 to 18, 38 and 39, the same
                ' ranges for which RemoveItemsAndAccountsBalance reverses line balances.
                If Users_Check(11) And (CodeInv <= 10 Or (CodeInv >= 16 And CodeInv <= 18) Or CodeInv = 38 Or CodeInv = 39) Then
                    Add_Items_Balance(CodeInv, SMoney, SolM, RMoney, Send, SCode, SType, Qty, Uprice, Without, Save_Items_To_Invoices, UUID, SDate, STotal, SolOther, SolH, MVAT)
                ElseIf Not Users_Check(11) And (CodeInv <= 10 Or (CodeInv >= 16 And CodeInv <= 18) Or CodeInv = 38 Or CodeInv = 39) Then
                    Add_Items_Balance11(CodeInv, SMoney, SolM, RMoney, Send, SCode, SType, Qty, Uprice, Without, Save_Items_To_Invoices, UUID, SDate, STotal, SolOther, SolH, MVAT, Val(Serial))
                End If
                If Uprice = 0 Then CostPrice = Cost
            End If
            ' The main row goes in for coded and name-only lines alike, with the caller's TypeE
            ' and amounts and the current CostPrice as SolRet.
            DataInsert("Stock_G", "[G_UUID], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "'" & UUID & "', " & NumP & ", '" & Replace(Stock, "'", "''") & "', '" & Replace(SGroup, "'", "''") & "', " & BPay & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', '" & Replace(CSerial, "'", "''") & "', '" & Replace(BarCode, "'", "''") & "', '" & Replace(Note, "'", "''") & "', '" & Replace(Mensure, "'", "''") & "', '" & Replace(SColor, "'", "''") & "', '" & Date1 & "', '" & Date2 & "', '" & Replace(SType, "'", "''") & "', '" & Replace(TypeE, "'", "''") & "', " & Discount & ", " & VAT & ", " & Qty & ", " & Uprice & ", " & Total & ", " & TVAT & ", " & CostPrice & ", " & Change_To_String(Gather), NumInv, NoInv, CodeInv, Send)
            ' With flag 11 on, CodeInv 18 also writes a second row in the next smaller unit with
            ' quantity scaled and negated and total negated: 2 of Type1 with NumType 12 gives -24
            ' of Type2, and Type2 goes to GCode with NoPecE. TVAT is reused to hold the factor,
            ' and the row and its balance are added only when it is non-zero. This row has TypeE
            ' X, which RemoveItemsAndAccountsBalance still reverses through the balance path
            ' because CodeInv is 18.
            If Users_Check(11) And CodeInv = 18 Then    'Exchange
                If SType = DS.Tables("StockAB").Rows(0)("Type1").ToString Then
                    SType = DS.Tables("StockAB").Rows(0)("Type2").ToString
                    TVAT = Val(DS.Tables("StockAB").Rows(0)("NumType").ToString)
                ElseIf SType = DS.Tables("StockAB").Rows(0)("Type2").ToString Then
                    SType = DS.Tables("StockAB").Rows(0)("GCode").ToString
                    TVAT = Val(DS.Tables("StockAB").Rows(0)("NoPecE").ToString)
                End If
                If TVAT <> 0 Then
                    NumP += 1
                    Qty = -Math.Round(Qty * TVAT, 3)
                    Total = -Total
                    DataInsert("Stock_G", "[G_UUID], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "'" & UUID & "', " & NumP & ", '" & Replace(Stock, "'", "''") & "', '" & Replace(SGroup, "'", "''") & "', " & BPay & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', '" & Replace(CSerial, "'", "''") & "', '" & Replace(BarCode, "'", "''") & "', '" & Replace(Note, "'", "''") & "', '" & Replace(Mensure, "'", "''") & "', '" & Replace(SColor, "'", "''") & "', '" & Date1 & "', '" & Date2 & "', '" & Replace(SType, "'", "''") & "', 'X', " & Discount & ", " & VAT & ", " & Qty & ", " & Uprice & ", " & Total & ", 0, " & CostPrice & ", " & Change_To_String(Gather), NumInv, NoInv, CodeInv, Send)
                    Add_Items_Balance(CodeInv, SMoney, SolM, RMoney, Send, SCode, SType, Qty, Uprice, Without, Save_Items_To_Invoices, UUID, SDate, STotal, SolOther, SolH, MVAT)
                End If
            ElseIf CodeInv = 20 Or CodeInv = 21 Or CodeInv = 22 Then
                NumP += 1
                DataInsert("Stock_G", "[G_UUID], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "'" & UUID & "', " & NumP & ", '" & Replace(CodeA, "'", "''") & "', '" & Replace(SGroup, "'", "''") & "', " & BPay & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', '" & Replace(CSerial, "'", "''") & "', '" & Replace(BarCode, "'", "''") & "', '" & Replace(Note, "'", "''") & "', '" & Replace(Mensure, "'", "''") & "', '" & Replace(SColor, "'", "''") & "', '" & Date1 & "', '" & Date2 & "', '" & Replace(SType, "'", "''") & "', 'X', " & Discount & ", " & VAT & ", " & Qty & ", " & Uprice & ", " & Total & ", 0, " & CostPrice & ", " & Change_To_String(Gather), NumInv, NoInv, CodeInv, Send)
            End If
            ' A price history row goes to Stock_D for a non-zero price when IsSaveUPrice is set
            ' and TypeE is not G; RemoveItemsAndAccountsBalance deletes Stock_D rows by the
            ' invoice UUID stored here in NumInv.
            If Uprice <> 0 And IsSaveUPrice And TypeE <> "G" Then DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & UUID & "', '" & Replace(CodeA, "'", "''") & "', '" & Replace(SCode, "'", "''") & "', '" & Format(SDate, S_Date) & "', " & Uprice & ", '" & Replace(SMoney, "'", "''") & "', " & SolM & ", '" & Replace(SType, "'", "''") & "'", NumInv, NoInv, 0, False)
            ' For CodeInv 0, 4 and 38 a barcode equal to none of the item's three own codes is
            ' registered once in Stock_C, with Color holding the barcode, NumCode 0 and Type 0, 1
            ' or 2 for the unit it was saved in. The NumCode 0 keeps these rows out of gather
            ' expansion, and Read_From_Stock_A handles such barcodes by choosing the unit from K.
            If CodeInv = 0 Or CodeInv = 4 Or CodeInv = 38 Then   'Lists 4 Codes Serial Numbers
                If BarCode <> "" And BarCode <> DS.Tables("StockAB").Rows(0)("Serial1").ToString And BarCode <> DS.Tables("StockAB").Rows(0)("Serial2").ToString And BarCode <> DS.Tables("StockAB").Rows(0)("NoTKE").ToString Then    '***Enter the code in the List
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(BarCode, "'", "''") & "' And [Code] = '" & Replace(SCode, "'", "''") & "'", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count = 0 Then
                        If DS.Tables("StockAB").Rows(0)("Type1").ToString = SType Then
                            DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & DS.Tables("StockAB").Rows(0)("UUID").ToString & "', 0, '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', '', '" & Replace(BarCode, "'", "''") & "', '0', 0, '', 0, 0", SCode, "", 0, False)
                        ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = SType Then
                            DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & DS.Tables("StockAB").Rows(0)("UUID").ToString & "', 0, '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', '', '" & Replace(BarCode, "'", "''") & "', '1', 0, '', 0, 0", SCode, "", 0, False)
                        ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = SType Then
                            DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & DS.Tables("StockAB").Rows(0)("UUID").ToString & "', 0, '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', '', '" & Replace(BarCode, "'", "''") & "', '2', 0, '', 0, 0", SCode, "", 0, False)
                        End If
                    End If
                    DS.Tables("Stock_C").Clear()
                End If
            ElseIf CodeInv = 14 And BarCode <> "" Then
                ' CodeInv 14 keys the barcode entry also by Mensure = CodeA: a new entry stores
                ' the price and NameA, while an existing one only has UPrice updated for the row
                ' whose Type matches the unit index.
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(BarCode, "'", "''") & "' And [Code] = '" & Replace(SCode, "'", "''") & "' And [Mensure] = '" & Replace(CodeA, "'", "''") & "'", "Stock_C", DS)
                If DS.Tables("Stock_C").Rows.Count = 0 Then
                    If DS.Tables("StockAB").Rows(0)("Type1").ToString = SType Then
                        DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & DS.Tables("StockAB").Rows(0)("UUID").ToString & "', 0, '" & Replace(SCode, "'", "''") & "', '" & Replace(NameA, "'", "''") & "', '" & Replace(CodeA, "'", "''") & "', '" & Replace(BarCode, "'", "''") & "', '0', 0, '', " & Uprice & ", 0", SCode, "", 0, False)
                    ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = SType Then
                        DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & DS.Tables("StockAB").Rows(0)("UUID").ToString & "', 0, '" & Replace(SCode, "'", "''") & "', '" & Replace(NameA, "'", "''") & "', '" & Replace(CodeA, "'", "''") & "', '" & Replace(BarCode, "'", "''") & "', '1', 0, '', " & Uprice & ", 0", SCode, "", 0, False)
                    ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = SType Then
                        DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & DS.Tables("StockAB").Rows(0)("UUID").ToString & "', 0, '" & Replace(SCode, "'", "''") & "', '" & Replace(NameA, "'", "''") & "', '" & Replace(CodeA, "'", "''") & "', '" & Replace(BarCode, "'", "''") & "', '2', 0, '', " & Uprice & ", 0", SCode, "", 0, False)
                    End If
                Else 'To update the selling price
                    If DS.Tables("StockAB").Rows(0)("Type1").ToString = SType Then
                        DataUpDate("Stock_C", "[UPrice] = " & Uprice, " Where [Color] = '" & Replace(BarCode, "'", "''") & "' And [Code] = '" & Replace(SCode, "'", "''") & "' And [Mensure] = '" & Replace(CodeA, "'", "''") & "' And [Type] = '0'", SCode, "", 0, False)
                    ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = SType Then
                        DataUpDate("Stock_C", "[UPrice] = " & Uprice, " Where [Color] = '" & Replace(BarCode, "'", "''") & "' And [Code] = '" & Replace(SCode, "'", "''") & "' And [Mensure] = '" & Replace(CodeA, "'", "''") & "' And [Type] = '1'", SCode, "", 0, False)
                    ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = SType Then
                        DataUpDate("Stock_C", "[UPrice] = " & Uprice, " Where [Color] = '" & Replace(BarCode, "'", "''") & "' And [Code] = '" & Replace(SCode, "'", "''") & "' And [Mensure] = '" & Replace(CodeA, "'", "''") & "' And [Type] = '2'", SCode, "", 0, False)
                    End If
                End If
                DS.Tables("Stock_C").Clear()
            ElseIf CodeInv = 10 Then
                ' CodeInv 10 records CodeA in the Color column of the item's Stock_B row.
                DataUpDate("Stock_B", "[Color] = '" & Replace(CodeA, "'", "''") & "'", " Where [Code] = '" & Replace(SCode, "'", "''") & "'", "", "", 0, False)
            End If
            ' All tables of the shared DS are cleared and NumP is advanced for the next line.
            DS.Clear()
            NumP += 1
        End If
    End Function

    ''' <summary>
    ''' Save Documents To Movements
    ''' </summary>
    ''' <param name="DocNoInv"></param>
    ''' <param name="SNumDoc"></param>
    ''' <param name="Amount"></param>
    ''' <param name="Database"></param>
    ''' <param name="K_UUID"></param>
    ''' <param name="NumInv"></param>
    ''' <param name="NoInv"></param>
    ''' <param name="CodeInv"></param>
    ''' <param name="SDate"></param>
    ''' <param name="SolM"></param>
    ''' <param name="Send"></param>
    ''' <param name="UUID"></param>
    ''' <param name="Code2"></param>
    ''' <param name="Name2"></param>
    Public Sub Save_Documents_To_Movements(ByVal DocNoInv As String, ByVal SNumDoc As String, ByVal Amount As Double, ByVal Database As String, ByVal K_UUID As String, ByVal NumInv As String, ByVal NoInv As String, ByVal CodeInv As Integer, ByVal SDate As Date, ByVal SolM As Double, ByVal Send As Boolean, ByVal UUID As String, ByVal Code2 As String, ByVal Name2 As String)
        ' Links a movement UUID to a document K_UUID with an ACC_T row whose NumDoc holds K_UUID,
        ' Amount the amount and Note the source Database name; with Send the document balance is
        ' applied through Add_Doc_Balance. RemoveMovementsBalance reads these rows back and passes
        ' Amount, NumDoc and Note to Remove_Doc_Balance. Nothing is written unless both SNumDoc
        ' and DocNoInv are non-empty.
        On Error Resume Next
        If SNumDoc <> "" And DocNoInv <> "" Then
            DataInsert("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'" & UUID & "', " & NumP & ", 0, '" & K_UUID & "', " & Amount & ", '" & Database & "'", NumInv, NoInv, CodeInv, Send)
            If Send Then Add_Doc_Balance(CodeInv, SDate, SolM, Amount, UUID, Code2, Name2, Database, K_UUID)
            NumP += 1
        End If
    End Sub

    ''' <summary>
    ''' Save Contract Link
    ''' </summary>
    ''' <param name="ContractNo"></param>
    ''' <param name="L_UUID"></param>
    ''' <param name="CoD"></param>
    ''' <param name="NumInv"></param>
    ''' <param name="NoInv"></param>
    ''' <param name="F_UUID"></param>
    Public Sub Save_ContractLink(ByVal ContractNo As String, ByVal L_UUID As String, ByVal CoD As String, ByVal NumInv As String, ByVal NoInv As String, ByVal F_UUID As String)
        ' Writes the two halves of a contract link, both with SDesc = F_UUID: a Num -8 row in the
        ' contract's database CoD whose Note holds DataName, and a Num -7 row in the current
        ' database whose Note holds CoD. The connection is switched to CoD only when it differs
        ' from DataName and is switched back before the second insert. RemoveContractLink uses the
        ' Note of the -7 row to reach the other database.
        On Error Resume Next
        If ContractNo <> "" Then
            If DataName <> CoD Then Check_DatabaseName(CoD, True)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & L_UUID & "', -8, '" & F_UUID & "', 0, '" & DataName & "'", NumInv, NoInv, 0, False)
            If DataName <> CoD Then GeneralConnection(DataName, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & L_UUID & "', -7, '" & F_UUID & "', 0, '" & CoD & "'", NumInv, NoInv, 0, False)
        End If
    End Sub

    ''' <summary>
    ''' Remove Vouchers Accounts Balance
    ''' </summary>
    ''' <param name="UUID"></param>
    ''' <param name="ACC_D_NumB"></param>
    ''' <returns></returns>
    Public Function RemoveVouchersAccountsBalance(ByRef UUID As String, ByRef ACC_D_NumB As Integer, ByVal RMoney As String) As String
        ' Reverses and deletes the ACC_E lines of voucher UUID. When the ACC_D header exists and
        ' was sent, each line is replayed through Make_HR, Make_HR_A and Ins_To_Pay with its
        ' amount negated and the flags Save_Accounts_To_Vouchers used. A non-empty RMoney limits
        ' both reversal and delete to lines with that RMoney. Returns the header's NumRec, also
        ' left in tTPay, and sets ACC_D_NumB to its NumB; a missing header gives -1 and Add New
        ' ACC_D, an empty UUID gives -1 and an empty string.
        On Error Resume Next
        If UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            If DS.Tables("ACC_D").Rows.Count <> 0 Then
                ' tNoInv and tTPay are shared variables that DataDelete receives below, so they
                ' are set from the header before any delete.
                tNoInv = DS.Tables("ACC_D").Rows(0)("NoInv").ToString
                tTPay = DS.Tables("ACC_D").Rows(0)("NumRec").ToString
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
                ' Send is stored as text and converted to Boolean here; lines of an unsent voucher
                ' are deleted without any reversal.
                Dim Send As Boolean = DS.Tables("ACC_D").Rows(0)("Send").ToString
                If Send Then
                    If RMoney <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID & "' And [RMoney] = '" & RMoney & "' Order By [Num]", "ACC_E", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & UUID & "' Order By Num", "ACC_E", DS)
                    End If
                    For X As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                        If Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString) <> 0 Then
                            ' Lines with a non-zero Maden are reversed with Maden negated and the
                            ' flags of that path (True for the account, False for CodeD); other
                            ' lines with Daen negated and the opposite flags. The NCustomer rules
                            ' for 0, 1 and 2 are the same as when saving.
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_E").Rows(X)("Code").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            If DS.Tables("ACC_E").Rows(X)("CCode").ToString <> "" And (DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 0 Or DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 2) Then
                                Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            End If
                            If DS.Tables("ACC_D").Rows(0)("CodeD").ToString <> "" Then
                                Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_D").Rows(0)("CodeD").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                                If DS.Tables("ACC_E").Rows(X)("CCode").ToString <> "" And (DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 1 Or DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 2) Then
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                                End If
                            End If
                            If Val(DS.Tables("ACC_D").Rows(0)("Code").ToString) <> 7 And DS.Tables("ACC_E").Rows(X)("RMoney").ToString <> "ReturnDoc" Then Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("Type").ToString), DS.Tables("ACC_E").Rows(X)("NumDoc").ToString, False, Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("NumCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString, -1)
                        Else
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_E").Rows(X)("Code").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            If DS.Tables("ACC_E").Rows(X)("CCode").ToString <> "" And (DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 0 Or DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 2) Then
                                Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            End If
                            If DS.Tables("ACC_D").Rows(0)("CodeD").ToString <> "" Then
                                Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_D").Rows(0)("CodeD").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                                If DS.Tables("ACC_E").Rows(X)("CCode").ToString <> "" And (DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 1 Or DS.Tables("ACC_E").Rows(X)("NCustomer").ToString = 2) Then
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                                End If
                            End If
                            If Val(DS.Tables("ACC_D").Rows(0)("Code").ToString) <> 7 And DS.Tables("ACC_E").Rows(X)("RMoney").ToString <> "ReturnDoc" Then Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("Type").ToString), DS.Tables("ACC_E").Rows(X)("NumDoc").ToString, True, Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("NumCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString, -1)
                        End If
                        ' Return_Documets is called with 1 here, undoing the -1 passed when the
                        ' line was saved.
                        If DS.Tables("ACC_E").Rows(X)("RMoney").ToString = "ReturnDoc" And Val(DS.Tables("ACC_E").Rows(X)("Type").ToString) = 1 And DS.Tables("ACC_E").Rows(X)("SNumDoc").ToString <> "" And DS.Tables("ACC_E").Rows(X)("SNumInv").ToString <> "" Then Return_Documets(DS.Tables("ACC_E").Rows(X)("NumDoc").ToString, DS.Tables("ACC_E").Rows(X)("NumCode").ToString, 1)
                    Next
                    DS.Tables("ACC_E").Clear()
                End If
                If RMoney <> "" Then
                    DataDelete("ACC_E", " Where [RMoney] = '" & RMoney & "' And E_UUID = '" & UUID & "'", tTPay, tNoInv, 0, Send)
                Else
                    DataDelete("ACC_E", " Where [E_UUID] = '" & UUID & "'", tTPay, tNoInv, 0, Send)
                End If
            Else
                ACC_D_NumB = -1
                tTPay = "Add New ACC_D"
            End If
            DS.Clear()
        Else
            ACC_D_NumB = -1
            tTPay = ""
        End If
        Return tTPay
    End Function

    ''' <summary>
    ''' Remove Items And Accounts Balance
    ''' </summary>
    ''' <param name="UUID"></param>
    ''' <returns></returns>
    Public Function RemoveItemsAndAccountsBalance(UUID As String, ByRef ACC_D_NumB As Integer, ByVal SolPay As Double, ByVal IsRMoney As Boolean) As Double
        ' Reverses what invoice UUID posted and deletes its detail rows, returning SolPay minus
        ' the invoice's SolD. The Stock_F header gives CodeInv, Send and currency; for CodeInv 0
        ' to 10, 16 to 18, 38 and 39 each Stock_G line is reversed through the balance or gather
        ' removal helper chosen by flag 11. Stock_G rows are then deleted except for CodeInv 33 to
        ' 37, Stock_D price rows for CodeInv below 23, 38 and 39, and the ACC_E lines when an
        ' ACC_D header exists, after their balances are reversed if it was sent.
        On Error Resume Next
        If UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
            tTPay = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            tNoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            Dim Send As Boolean = DS.Tables("Stock_F").Rows(0)("Send").ToString
            Dim VP As Integer = Val(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString)
            If (VP >= 0 And VP <= 10) Or (VP >= 16 And VP <= 18) Or (VP >= 38 And VP <= 39) Then
                Read_To_DataSet("SELECT * FROM [Stock_G] Where G_UUID = '" & UUID & "' Order By [Num]", "Stock_G", DS)
                For X As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' Ordinary lines, and for CodeInv 18 also the TypeE X rows, go to the balance
                    ' removal; other TypeE X rows are gather summaries and go to the gather
                    ' removal, matching how Save_Items_To_Invoices wrote them.
                    If (DS.Tables("Stock_G").Rows(X)("TypeE").ToString = "X" And VP = 18) Or DS.Tables("Stock_G").Rows(X)("TypeE").ToString <> "X" Then
                        If Users_Check(11) Then
                            ' The amount passed is Total minus TVAT; the two texts are converted
                            ' and subtracted as numbers. The variants ending in 11 also get the
                            ' serial read with Val, which stops at the * in values like 3*12.
                            Remove_Items_Balance(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString, DS.Tables("Stock_G").Rows(X)("VAT").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("RMoney").ToString, DS.Tables("Stock_F").Rows(0)("Total").ToString, DS.Tables("Stock_F").Rows(0)("SolNet").ToString, DS.Tables("Stock_F").Rows(0)("SolOther").ToString, DS.Tables("Stock_F").Rows(0)("SolH").ToString, DS.Tables("Stock_F").Rows(0)("MVAT").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(X)("Code").ToString, DS.Tables("Stock_G").Rows(X)("Type").ToString, DS.Tables("Stock_G").Rows(X)("Qty").ToString, DS.Tables("Stock_G").Rows(X)("Total").ToString - DS.Tables("Stock_G").Rows(X)("TVAT").ToString, DS.Tables("Stock_G").Rows(X)("SolRet").ToString, DS.Tables("Stock_F").Rows(0)("UUID").ToString)
                        Else
                            Remove_Items_Balance11(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString, DS.Tables("Stock_G").Rows(X)("VAT").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("RMoney").ToString, DS.Tables("Stock_F").Rows(0)("Total").ToString, DS.Tables("Stock_F").Rows(0)("SolNet").ToString, DS.Tables("Stock_F").Rows(0)("SolOther").ToString, DS.Tables("Stock_F").Rows(0)("SolH").ToString, DS.Tables("Stock_F").Rows(0)("MVAT").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(X)("Code").ToString, DS.Tables("Stock_G").Rows(X)("Type").ToString, DS.Tables("Stock_G").Rows(X)("Qty").ToString, DS.Tables("Stock_G").Rows(X)("Total").ToString - DS.Tables("Stock_G").Rows(X)("TVAT").ToString, DS.Tables("Stock_G").Rows(X)("SolRet").ToString, DS.Tables("Stock_F").Rows(0)("UUID").ToString, Val(DS.Tables("Stock_G").Rows(X)("Serial").ToString))
                        End If
                    Else
                        If Users_Check(11) Then
                            Remove_Items_Gather(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(X)("Code").ToString, DS.Tables("Stock_G").Rows(X)("Type").ToString, DS.Tables("Stock_G").Rows(X)("Qty").ToString, DS.Tables("Stock_G").Rows(X)("Total").ToString, DS.Tables("Stock_G").Rows(X)("Gather").ToString, DS.Tables("Stock_F").Rows(0)("UUID").ToString)
                        Else
                            Remove_Items_Gather11(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, DS.Tables("Stock_F").Rows(0)("SolM").ToString, DS.Tables("Stock_F").Rows(0)("Send").ToString, DS.Tables("Stock_G").Rows(X)("Code").ToString, DS.Tables("Stock_G").Rows(X)("Type").ToString, DS.Tables("Stock_G").Rows(X)("Qty").ToString, DS.Tables("Stock_G").Rows(X)("Total").ToString, DS.Tables("Stock_G").Rows(X)("Gather").ToString, DS.Tables("Stock_F").Rows(0)("UUID").ToString, Val(DS.Tables("Stock_G").Rows(X)("Serial").ToString))
                        End If
                    End If
                Next
                DS.Tables("Stock_G").Clear()
            End If
            If VP < 33 Or VP > 37 Then DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", tTPay, tNoInv, VP, Send)
            ' Only price rows with a non-empty CodeB and a NumInv other than 0 that equals the
            ' invoice UUID are deleted.
            If VP < 23 Or VP = 38 Or VP = 39 Then DataDelete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> '0' And [NumInv] = '" & UUID & "'", tTPay, tNoInv, 0, False) 'When deleting an old invoice
            ' From here Send comes from the ACC_D header, so the ACC_E reversal and delete follow
            ' the voucher rather than the invoice.
            If DS.Tables("ACC_D").Rows.Count <> 0 Then
                Send = DS.Tables("ACC_D").Rows(0)("Send").ToString
                If Send Then
                    ' With IsRMoney False the lines whose RMoney is Expenses are neither reversed
                    ' nor deleted, so they stay under the UUID.
                    If IsRMoney Then
                        Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & UUID & "' Order By [Num]", "ACC_E", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    End If
                    For X As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                        If Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString) <> 0 Then
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_E").Rows(X)("Code").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            ' Unlike RemoveVouchersAccountsBalance, Make_HR_A is called for every
                            ' line with its CCode, without the NCustomer checks, and there is no
                            ' CodeD or ReturnDoc handling.
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("Type").ToString), DS.Tables("ACC_E").Rows(X)("NumDoc").ToString, False, Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("NumCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString, -1)
                        Else
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_E").Rows(X)("Code").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("Type").ToString), DS.Tables("ACC_E").Rows(X)("NumDoc").ToString, True, Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("NumCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString, -1)
                        End If
                    Next
                    DS.Tables("ACC_E").Clear()
                End If
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
            Else
                ACC_D_NumB = -1
            End If
            ' SolPay is returned reduced by the invoice's SolD: 500 and 120 give 380.
            SolPay = SolPay - Val(DS.Tables("Stock_F").Rows(0)("SolD").ToString)
            DS.Tables("ACC_D").Clear()
            DS.Tables("Stock_F").Clear()
            ' ACC_E lines are deleted only when a header existed; ACC_D_NumB -1 means there was
            ' none.
            If IsRMoney And ACC_D_NumB <> -1 Then
                DataDelete("ACC_E", " Where [E_UUID] = '" & UUID & "'", tTPay, tNoInv, 0, Send)
            ElseIf ACC_D_NumB <> -1 Then
                DataDelete("ACC_E", " Where [RMoney] <> 'Expenses' And E_UUID = '" & UUID & "'", tTPay, tNoInv, 0, Send)
            End If
        End If
        Return SolPay
    End Function

    ''' <summary>
    ''' Remove Accounts Balance
    ''' </summary>
    ''' <param name="UUID"></param>
    Public Sub RemoveAccountsBalance(ByVal UUID As String, ByRef ACC_D_NumB As Integer, ByVal IsRMoney As Boolean)
        ' Same scheme as RemoveItemsAndAccountsBalance for a Stock_L record: its Stock_M lines are
        ' deleted first without any balance reversal; then, when an ACC_D header exists and was
        ' sent, each ACC_E line is reversed with negated amounts, and the lines are deleted with
        ' or without the Expenses rows according to IsRMoney. ACC_D_NumB gets the header's NumB,
        ' or -1 when there is none.
        On Error Resume Next
        If UUID <> "" Then
            Dim Send As Boolean = False
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & UUID & "'", "ACC_D", DS)
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & UUID & "'", "Stock_L", DS)
            tTPay = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
            tNoInv = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
            DataDelete("Stock_M", " Where [M_UUID] = '" & UUID & "'", tTPay, tNoInv, 0, False)  'Delete Old Items In Movements  
            If DS.Tables("ACC_D").Rows.Count <> 0 Then
                Send = DS.Tables("ACC_D").Rows(0)("Send").ToString
                If Send Then
                    If IsRMoney Then
                        Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & UUID & "' Order By [Num]", "ACC_E", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    End If
                    For X As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                        If Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString) <> 0 Then
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_E").Rows(X)("Code").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, True, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(X)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(X)("Type").ToString), DS.Tables("ACC_E").Rows(X)("NumDoc").ToString, False, Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("NumCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString, -1)
                        Else
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_E").Rows(X)("Code").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("Money").ToString, False, DS.Tables("ACC_E").Rows(X)("CCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString)
                            Ins_To_Pay(Val(DS.Tables("ACC_E").Rows(X)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(X)("Type").ToString), DS.Tables("ACC_E").Rows(X)("NumDoc").ToString, True, Val(DS.Tables("ACC_E").Rows(X)("SolM").ToString), DS.Tables("ACC_E").Rows(X)("NumCode").ToString, DS.Tables("ACC_E").Rows(X)("E_UUID").ToString, DS.Tables("ACC_E").Rows(X)("Date").ToString, -1)
                        End If
                    Next
                    DS.Tables("ACC_E").Clear()
                End If
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
            Else
                ACC_D_NumB = -1
            End If
            DS.Tables("ACC_D").Clear()
            DS.Tables("Stock_L").Clear()
            If IsRMoney And ACC_D_NumB <> -1 Then
                DataDelete("ACC_E", " Where [E_UUID] = '" & UUID & "'", tTPay, tNoInv, 0, Send)
            ElseIf ACC_D_NumB <> -1 Then
                DataDelete("ACC_E", " Where [RMoney] <> 'Expenses' And E_UUID = '" & UUID & "'", tTPay, tNoInv, 0, Send)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Remove Movements Balance
    ''' </summary>
    ''' <param name="UUID"></param>
    Public Sub RemoveMovementsBalance(ByRef UUID As String)
        ' Reverses the document balances of movement UUID using its ACC_S header: when it was
        ' sent, each ACC_T row goes to Remove_Doc_Balance with the header's CodeInv and SolM and
        ' the row's Amount, NumDoc and Note, the values Save_Documents_To_Movements stored. The
        ' ACC_T rows are deleted whether or not the header was sent.
        On Error Resume Next
        If UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_S] Where [UUID] = '" & UUID & "'", "ACC_S", DS)
            tNoInv = DS.Tables("ACC_S").Rows(0)("NoInv").ToString
            tTPay = DS.Tables("ACC_S").Rows(0)("NumInv").ToString
            Dim Send As Boolean = DS.Tables("ACC_S").Rows(0)("Send").ToString
            If Send Then
                Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '" & UUID & "' Order By [Num]", "ACC_T", DS)
                For X As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Remove_Doc_Balance(Val(DS.Tables("ACC_S").Rows(0)("CodeInv").ToString), Val(DS.Tables("ACC_S").Rows(0)("SolM").ToString), Val(DS.Tables("ACC_T").Rows(X)("Amount").ToString), DS.Tables("ACC_T").Rows(X)("NumDoc").ToString, DS.Tables("ACC_T").Rows(X)("Note").ToString)
                Next
                DS.Tables("ACC_T").Clear()
            End If
            DataDelete("ACC_T", " Where [T_UUID] = '" & UUID & "'", tTPay, tNoInv, 0, Send)
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Remove Contract Link
    ''' </summary>
    ''' <param name="F_UUID"></param>
    ''' <param name="ConNumRec"></param>
    Public Sub RemoveContractLink(ByVal F_UUID As String, ByVal ConNumRec As String)
        ' Removes contract link rows from both databases. With F_UUID, the -7 row whose SDesc is
        ' the invoice names the other database in Note: if that is the current one, both -7 and -8
        ' rows are deleted here; otherwise the -7 row is deleted here, the connection switches to
        ' that database for the -8 row and then switches back. With only ConNumRec, every -7, -8
        ' and -9 row with that I_UUID is deleted here, and -7 rows are then deleted in the
        ' databases named by the -8 rows.
        On Error Resume Next
        If F_UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_I] Where [SDesc] = '" & F_UUID & "' And [Num] = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                Dim CoD As String = DS.Tables("Stock_I").Rows(0)("Note").ToString
                If CoD = DataName Then
                    DataDelete("Stock_I", " Where ([Num] = -7 Or [Num] = -8) And [SDesc] = '" & F_UUID & "'", tTPay, tNoInv, 0, False)
                Else
                    DataDelete("Stock_I", " Where [Num] = -7 And SDesc = '" & F_UUID & "'", tTPay, tNoInv, 0, False)
                    If DataName <> CoD Then Check_DatabaseName(CoD, True)
                    DataDelete("Stock_I", " Where [Num] = -8 And SDesc = '" & F_UUID & "'", tTPay, tNoInv, 0, False)
                    If DataName <> CoD Then GeneralConnection(DataName, False)
                End If
            End If
            DS.Clear()
        ElseIf ConNumRec <> "" Then
            ' DataName2 tracks the database the connection points to, so consecutive -8 rows
            ' naming the same database cause only one switch; the original connection is restored
            ' at the end only when a switch to a different database happened.
            Dim DataName2 As String = DataName, DataName2Chang As Boolean = False
            ' The -8 rows are read before the local delete, so their Note values are still
            ' available for visiting the other databases.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & ConNumRec & "' And [Num] = -8", "Stock_I", DS)
            DataDelete("Stock_I", " Where ([Num] = -7 Or [Num] = -8 Or [Num] = -9) And [I_UUID] = '" & ConNumRec & "'", tTPay, tNoInv, 0, False)
            For X As Integer = 0 To DS.Tables("Stock_I").Rows.Count - 1
                If DataName2 <> DS.Tables("Stock_I").Rows(X)("Note").ToString Then
                    DataName2 = DS.Tables("Stock_I").Rows(X)("Note").ToString
                    DataName2Chang = True
                    Check_DatabaseName(DataName2, True)
                    DataDelete("Stock_I", " Where [Num] = -7 And [I_UUID] = '" & ConNumRec & "'", tTPay, tNoInv, 0, False)
                End If
            Next
            DS.Clear()
            If DataName2Chang And DataName2 <> DataName Then GeneralConnection(DataName, False)
        End If
    End Sub

End Module
