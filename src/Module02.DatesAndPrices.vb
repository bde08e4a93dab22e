' Shared lookup routines that derive date ranges from table contents, work out item prices in a
' chosen currency, and fill ComboBox lists from database columns. The reading routines load rows
' through Read_To_DataSet or Read_To_His_DataSet into the one shared DS dataset. They take values
' by row index and clear DS before returning, so calls must run one at a time and callers should
' not expect DS to hold data afterwards. The date routines return their range through two ByRef
' parameters and fall back to today for both ends when no rows are found. Get_UPrice builds on
' Get_Price, which also sets CostPrice as a side effect, and Sql_Text doubles quotes in the codes
' that the price and list routines quote into SQL.
Imports System.Text.RegularExpressions
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO

Partial Module Module02

    ''' <summary>
    ''' Sets F_Date and T_Date according to Limit. A value of 0 takes the earliest and latest [Date]
    ''' in STable, and 1 gives the month up to today. A value of 10 takes the earliest and latest
    ''' [LastDate] of STable rows whose TableName matches Safe_Datafile(DataName), and any other
    ''' value gives today for both ends. Ascending order puts the minimum in row 0 and the maximum
    ''' in the last row, and the string cells are converted to Date on assignment.
    ''' </summary>
    Public Sub Get_Dates(ByRef F_Date As Date, ByRef T_Date As Date, ByVal STable As String, ByVal Limit As Byte)
        '============================
        On Error Resume Next
        If Limit = 0 Then
            Read_To_DataSet("SELECT [Date] FROM " & STable & " Order By [Date]", STable, DS)
            If DS.Tables(STable).Rows.Count > 0 Then
                F_Date = DS.Tables(STable).Rows.Item(0).Item("Date").ToString
                T_Date = DS.Tables(STable).Rows.Item(DS.Tables(STable).Rows.Count - 1).Item("Date").ToString
            Else
                F_Date = Now.Date
                T_Date = Now.Date
            End If
            ' Clearing DS empties every table in the shared dataset, so the next routine starts
            ' with no leftover rows to index into.
            DS.Clear()
        ElseIf Limit = 1 Then
            ' DateAdd with "M" steps back one calendar month and clamps to the last day of a
            ' shorter month, unlike Get_Dates_K, which steps back a fixed 30 days.
            F_Date = DateAdd("M", -1, Now.Date)
            T_Date = Now.Date
        ElseIf Limit = 10 Then '================= السنة المالية
            ' The result still lands in DS under STable, even though it comes through
            ' Read_To_His_DataSet, so the same row-index reads apply.
            Read_To_His_DataSet("SELECT [LastDate] FROM " & STable & " Where [TableName] = '" & Safe_Datafile(DataName) & "' Order By [LastDate]", STable, DS)
            If DS.Tables(STable).Rows.Count > 0 Then
                F_Date = DS.Tables(STable).Rows.Item(0).Item("LastDate").ToString
                T_Date = DS.Tables(STable).Rows.Item(DS.Tables(STable).Rows.Count - 1).Item("LastDate").ToString
            Else
                F_Date = Now.Date
                T_Date = Now.Date
            End If
            DS.Clear()
        Else
            F_Date = Now.Date
            T_Date = Now.Date
        End If
    End Sub
    ''' <summary>
    ''' For Limit 0 the range covers both columns of ACC_K. F_Date becomes the earlier of the first
    ''' FDate and the first TDate, and T_Date the later of the last FDate and the last TDate. For
    ''' example, FDate spanning days 5 to 60 and TDate spanning days 30 to 90 give days 5 to 90.
    ''' Limit 1 gives the last 30 days, and any other value gives today for both ends.
    ''' </summary>
    Public Sub Get_Dates_K(ByRef F_Date As Date, ByRef T_Date As Date, ByVal Limit As Byte)
        '============================
        On Error Resume Next
        If Limit = 0 Then
            Read_To_DataSet("SELECT [FDate] FROM ACC_K Order By [FDate]", "ACC_K", DS)
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                F_Date = DS.Tables("ACC_K").Rows.Item(0).Item("FDate").ToString
                T_Date = DS.Tables("ACC_K").Rows.Item(DS.Tables("ACC_K").Rows.Count - 1).Item("FDate").ToString
            Else
                F_Date = Now.Date
                T_Date = Now.Date
            End If
            DS.Clear()
            Read_To_DataSet("SELECT [TDate] FROM ACC_K Order By [TDate]", "ACC_K", DS)
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                ' Each test can only widen the range. The string cell is converted implicitly for
                ' both the comparison and the assignment.
                If F_Date > DS.Tables("ACC_K").Rows.Item(0).Item("TDate").ToString Then F_Date = DS.Tables("ACC_K").Rows.Item(0).Item("TDate").ToString
                If T_Date < DS.Tables("ACC_K").Rows.Item(DS.Tables("ACC_K").Rows.Count - 1).Item("TDate").ToString Then T_Date = DS.Tables("ACC_K").Rows.Item(DS.Tables("ACC_K").Rows.Count - 1).Item("TDate").ToString
            End If
            DS.Clear()
        ElseIf Limit = 1 Then
            F_Date = DateAdd("D", -30, Now.Date)
            T_Date = Now.Date
        Else
            F_Date = Now.Date
            T_Date = Now.Date
        End If
    End Sub
    ''' <summary>
    ''' Merges the Date spans of ACC_E and Stock_F into one range. If ACC_E has no rows, both ends
    ''' start at today, so today stays inside the result. With Stock_F spanning ten days ago to five
    ''' days ago, the range becomes ten days ago to today.
    ''' </summary>
    Public Sub Get_Dates_Khetam(ByRef F_Date As Date, ByRef T_Date As Date)
        '============================
        On Error Resume Next
        Read_To_DataSet("SELECT [Date] FROM ACC_E Order By [Date]", "ACC_E", DS)
        If DS.Tables("ACC_E").Rows.Count > 0 Then
            F_Date = DS.Tables("ACC_E").Rows.Item(0).Item("Date").ToString
            T_Date = DS.Tables("ACC_E").Rows.Item(DS.Tables("ACC_E").Rows.Count - 1).Item("Date").ToString
        Else
            F_Date = Now.Date
            T_Date = Now.Date
        End If
        DS.Clear()
        '=========
        Read_To_DataSet("SELECT [Date] FROM Stock_F Order By [Date]", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            If F_Date > DS.Tables("Stock_F").Rows.Item(0).Item("Date").ToString Then F_Date = DS.Tables("Stock_F").Rows.Item(0).Item("Date").ToString
            If T_Date < DS.Tables("Stock_F").Rows.Item(DS.Tables("Stock_F").Rows.Count - 1).Item("Date").ToString Then T_Date = DS.Tables("Stock_F").Rows.Item(DS.Tables("Stock_F").Rows.Count - 1).Item("Date").ToString
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' SWhere is concatenated straight after the table name, so it must be empty or begin with a
    ''' space and a full clause such as " Where [Code] = 'A1'". SS_Date names the column in the
    ''' query and again when reading the row, so it must match the returned column name exactly.
    ''' </summary>
    Public Sub Get_Dates_As_Name(ByRef F_Date As Date, ByRef T_Date As Date, ByVal STable As String, ByVal SS_Date As String, ByVal SWhere As String)
        '============================
        On Error Resume Next
        Read_To_DataSet("SELECT [" & SS_Date & "] FROM " & STable & SWhere & " Order By [" & SS_Date & "]", STable, DS)
        If DS.Tables(STable).Rows.Count > 0 Then
            F_Date = DS.Tables(STable).Rows.Item(0).Item(SS_Date).ToString
            T_Date = DS.Tables(STable).Rows.Item(DS.Tables(STable).Rows.Count - 1).Item(SS_Date).ToString
        Else
            F_Date = Now.Date
            T_Date = Now.Date
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' Returns the price of item CodeB from the StockAB column chosen by SType and TSale, scaled by
    ''' a currency factor and rounded to Users_Digits places. Only StockAB row 0 is used, and that
    ''' row must stay in DS until the end, which is why the rate lookups clear only their own
    ''' tables.
    ''' </summary>
    Public Function Get_Price(ByVal CodeB As String, ByVal SType As String, ByVal TSale As String, ByVal SolM As Double, ByVal Money As String, ByVal Ok As Boolean, ByVal F_UUID As String) As Double
        '============================
        On Error Resume Next
        Dim n, j As String
        Dim SolMM As Double
        n = ""
        j = ""
        ' SolMM starts equal to SolM, so when the item's currency equals Money the factor computed
        ' below is 1 in either branch.
        SolMM = SolM
        Read_To_DataSet("Select * FROM [StockAB] Where [Code] = '" & Sql_Text(CodeB) & "'", "StockAB", DS)
        Get_Price = 0
        ' A rate is looked up only when the item's stored currency differs from the requested one.
        ' With Ok set, the rate comes from the ACC_Y row for that currency. Otherwise it comes
        ' from the Stock_D row with CodeB 'AA', that currency and NumInv equal to F_UUID. If no
        ' row is found, SolMM keeps SolM.
        If DS.Tables("StockAB").Rows.Item(0).Item("Money").ToString <> Money Then
            If Ok Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Sql_Text(DS.Tables("StockAB").Rows.Item(0).Item("Money").ToString) & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then SolMM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                ' Clears only ACC_Y, not the whole DS, so the StockAB row read above is still
                ' available for the price columns.
                DS.Tables("ACC_Y").Clear()
            Else
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" & Sql_Text(DS.Tables("StockAB").Rows.Item(0).Item("Money").ToString) & "' And [NumInv] = '" & Sql_Text(F_UUID) & "'", "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then SolMM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                DS.Tables("Stock_D").Clear()
            End If
        End If
        ' Turns the rate into the multiplier applied at the end. With SolM 1 and a found rate of
        ' 4, the first branch gives 4/1 = 4 and the second gives 1/4 = 0.25, so a stored price of
        ' 10 becomes 40 or 2.5.
        If Users_Check(33) Then SolMM /= SolM Else SolMM = SolM / SolMM
        ' Picks the column family from the unit named by SType. Type1 gives j "0", Type2 gives j
        ' "1", and GCode gives j "0" with the "B_" prefix. If none match, j and n stay empty.
        If DS.Tables("StockAB").Rows.Item(0).Item("Type1").ToString = SType Then
            j = "0"
            n = ""
        ElseIf DS.Tables("StockAB").Rows.Item(0).Item("Type2").ToString = SType Then
            j = "1"
            n = ""
        ElseIf DS.Tables("StockAB").Rows.Item(0).Item("GCode").ToString = SType Then
            j = "0"
            n = "B_"
        End If

        ' TSale is matched against the UnitPrice1 and UnitPrice2 entries, and the first matching
        ' Case wins. Because + binds tighter than &, j + 1 adds numerically, turning "0" and "1"
        ' into 1 and 2. So a Type2 unit with entry 4 reads WSale2, and a GCode unit reads
        ' B_WSale1. The Sale and Pur cases join j as text, giving for example Sale12 for a Type2
        ' unit with entry 7.
        Select Case TSale
            Case UnitPrice1(1), UnitPrice2(1), UnitPrice1(2), UnitPrice2(2)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "LSale" & j + 1).ToString
            Case UnitPrice1(3), UnitPrice2(3)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "OSale" & j + 1).ToString
            Case UnitPrice1(4), UnitPrice2(4)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "WSale" & j + 1).ToString
            Case UnitPrice1(5), UnitPrice2(5)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "ASale" & j + 1).ToString
            Case UnitPrice1(6), UnitPrice2(6)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Sale" & j & "1").ToString
            Case UnitPrice1(7), UnitPrice2(7)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Sale" & j & "2").ToString
            Case UnitPrice1(8), UnitPrice2(8)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Sale" & j & "3").ToString
            Case UnitPrice1(9), UnitPrice2(9)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Sale" & j & "4").ToString
            Case UnitPrice1(10), UnitPrice2(10)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Sale" & j & "5").ToString
            Case UnitPrice1(11), UnitPrice2(11)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Sale" & j & "6").ToString
            Case UnitPrice1(12), UnitPrice2(12)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "1").ToString
            Case UnitPrice1(13), UnitPrice2(13)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "2").ToString
            Case UnitPrice1(14), UnitPrice2(14)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "3").ToString
            Case UnitPrice1(15), UnitPrice2(15)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "4").ToString
            Case UnitPrice1(16), UnitPrice2(16)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "5").ToString
            Case UnitPrice1(17), UnitPrice2(17)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "6").ToString
            Case UnitPrice1(18), UnitPrice2(18)
                ' PurF takes j + 1 followed by the index, so entry 18 reads PurF11 for a Type1
                ' unit and PurF21 for a Type2 unit.
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "PurF" & j + 1 & "1").ToString
            Case UnitPrice1(19), UnitPrice2(19)
                Get_Price = DS.Tables("StockAB").Rows.Item(0).Item(n & "PurF" & j + 1 & "2").ToString
            ' Text that matches no entry is taken as a literal price through Val. "12.5" gives
            ' 12.5, and text without a leading number gives 0. The result is still scaled by SolMM
            ' below.
            Case Else
                Get_Price = Val(TSale)
        End Select


        ' RMoney "0" to "4" maps to Pur columns 2 to 6. Any other value leaves CostPrice at 0.
        CostPrice = 0
        ' CostPrice is not declared in this function; it is set here for callers that read it
        ' after Get_Price, using the same n and j as the price.
        If DS.Tables("StockAB").Rows.Item(0).Item("RMoney").ToString = "0" Then
            CostPrice = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "2").ToString
        ElseIf DS.Tables("StockAB").Rows.Item(0).Item("RMoney").ToString = "1" Then
            CostPrice = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "3").ToString
        ElseIf DS.Tables("StockAB").Rows.Item(0).Item("RMoney").ToString = "2" Then
            CostPrice = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "4").ToString
        ElseIf DS.Tables("StockAB").Rows.Item(0).Item("RMoney").ToString = "3" Then
            CostPrice = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "5").ToString
        ElseIf DS.Tables("StockAB").Rows.Item(0).Item("RMoney").ToString = "4" Then
            CostPrice = DS.Tables("StockAB").Rows.Item(0).Item(n & "Pur" & j & "6").ToString
        End If
        ' DS can be cleared before rounding because both values are already held in variables.
        DS.Clear()
        ' Both results get the same factor and rounding. With Users_Digits 2, 10 times 0.2667 is
        ' 2.667, which rounds to 2.67.
        CostPrice = Math.Round(CostPrice * SolMM, Users_Digits)
        Get_Price = Math.Round(Get_Price * SolMM, Users_Digits)
    End Function
    ''' <summary>
    ''' When TSale is empty, SCode is passed to Get_Price in its place, so SCode either names a
    ''' price entry or is read as a number by Val. When TSale is entry 1 of UnitPrice1 or UnitPrice2
    ''' and SCode is given, the result is replaced by UPrice from the newest Stock_D row matching
    ''' CodeA, CodeB, Money and, when SType is set, Type.
    ''' </summary>
    Public Function Get_UPrice(ByVal CodeB As String, ByVal SCode As String, ByVal SType As String, ByVal TSale As String, ByVal SolM As Double, ByVal Money As String, ByVal Ok As Boolean, ByVal F_UUID As String) As Double
        '============================
        On Error Resume Next
        If TSale = "" Then Get_UPrice = Get_Price(CodeB, SType, SCode, SolM, Money, Ok, F_UUID) Else Get_UPrice = Get_Price(CodeB, SType, TSale, SolM, Money, Ok, F_UUID)
        If (TSale = UnitPrice1(1) Or TSale = UnitPrice2(1)) And SCode <> "" Then
            If SType = "" Then
                ' Order By [Date] DESC puts the most recent row first, so row 0 holds the last
                ' recorded price.
                Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Sql_Text(SCode) & "' And [CodeB] = '" & Sql_Text(CodeB) & "' And [Money] = '" & Sql_Text(Money) & "' Order By [Date] DESC", "Stock_D", DS)
            Else
                Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Sql_Text(SCode) & "' And [CodeB] = '" & Sql_Text(CodeB) & "' And [Type] = '" & Sql_Text(SType) & "' And [Money] = '" & Sql_Text(Money) & "' Order By [Date] DESC", "Stock_D", DS)
            End If
            ' This value replaces the Get_Price result as stored, without the SolMM factor or the
            ' Users_Digits rounding applied there.
            If DS.Tables("Stock_D").Rows.Count > 0 Then Get_UPrice = DS.Tables("Stock_D").Rows.Item(0).Item("UPrice").ToString
            DS.Clear()
        End If
    End Function
    ''' <summary>
    ''' Fills the ComboBox with the distinct values of FieldName in STable, clearing the old items
    ''' first; Group By removes duplicates. STable serves as both the SQL table and the DataSet
    ''' table name. These list routines have no On Error handler, so a failed read raises to the
    ''' caller.
    ''' </summary>
    Public Sub Read_Text(ByRef Text As ComboBox, ByVal STable As String, ByVal FieldName As String)
        '============================
        Read_To_DataSet("SELECT [" & FieldName & "] FROM " & STable & " Group By [" & FieldName & "]", STable, DS)
        Text.Items.Clear()
        For i = 0 To DS.Tables.Item(STable).Rows.Count - 1
            Text.Items.Add(DS.Tables.Item(STable).Rows.Item(i).Item(FieldName).ToString)
        Next i
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Works like Read_Text, with SWhere inserted before Group By, so SWhere must be empty or start
    ''' with a space and a Where clause.
    ''' </summary>
    Public Sub Read_Text_Where(ByRef Text As ComboBox, ByVal STable As String, ByVal FieldName As String, ByVal SWhere As String)
        '============================
        Read_To_DataSet("SELECT [" & FieldName & "] FROM " & STable & SWhere & " Group By [" & FieldName & "]", STable, DS)
        Text.Items.Clear()
        For i = 0 To DS.Tables.Item(STable).Rows.Count - 1
            Text.Items.Add(DS.Tables.Item(STable).Rows.Item(i).Item(FieldName).ToString)
        Next i
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Both parameters are overwritten at once, so the caller's values are ignored. The list always
    ''' comes from the Note column of ACC_T rows with T_UUID '-111'.
    ''' </summary>
    Public Sub Read_PartName(ByRef Text As ComboBox, ByVal STable As String, ByVal FieldName As String)
        Dim T As Boolean = False
        STable = "ACC_T"
        FieldName = "Note"
        Read_To_DataSet("SELECT Note FROM ACC_T Where T_UUID = '-111'", STable, DS)
        Text.Items.Clear()
        ' A blank first item allows an empty selection.
        Text.Items.Add("")
        For i = 0 To DS.Tables.Item(STable).Rows.Count - 1
            Text.Items.Add(DS.Tables.Item(STable).Rows.Item(i).Item(FieldName).ToString)
            If DS.Tables.Item(STable).Rows.Item(i).Item(FieldName).ToString = Users_PartName Then T = True
        Next i
        DS.Clear()
        ' Users_PartName is appended when it is missing from the rows read, so its value can
        ' always be selected. T records whether it was seen.
        If T = False Then Text.Items.Add(Users_PartName)
    End Sub
    ''' <summary>
    ''' Lists distinct FieldName values from Stock_G, restricted to one Code when SCode is given.
    ''' Values of the Date, Date1 and Date2 columns are formatted by xLang, with 0 giving yyyy/MM/dd
    ''' and any other value giving dd/MM/yyyy.
    ''' </summary>
    Public Sub Read_Special(ByRef Text As ComboBox, ByVal SCode As String, ByVal FieldName As String)
        '============================
        If SCode <> "" Then
            Read_To_DataSet("SELECT [" & FieldName & "] FROM [Stock_G] Where [Code] = '" & Sql_Text(SCode) & "' Group By [" & FieldName & "]", "Stock_G", DS)
        Else
            Read_To_DataSet("SELECT [" & FieldName & "] FROM [Stock_G] Group By [" & FieldName & "]", "Stock_G", DS)
        End If
        Text.Items.Clear()
        For i = 0 To DS.Tables.Item("Stock_G").Rows.Count - 1
            If FieldName = "Date1" Or FieldName = "Date2" Or FieldName = "Date" Then
                If xLang = 0 Then
                    Text.Items.Add(Format(CDate(DS.Tables.Item("Stock_G").Rows.Item(i).Item(FieldName).ToString), "yyyy/MM/dd"))
                Else
                    Text.Items.Add(Format(CDate(DS.Tables.Item("Stock_G").Rows.Item(i).Item(FieldName).ToString), "dd/MM/yyyy"))
                End If
            Else
                Text.Items.Add(DS.Tables.Item("Stock_G").Rows.Item(i).Item(FieldName).ToString)
            End If
        Next i
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists the Ras values of ACC_Z in Ras order after a blank entry. With IsStock 1 and
    ''' Users_Stock set, only rows whose UserName equals Users_Stock are listed; otherwise every row
    ''' is.
    ''' </summary>
    Public Sub Read_Ras(ByRef KindR As ComboBox, ByVal IsStock As Byte)
        '============================
        On Error Resume Next
        If IsStock = 1 And Users_Stock <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] = '" & Sql_Text(Users_Stock) & "' Order By [Ras]", "ACC_Z", DS)
        Else
            Read_To_DataSet("SELECT * FROM [ACC_Z] Order By [Ras]", "ACC_Z", DS)
        End If
        KindR.Items.Clear()
        KindR.Items.Add("")
        For i = 0 To DS.Tables.Item("ACC_Z").Rows.Count - 1
            KindR.Items.Add(DS.Tables.Item("ACC_Z").Rows.Item(i).Item("Ras").ToString)
        Next i
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists the Name of every Stock_W row in name order. No blank entry is added, unlike Read_Ras
    ''' and Read_PartName.
    ''' </summary>
    Public Sub Read_SGroup(ByRef SGroup As ComboBox)
        '============================
        Read_To_DataSet("SELECT * FROM [Stock_W] Order By [Name]", "Stock_W", DS)
        SGroup.Items.Clear()
        For i = 0 To DS.Tables.Item("Stock_W").Rows.Count - 1
            SGroup.Items.Add(DS.Tables.Item("Stock_W").Rows.Item(i).Item("Name").ToString)
        Next i
        DS.Clear()
    End Sub
    Public Sub Read_Stock(ByRef Stock As ComboBox)
        '============================
        Read_To_DataSet("SELECT * FROM [Stock_V] Order By [Name]", "Stock_V", DS)
        Stock.Items.Clear()
        For i = 0 To DS.Tables.Item("Stock_V").Rows.Count - 1
            Stock.Items.Add(DS.Tables.Item("Stock_V").Rows.Item(i).Item("Name").ToString)
        Next i
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Rows are ordered by Number but the Money text is shown, so the list follows Number order
    ''' rather than alphabetical order.
    ''' </summary>
    Public Sub Read_SMoney(ByRef SMoney As ComboBox)
        '============================
        Read_To_DataSet("SELECT * FROM [ACC_Y] Order By [Number]", "ACC_Y", DS)
        SMoney.Items.Clear()
        For i = 0 To DS.Tables.Item("ACC_Y").Rows.Count - 1
            SMoney.Items.Add(DS.Tables.Item("ACC_Y").Rows.Item(i).Item("Money").ToString)
        Next i
        DS.Clear()
    End Sub

End Module
