' Creates the opening data of the file named by the caller from the file that is current when the
' call starts. It first copies invoice-type rows and, depending on the Checks flags, master data,
' invoices and documents. It then posts an opening journal built from a grid of balances, and
' opening stock invoices with matching vouchers, one group at a time. Reads go through the
' t-prefixed connections and tDS, which stay on the starting file. Writes go through DS and the
' main connections after DataName is switched to NFileName. The two methods share no state of
' their own; the main method passes everything through module-level globals (CardG_*, NumInv,
' NoInv, T_UUID, NumP, Checks) that its helpers read and set.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module Module07

    ''' <summary>
    ''' Runs the whole rollover in a fixed order: it switches files, copies Stock_H, calls the
    ''' imports, renumbers ACC_D, posts the opening journal from DG, writes the stock invoices, then
    ''' restores the starting file. DG column 0 chooses between CodesKh(4) and the code in column 7.
    ''' Columns 3 and 4 hold the two amounts, and columns 5 and 6 hold that row's currency and rate.
    ''' Money and SolM are the currency and rate written to the headers. TSale names the sale type,
    ''' and SDate is the posting date.
    ''' </summary>
    Public Sub Rotate_Accounts(ByVal DG As DataGridView, ByVal NFileName As String, ByVal Money As String, ByVal SolM As Double, ByVal CodeGoods As String, ByVal TSale As String, ByVal SDate As Date)
        ' With On Error Resume Next, any failing statement is skipped and execution carries on
        ' with the next one. A failed open, lookup or update therefore leaves the later steps
        ' running on whatever state is left.
        On Error Resume Next
        ' Keeps the starting file name. It is used both to open the source-side connections and to
        ' reconnect to this file at the end.
        Dim CNow As String = DataName

        ' Stays raised for all the Import_ calls and is lowered only once the imports and the
        ' ACC_D renumbering have finished.
        Synchroniztion_Now = True
        Read_TAdditional(5)
        NewDate = SDate
        ' Checks(2) copies Checks(13), and Checks 1, 3, 4 and 5 are cleared, before any Import_
        ' routine reads them.
        Checks(1) = False
        Checks(2) = Checks(13)
        Checks(3) = False
        Checks(4) = False
        Checks(5) = False

        ' The type is captured before GeneralConnection runs. The source connection below is
        ' chosen by this saved value, while the target-side branches further down test
        ' DatabaseType itself.
        tDatabaseType = DatabaseType

        FrmMain.Bar1.Visible = True

        ' From here on DataName refers to NFileName, so the main connections opened by
        ' GeneralConnection belong to the target. CNow still names the source.
        DataName = NFileName
        GeneralConnection(DataName, False)

        ' Type 0 selects a catalog on the configured server, type 1 a password-protected Jet file,
        ' and type 2 a file attached to the local SQLExpress instance. Any other value leaves the
        ' source connections unopened.
        If tDatabaseType = 0 Then
            tGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & CNow & ";"
            tGSQLConnection.Open()
        ElseIf tDatabaseType = 1 Then
            tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & CNow & ";")
            tAccessConnection.Open()
        ElseIf tDatabaseType = 2 Then
            tGSQLConnection.ConnectionString = "Server=.\SQLExpress;AttachDbFilename=" & CNow & ";Database=" & Safe_Datafile(CNow) & ";Trusted_Connection=Yes;"
            tGSQLConnection.Open()
        End If
        HistoryNumber = 0
        History_Check(182, "", "", "")

        Import_Operations(0)
        Import_SpecialShortcuts(0)

        ' Only source Stock_H rows whose H_UUID is empty are copied. Each one becomes one new row
        ' in the target.
        tRead_To_DataSet("SELECT * FROM [Stock_H] Where [H_UUID] = ''", "Stock_H", tDS)
        Dim CountNumber As Integer = tDS.Tables("Stock_H").Rows.Count - 1
        For ZNum As Integer = 0 To CountNumber
            Read_To_Memory(0, "Stock_H", ZNum)

            ' Looks up the source row of the same InvTypeName with the latest Uploaded value. Its
            ' InvoiceHash and Uploaded replace elements 4 and 10 of Stock_H before the insert.
            tRead_To_DataSet("SELECT * FROM [Stock_H] Where InvTypeName = '" & Rotate_SqlText(Stock_H(1)) & "' Order By [Uploaded] DESC", "StockH", tDS)

            If tDS.Tables("StockH").Rows.Count > 0 Then
                Stock_H(4) = tDS.Tables("StockH").Rows(0).Item("InvoiceHash").ToString
                Stock_H(10) = tDS.Tables("StockH").Rows(0).Item("Uploaded").ToString
            End If

            ' Empties StockH so that the next iteration's row count reflects only its own query.
            tDS.Tables("StockH").Clear()

            Dim S_Command As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
            Dim A_Command As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

            If DatabaseType = 1 Then
                ' The target table is filled in full so that NewRow and the command builder work
                ' against the target's real column layout.
                A_Command = New OleDb.OleDbDataAdapter("Select * From Stock_H", AccessConnection)
                A_Command.SelectCommand.CommandTimeout = 1000
                A_Command.Fill(DS, "Stock_H")
            Else
                S_Command = New SqlClient.SqlDataAdapter("Select * From Stock_H", GSQLConnection)
                S_Command.SelectCommand.CommandTimeout = 1000
                S_Command.Fill(DS, "Stock_H")
            End If
            Dim BRow As DataRow = DS.Tables("Stock_H").NewRow
            ' On Access, Stock_H(0..17) goes into columns 0..17. On SQL Server the values shift by
            ' one into columns 1..18, and column 0 is left for the table to supply.
            If DatabaseType = 1 Then
                For I As Integer = 0 To 17
                    BRow(I) = Stock_H(I)
                Next
            Else
                For I As Integer = 1 To 18
                    BRow(I) = Stock_H(I - 1)
                Next
            End If
            DS.Tables("Stock_H").Rows.Add(BRow)
            If DatabaseType = 1 Then
                ' The command builder attaches to the adapter and supplies the INSERT that Update
                ' runs for the single added row.
                Dim A_Command_Builder As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(A_Command)
                A_Command.Update(DS, "Stock_H")
            Else
                Dim S_Command_Builder As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(S_Command)
                S_Command.Update(DS, "Stock_H")
            End If
            ' Clears DS so that the next pass refills Stock_H from the target, which now includes
            ' the row just inserted.
            DS.Clear()
        Next
        tDS.Tables("Stock_H").Clear()

        ' Checks(11) or Checks(13) triggers the master-data imports, always in this order:
        ' accounts, cost centres, currencies, salesmen, shifts, employees, groups, products,
        ' warehouses.
        If Checks(11) Or Checks(13) Then Import_Accounts(0)
        If Checks(11) Or Checks(13) Then Import_CostCenters(0)
        If Checks(11) Or Checks(13) Then Import_Currencies(0)
        If Checks(11) Or Checks(13) Then Import_Salesmen(0)
        If Checks(11) Or Checks(13) Then
            Import_Shifts(0)
            Import_Employees(0)
        End If
        If Checks(11) Or Checks(13) Then
            Import_Groups(0)
            Import_Products(0)
            Import_Warehouses(0)
        End If

        ' Checks(14) imports invoices alone, with mode 14. Checks(15) below imports contracts,
        ' invoices, documents and vouchers with mode 15 and then renumbers ACC_D.
        If Checks(14) Then Import_Invoices(14)

        If Checks(15) Then
            Import_Contracts(15)
            Import_Invoices(15)
            Import_Documents(15)
            Import_Vouchers(15)

            ' Renumbers every ACC_D row in Date then Number order. NumB becomes the row's
            ' position, and rows whose Code is 0 also get a running NumCodeD. Example: three rows
            ' with codes 0, 5 and 0 get NumB 1, 2 and 3, and NumCodeD 1 and 2 on the first and
            ' third.
            NumCodeD = 0
            Read_To_DataSet("SELECT * FROM [ACC_D] Order By [Date], [Number]", "ACC_D", DS)
            Dim CountNumber1 As Integer = DS.Tables("ACC_D").Rows.Count - 1
            For NOne As Integer = 0 To CountNumber1
                T_UUID = DS.Tables("ACC_D").Rows(NOne).Item("UUID").ToString
                NoInv = DS.Tables("ACC_D").Rows(NOne).Item("NoInv").ToString
                NumInv = DS.Tables("ACC_D").Rows(NOne).Item("NumRec").ToString
                If Val(DS.Tables("ACC_D").Rows(NOne).Item("Code").ToString) = 0 Then
                    NumCodeD += 1
                    DataUpDate("ACC_D", "[NumB] = " & NOne + 1 & ", [NumCodeD] = " & NumCodeD, " Where UUID = '" & Rotate_SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                Else
                    DataUpDate("ACC_D", "[NumB] = " & NOne + 1, " Where [UUID] = '" & Rotate_SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                End If
                ' DoEvents lets the form repaint and process input during long loops. The same
                ' call appears in every loop below.
                System.Windows.Forms.Application.DoEvents()
            Next
            DS.Clear()
        End If

        If Checks(13) Then
            Import_Telephone(0)
        End If

        ' Lowered before the opening entries, so the posting code below runs with the flag off.
        Synchroniztion_Now = False

        If Checks(11) Then
            ' Tasees holds the goods-account difference taken from the grid. SSolM and S_Money
            ' become that row's rate and currency, and Saeer records whether the grid held a
            ' CodesKh(3) row.
            Dim Tasees As Double = 0
            Dim SSolM As Double = 1
            Dim Saeer As Boolean = False
            Dim S_Money As String = Users_Money

            FrmMain.SP7.Text = TAccounts09(57)
            NumP = 1
            NoInv = OperationType1(0)
            NoInvE = OperationType2(0)
            ' Creates an empty ACC_D header, which sets T_UUID, NumInv and the numbering values.
            ' The DataUpDate that follows fills its currency, rate, date and name. Every journal
            ' line saved in the grid loop is tied to this header through T_UUID.
            Read_NumB_ACC_D(0, NoInv, "", "000000", Mos, NumCodeD, NumInv)
            NumQ = Add_Empty_Rec(12, "ACC_D", 0, NumInv, NoInv, T_UUID)
            DataUpDate("ACC_D", "[NumCodeD] = " & NumCodeD & ", [NoInvE] = '" & Rotate_SqlText(NoInvE) & "', [NumB] = " & Mos & ", [Money] = '" & Rotate_SqlText(Money) & "', [SolM] = " & SolM & ", [NameD] = '" & Rotate_SqlText(Users_PartName) & "', [Date] = '" & Format(NewDate, S_Date) & "', [Send] = " & Change_To_String(True), " Where [UUID] = '" & Rotate_SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)

            With DG
                FrmMain.Bar1.Maximum = .RowCount
                For Now2 As Integer = 0 To .RowCount - 1
                    ' A zero in column 0 sends the row's amounts to CodesKh(4) instead of the
                    ' account code held in column 7.
                    If Val(.Item(0, Now2).Value) = 0 Then
                        CardG_Code = CodesKh(4)
                    Else
                        CardG_Code = .Item(7, Now2).Value
                    End If
                    ' Grid rows whose code has no ACC_A record are skipped entirely.
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Rotate_SqlText(CardG_Code) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        CardG_Maden = Val(.Item(3, Now2).Value.ToString)
                        CardG_Daen = Val(.Item(4, Now2).Value.ToString)
                        CardG_Name = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        ' The CodeGoods row sets Tasees to its debit minus its credit, and its
                        ' currency and rate become the ones used for the rest of the posting. Only
                        ' a CodeGoods row that comes before the CodesKh(3) row in the grid affects
                        ' the adjustment below.
                        If CardG_Code = CodeGoods Then
                            Tasees = Math.Round(CardG_Maden - CardG_Daen, Users_Digits)
                            S_Money = .Item(5, Now2).Value
                            SSolM = .Item(6, Now2).Value
                        End If
                        ' The CodesKh(3) row absorbs Tasees, converted into its own rate. Example:
                        ' Tasees 500, SSolM 1, row rate 2. If Users_Check(33) is set the amount is
                        ' 500×1/2=250, otherwise 500/1×2=1000. A credit of 1000 is then reduced by
                        ' that amount; a row with no credit gets it added to its debit.
                        If CardG_Code = CodesKh(3) Then
                            If Users_Check(33) Then
                                If CardG_Daen > 0 Then
                                    CardG_Daen = Math.Round(CardG_Daen - (Tasees * SSolM) / Val(.Item(6, Now2).Value), Users_Digits)
                                Else
                                    CardG_Maden = Math.Round(CardG_Maden + (Tasees * SSolM) / Val(.Item(6, Now2).Value), Users_Digits)
                                End If
                            Else
                                If CardG_Daen > 0 Then
                                    CardG_Daen = Math.Round(CardG_Daen - (Tasees / SSolM * Val(.Item(6, Now2).Value)), Users_Digits)
                                Else
                                    CardG_Maden = Math.Round(CardG_Maden + (Tasees / SSolM * Val(.Item(6, Now2).Value)), Users_Digits)
                                End If
                            End If
                            Saeer = True
                        End If
                        ' Accounts flagged NoName, and rows whose debit plus credit is zero,
                        ' produce no journal line.
                        If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) And CardG_Maden + CardG_Daen <> 0 Then
                            CardG_Money = .Item(5, Now2).Value
                            CardG_SolM = .Item(6, Now2).Value
                            Save_Accounts_To_Vouchers(CardG_Maden, CardG_Daen, CardG_Code, CardG_Name, "", "", TAccounts09(59), CardG_Money, CardG_SolM, "", "", 0, "", "", 0, SDate, T_UUID, NumInv, NoInv, Money, SolM, True, "", 0, "", 0)
                        End If
                    End If
                    DS.Clear()
                    FrmMain.Bar1.Value = Now2 + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' If the grid had no CodesKh(3) row but a goods difference exists, a separate line
                ' is posted to that account. A positive Tasees becomes a debit; a negative one
                ' becomes a credit of its absolute value, so -300 gives a credit of 300.
                If Not Saeer And Tasees <> 0 Then
                    CardG_Code = CodesKh(3)
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Rotate_SqlText(CardG_Code) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If Tasees > 0 Then
                            CardG_Maden = Tasees
                            CardG_Daen = 0
                        Else
                            CardG_Daen = Math.Abs(Tasees)
                            CardG_Maden = 0
                        End If
                        CardG_Money = S_Money
                        CardG_SolM = SSolM
                        CardG_Name = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        Save_Accounts_To_Vouchers(CardG_Maden, CardG_Daen, CardG_Code, CardG_Name, "", "", TAccounts09(59), CardG_Money, CardG_SolM, "", "", 0, "", "", 0, SDate, T_UUID, NumInv, NoInv, Money, SolM, True, "", 0, "", 0)
                    End If
                    DS.Clear()
                    System.Windows.Forms.Application.DoEvents()
                End If
            End With

            FrmMain.SP7.Text = TAccounts09(58)

            ' The stock phase uses operation type 13 for its invoice numbering. The journal above
            ' used type 0.
            NoInv = OperationType1(13)
            NoInvE = OperationType2(13)

            ' Users_Check(11) selects the SNowQty columns instead of the NowQty columns for the
            ' three unit quantities.
            If Users_Check(11) Then
                SQty1 = "SNowQty1"
                SQty2 = "SNowQty2"
                SQty3 = "SNowQty3"
            Else
                SQty1 = "NowQty1"
                SQty2 = "NowQty2"
                SQty3 = "NowQty3"
            End If

            Dim S_P1 As String = SPrice1
            Dim S_P2 As String = SPrice2
            Dim S_P3 As String = SPrice3
            ' S_Group is appended to "Stock" to name the table, and sDDD is copied into both
            ' queries' WHERE clauses as ready-made SQL text.
            Dim S_Group As String = CardG_Stock
            Dim sDDD As String = CardG_Group
            Dim TSS1 As String = ""
            ' Each LastInv_AC entry is one account. It filters StockAB.B_Color in the query and
            ' receives the debit side of that account's opening vouchers.
            For NOn As Integer = 0 To LastInv_AC.Length - 1
                ' Access date literals are wrapped in # and SQL Server literals in quotes. Both
                ' use the R_Date format.
                If DatabaseType = 1 Then
                    TSS1 = " And [Date] Between #" & Format(CardG_Date1, R_Date) & "# And #" & Format(CardG_Date2, R_Date) & "#"
                ElseIf DatabaseType <> 1 Then
                    TSS1 = " And [Date] Between '" & Format(CardG_Date1, R_Date) & "' And '" & Format(CardG_Date2, R_Date) & "'"
                End If
                TSS1 &= " And StockAB.B_Color = '" & Rotate_SqlText(LastInv_AC(NOn)) & "'"
                ' An empty SPrice1 selects cost mode, which values stock from the Balance7 running
                ' balances. Otherwise the price columns named by SPrice1..3 are used.
                If SPrice1 = "" Then
                    CardG_Stock1 = UnitPrice1(13)
                    If DatabaseType = 1 Then
                        ' Each balance already in S_Money is summed as it stands; any other
                        ' balance is converted through E_SolM. Example: a balance of 100 with
                        ' E_SolM 3 and SSolM 1.5 becomes 100×3/1.5=200 when Users_Check(33) is
                        ' set, and 100/3×1.5=50 otherwise.
                        If Users_Check(33) Then
                            STotal = "Sum(Round(IIf([E_Money] = '" & Rotate_SqlText(S_Money) & "', ([SFQty] + [SumIn] - [CSumOut]), ([SFQty] + [SumIn] - [CSumOut]) * [E_SolM] / " & SSolM & "), " & Users_Digits & "))"
                        Else
                            STotal = "Sum(Round(IIf([E_Money] = '" & Rotate_SqlText(S_Money) & "', ([SFQty] + [SumIn] - [CSumOut]), ([SFQty] + [SumIn] - [CSumOut]) / [E_SolM] * " & SSolM & "), " & Users_Digits & "))"
                        End If
                    Else
                        If Users_Check(33) Then
                            STotal = "Sum(Round(CASE WHEN [E_Money] = '" & Rotate_SqlText(S_Money) & "' THEN ([SFQty] + [SumIn] - [CSumOut]) ELSE ([SFQty] + [SumIn] - [CSumOut]) * [E_SolM] / " & SSolM & " END, " & Users_Digits & "))"
                        Else
                            STotal = "Sum(Round(CASE WHEN [E_Money] = '" & Rotate_SqlText(S_Money) & "' THEN ([SFQty] + [SumIn] - [CSumOut]) ELSE ([SFQty] + [SumIn] - [CSumOut]) / [E_SolM] * " & SSolM & " END, " & Users_Digits & "))"
                        End If
                    End If
                    ' Only CodeInv values 0–10, 16–18 and 20 upward are counted, so 11–15 and 19
                    ' are left out. Rows come sorted by G_NumCode first, which the loop below
                    ' relies on to open one invoice per SNumCode.
                    tRead_To_DataSet("Select Balance7.SCode AS SCode, Balance7.NameA AS SName, Balance7.Stock AS SStock, Balance7.SGroup AS SGroup, Balance7.Mensure AS SMensure, Balance7.Color AS SColor, Balance7.G_NumCode AS SNumCode, Balance7.Type AS SType, Balance7.Type1 AS SType1, Balance7.Type2 AS SType2, Balance7.Type3 AS SType3, Balance7.NumType1 AS SNumType1, Balance7.NumType2 AS SNumType2, Sum(Balance7.QtyNow) AS SQtyNow, Sum(Balance7.SerialNow) AS SSerialNow, " & STotal & " AS STotal From Balance7 INNER JOIN StockAB On Balance7.SCode = StockAB.Code Where [NoPec] = '0' And ((Balance7.CodeInv >= 0 And Balance7.CodeInv <= 10) Or (Balance7.CodeInv >= 16 And Balance7.CodeInv <= 18) Or (Balance7.CodeInv >= 20))" & sDDD & TSS1 & " Group By Balance7.SCode, Balance7.NameA, Balance7.Stock, Balance7.SGroup, Balance7.Mensure, Balance7.Color, Balance7.G_NumCode, Balance7.Type, Balance7.Type1, Balance7.Type2, Balance7.Type3, Balance7.NumType1, Balance7.NumType2 Order By Balance7.G_NumCode, Balance7.SGroup, Balance7.SCode, Balance7.Stock", "Total", tDS)
                Else
                    ' Only when xLang is non-zero is TSale converted through Convert_TSale before
                    ' it becomes CardG_Stock1, the TSale stored on each invoice header.
                    If xLang = 0 Then
                        CardG_Stock1 = TSale
                    Else
                        CardG_Stock1 = Convert_TSale(TSale, "A")
                    End If
                    ' Prices are moved from each stock row's SolM into SSolM, using the same
                    ' multiply-or-divide rule as cost mode. With Users_Check(11) the total covers
                    ' all three units; without it, only unit 1 counts.
                    If Users_Check(11) Then
                        If Users_Check(33) Then
                            S_P1 = "StockAB." & SPrice1 & " * Stock" & S_Group & ".SolM / " & SSolM
                            S_P2 = "StockAB." & SPrice2 & " * Stock" & S_Group & ".SolM / " & SSolM
                            S_P3 = "StockAB." & SPrice3 & " * Stock" & S_Group & ".SolM / " & SSolM
                            STotal = "Sum(Round((([" & SQty1 & "] * [" & SPrice1 & "]) + ([" & SQty2 & "] * [" & SPrice2 & "]) + ([" & SQty3 & "] * [" & SPrice3 & "])) * [SolM] / " & SSolM & ", " & Users_Digits & "))"
                        Else
                            S_P1 = "StockAB." & SPrice1 & " * " & SSolM & " / Stock" & S_Group & ".SolM"
                            S_P2 = "StockAB." & SPrice2 & " * " & SSolM & " / Stock" & S_Group & ".SolM"
                            S_P3 = "StockAB." & SPrice3 & " * " & SSolM & " / Stock" & S_Group & ".SolM"
                            STotal = "Sum(Round((([" & SQty1 & "] * [" & SPrice1 & "]) + ([" & SQty2 & "] * [" & SPrice2 & "]) + ([" & SQty3 & "] * [" & SPrice3 & "])) * " & SSolM & " / [SolM], " & Users_Digits & "))"
                        End If
                    Else
                        If Users_Check(33) Then
                            S_P1 = "StockAB." & SPrice1 & " * Stock" & S_Group & ".SolM / " & SSolM
                            S_P2 = "StockAB." & SPrice2 & " * Stock" & S_Group & ".SolM / " & SSolM
                            S_P3 = "StockAB." & SPrice3 & " * Stock" & S_Group & ".SolM / " & SSolM
                            STotal = "Sum(Round(([" & SQty1 & "] * [" & SPrice1 & "]) * [SolM] / " & SSolM & ", " & Users_Digits & "))"
                        Else
                            S_P1 = "StockAB." & SPrice1 & " * " & SSolM & " / Stock" & S_Group & ".SolM"
                            S_P2 = "StockAB." & SPrice2 & " * " & SSolM & " / Stock" & S_Group & ".SolM"
                            S_P3 = "StockAB." & SPrice3 & " * " & SSolM & " / Stock" & S_Group & ".SolM"
                            STotal = "Sum(Round(([" & SQty1 & "] * [" & SPrice1 & "]) * " & SSolM & " / [SolM], " & Users_Digits & "))"
                        End If
                    End If
                    tRead_To_DataSet("Select Stock" & S_Group & ".Code AS SCode, StockAB.NameA AS SName, Stock" & S_Group & ".Stock AS SStock, StockAB.SGroup AS SGroup, Stock" & S_Group & ".G_Mensure AS SMensure, Stock" & S_Group & ".G_Color AS SColor, Stock" & S_Group & ".G_NumCode AS SNumCode, Stock" & S_Group & ".Type1 AS SType1, Stock" & S_Group & ".Type2 AS SType2, Stock" & S_Group & ".Type3 AS SType3, Stock" & S_Group & ".NumType1 AS SNumType1, Stock" & S_Group & ".NumType2 AS SNumType2, Sum(Stock" & S_Group & "." & SQty1 & ") AS SQty1, Sum(Stock" & S_Group & "." & SQty2 & ") AS SQty2, Sum(Stock" & S_Group & "." & SQty3 & ") AS SQty3, " & S_P1 & " AS Price1, " & S_P2 & " AS Price2, " & S_P3 & " AS Price3, " & STotal & " AS STotal From StockAB INNER JOIN Stock" & S_Group & " On StockAB.UUID = Stock" & S_Group & ".UUID Where [NoPec] = '0'" & sDDD & TSS1 & " Group By Stock" & S_Group & ".Code, StockAB.NameA, Stock" & S_Group & ".Stock, StockAB.SGroup, Stock" & S_Group & ".G_Mensure, Stock" & S_Group & ".G_Color, Stock" & S_Group & ".G_NumCode, Stock" & S_Group & ".Type1, Stock" & S_Group & ".Type2, Stock" & S_Group & ".Type3, Stock" & S_Group & ".NumType1, Stock" & S_Group & ".NumType2, " & S_P1 & ", " & S_P2 & ", " & S_P3 & " Order By Stock" & S_Group & ".G_NumCode, StockAB.SGroup, Stock" & S_Group & ".Code, Stock" & S_Group & ".Stock", "Total", tDS)
                End If

                ' The status starts at -1, so the first row with any other SNumCode opens an
                ' invoice.
                CardG_Status = -1
                NumP = 1
                FoFo = 1

                ' The empty-code fallback to CodesKh(1) comes after the query above, so it changes
                ' only the account lookup and the postings, not the B_Color filter.
                If LastInv_AC(NOn) = "" Then LastInv_AC(NOn) = CodesKh(1)

                ' Account names are read once per LastInv_AC entry. SName1 names the debit account
                ' and SName2 names CodesKh(3), the credit side of every stock voucher.
                Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Rotate_SqlText(LastInv_AC(NOn)) & "'", "ACC_A", DS)
                Dim SName1 As String = DS.Tables("ACC_A").Rows(0).Item("Name").ToString

                Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Rotate_SqlText(CodesKh(3)) & "'", "ACC_A", DS)
                Dim SName2 As String = DS.Tables("ACC_A").Rows(0).Item("Name").ToString

                FrmMain.Bar1.Maximum = tDS.Tables("Total").Rows.Count
                For Now1 As Integer = 0 To tDS.Tables("Total").Rows.Count - 1
                    ' A new SNumCode opens a fresh pair of empty headers, a Stock_F invoice and an
                    ' ACC_D voucher, and resets the line counters and the running total.
                    If Val(CardG_Status) <> Val(tDS.Tables("Total").Rows(Now1).Item("SNumCode").ToString) Then
                        CardG_Status = tDS.Tables("Total").Rows(Now1).Item("SNumCode").ToString
                        Read_NumB_StockF(10, NoInv, "", "000000", Mos, NumInv)
                        InvNumRec = Add_Empty_Rec(13, "Stock_F", 10, NumInv, NoInv, T_UUID)
                        Read_NumB_ACC_D(19, "", "", "", NumCodeD, 0, "")
                        NumQ = Add_Empty_Rec(25, "ACC_D", 19, NumInv, NoInv, T_UUID)
                        NumP = 1
                        FoFo = 1
                        Saeer = False
                        CardG_Maden = 0
                    ElseIf FoFo >= 501 Then
                        Read_NumB_StockF(10, NoInv, "", "000000", Mos, NumInv)
                        InvNumRec = Add_Empty_Rec(13, "Stock_F", 10, NumInv, NoInv, T_UUID)
                        Read_NumB_ACC_D(19, "", "", "", NumCodeD, 0, "")
                        NumQ = Add_Empty_Rec(25, "ACC_D", 19, NumInv, NoInv, T_UUID)
                        NumP = 1
                        FoFo = 1
                        Saeer = False
                        CardG_Maden = 0
                    End If
                    CardG_Stock = tDS.Tables("Total").Rows(Now1).Item("SStock").ToString
                    CardG_Group = tDS.Tables("Total").Rows(Now1).Item("SGroup").ToString
                    CardG_Code = tDS.Tables("Total").Rows(Now1).Item("SCode").ToString
                    CardG_Name = tDS.Tables("Total").Rows(Now1).Item("SName").ToString
                    CardG_Mensure = tDS.Tables("Total").Rows(Now1).Item("SMensure").ToString
                    CardG_Color = tDS.Tables("Total").Rows(Now1).Item("SColor").ToString
                    If SPrice1 = "" Then
                        ' Cost mode writes one line per row, skipping zero quantities. The unit
                        ' type comes from matching SType against Type1, 2 and 3, which yields 1,
                        ' SNumType1 or SNumType2. With Users_Check(11) the type number is 0 and
                        ' RMoney is left blank.
                        CardG_Qty = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("SQtyNow").ToString), 3)
                        If CardG_Qty <> 0 Then
                            CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType").ToString
                            If Users_Check(11) Then
                                CardG_NumType = 0
                                CardG_RMoney = ""
                            Else
                                CardG_RMoney = tDS.Tables("Total").Rows(Now1).Item("SSerialNow").ToString
                                If CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType1").ToString Then
                                    CardG_NumType = 1
                                ElseIf CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType2").ToString Then
                                    CardG_NumType = tDS.Tables("Total").Rows(Now1).Item("SNumType1").ToString
                                ElseIf CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType3").ToString Then
                                    CardG_NumType = tDS.Tables("Total").Rows(Now1).Item("SNumType2").ToString
                                End If
                            End If
                            CardG_Total = tDS.Tables("Total").Rows(Now1).Item("STotal").ToString
                            ' The unit price is the absolute value of total over quantity.
                            ' Example: a total of 250 on a quantity of 4 gives 62.5, and so does
                            ' 250 on -4.
                            CardG_UPrice = Math.Round(Math.Abs(CardG_Total / CardG_Qty), Users_Digits)
                            Save_Items_To_Invoices(CardG_Stock, CardG_Group, CardG_Code, CardG_Name, "", CardG_Mensure, CardG_Color, CardG_RMoney, CardG_Qty, CardG_Type, 0, CardG_UPrice, 0, 0, CardG_Total, CardG_Total, "", "", "", 0, "", CardG_NumType, T_UUID, SDate, 10, NoInv, NumInv, Users_PartName, S_Money, SSolM, "0000010001", True, CardG_Status, 0, 0, 0, 0, LastInv_AC(NOn), SName1, False)
                            CardG_Maden += CardG_Total
                        End If
                    Else
                        CardG_NumType = 0
                        CardG_RMoney = ""
                        If Users_Check(11) Then
                            ' With Users_Check(11), each of the three units that has a non-zero
                            ' quantity becomes its own invoice line, priced at the converted Price
                            ' column.
                            For I As Integer = 1 To 3
                                CardG_Qty = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("SQty" & I).ToString), 3)
                                If CardG_Qty Then
                                    CardG_UPrice = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("Price" & I).ToString), Users_Digits)
                                    CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType" & I).ToString
                                    CardG_Total = Math.Round(CardG_UPrice * CardG_Qty, Users_Digits)
                                    Save_Items_To_Invoices(CardG_Stock, CardG_Group, CardG_Code, CardG_Name, "", CardG_Mensure, CardG_Color, CardG_RMoney, CardG_Qty, CardG_Type, 0, CardG_UPrice, 0, 0, CardG_Total, CardG_Total, "", "", "", 0, "", CardG_NumType, T_UUID, SDate, 10, NoInv, NumInv, Users_PartName, S_Money, SSolM, "0000010001", True, CardG_Status, 0, 0, 0, 0, LastInv_AC(NOn), SName1, False)
                                    CardG_Maden += CardG_Total
                                End If
                            Next
                        Else
                            ' Without Users_Check(11), only the first non-zero of SQty1, SQty2 and
                            ' SQty3 is used. Unit 1 stores the quantity itself in RMoney; units 2
                            ' and 3 store the quantity divided by the unit factor.
                            If Val(tDS.Tables("Total").Rows(Now1).Item("SQty1").ToString) Then
                                CardG_Qty = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("SQty1").ToString), 3)
                                CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType1").ToString
                                CardG_UPrice = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("Price1").ToString), Users_Digits)
                                CardG_Total = Math.Round(CardG_UPrice * CardG_Qty, Users_Digits)
                                CardG_NumType = 1
                                CardG_RMoney = CardG_Qty
                            ElseIf Val(tDS.Tables("Total").Rows(Now1).Item("SQty2").ToString) Then
                                CardG_Qty = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("SQty2").ToString), 3)
                                CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType2").ToString
                                CardG_UPrice = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("Price2").ToString), Users_Digits)
                                CardG_Total = Math.Round(CardG_UPrice * CardG_Qty, Users_Digits)
                                CardG_NumType = tDS.Tables("Total").Rows(Now1).Item("SNumType1").ToString
                                ' Example: a quantity of 24 with SNumType1 of 12 gives an RMoney
                                ' of 2. A zero factor leaves RMoney blank.
                                If CardG_NumType Then CardG_RMoney = Math.Round(CardG_Qty / CardG_NumType, Users_Digits)
                            ElseIf Val(tDS.Tables("Total").Rows(Now1).Item("SQty3").ToString) Then
                                CardG_Qty = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("SQty3").ToString), 3)
                                CardG_Type = tDS.Tables("Total").Rows(Now1).Item("SType3").ToString
                                CardG_UPrice = Math.Round(Val(tDS.Tables("Total").Rows(Now1).Item("Price3").ToString), Users_Digits)
                                CardG_Total = Math.Round(CardG_UPrice * CardG_Qty, Users_Digits)
                                CardG_NumType = tDS.Tables("Total").Rows(Now1).Item("SNumType2").ToString
                                If CardG_NumType Then CardG_RMoney = Math.Round(CardG_Qty / CardG_NumType, Users_Digits)
                            End If
                            ' CardG_NumType was reset to 0 above, so a row whose three quantities
                            ' are all zero is not saved, even though CardG_Qty still holds the
                            ' previous row's value.
                            If CardG_NumType <> 0 And CardG_Qty <> 0 Then
                                Save_Items_To_Invoices(CardG_Stock, CardG_Group, CardG_Code, CardG_Name, "", CardG_Mensure, CardG_Color, CardG_RMoney, CardG_Qty, CardG_Type, 0, CardG_UPrice, 0, 0, CardG_Total, CardG_Total, "", "", "", 0, "", CardG_NumType, T_UUID, SDate, 10, NoInv, NumInv, Users_PartName, S_Money, SSolM, "0000010001", True, CardG_Status, 0, 0, 0, 0, LastInv_AC(NOn), SName1, False)
                                CardG_Maden += CardG_Total
                            End If
                        End If
                    End If
                    ' FoFo copies the line counter NumP after every row, so the 501 limit follows
                    ' whatever count NumP has reached.
                    FoFo = NumP
                    ' The current invoice is closed when the next row has a different SNumCode,
                    ' when the line limit is reached, or when this is the last row.
                    If Now1 < tDS.Tables("Total").Rows.Count - 1 Then
                        If Val(CardG_Status) <> Val(tDS.Tables("Total").Rows(Now1 + 1).Item("SNumCode").ToString) Then
                            Saeer = True
                        ElseIf FoFo >= 501 Then
                            Saeer = True
                        End If
                    ElseIf Now1 = tDS.Tables("Total").Rows.Count - 1 Then
                        Saeer = True
                    End If
                    ' Closing posts a balanced pair of vouchers: a debit to the LastInv_AC account
                    ' and a credit to CodesKh(3), both for the rounded invoice total.
                    If Saeer Then
                        NumP = 1
                        CardG_Maden = Math.Round(CardG_Maden, Users_Digits)
                        Save_Accounts_To_Vouchers(CardG_Maden, 0, LastInv_AC(NOn), SName1, "", "", LVoucher(8), S_Money, SSolM, "Invoice", NoInv, 10, "", "", 0, SDate, T_UUID, NumInv, NoInv, S_Money, SSolM, True, "", 0, "", 19)
                        Save_Accounts_To_Vouchers(0, CardG_Maden, CodesKh(3), SName2, "", "", LVoucher(8), S_Money, SSolM, "Invoice", NoInv, 10, "", "", 0, SDate, T_UUID, NumInv, NoInv, S_Money, SSolM, True, "", 0, "", 19)
                        ' The two headers are cross-linked. ACC_D.NumInv receives the Stock_F
                        ' record number, and Stock_F.NumRec receives the ACC_D record number from
                        ' Add_Empty_Rec. SSend records the SNumCode group.
                        DataUpDate("ACC_D", "[Date] = '" & Format(NewDate, S_Date) & "', [NumB] = " & NumCodeD & ", [NoInvE] = '" & Rotate_SqlText(NoInvE) & "', [NumInv] = " & InvNumRec & ", [Maden] = " & CardG_Maden & ", [Daen] = " & CardG_Maden & ", [Money] = '" & Rotate_SqlText(S_Money) & "', [SolM] = " & SSolM & ", [NameD] = '" & Rotate_SqlText(Users_PartName) & "', [Send] = " & Change_To_String(True), " Where [UUID] = '" & Rotate_SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                        DataUpDate("Stock_F", "[Date] = '" & Format(NewDate, S_Date) & "', [NumB] = " & Mos & ", [NumRec] = " & NumQ & ", [NoInvE] = '" & Rotate_SqlText(NoInvE) & "', [Total] = " & CardG_Maden & ", [SolNet] = " & CardG_Maden & ", [Money] = '" & Rotate_SqlText(S_Money) & "', [RMoney] = '0000010001', [SolM] = " & SSolM & ", [Code] = '" & Rotate_SqlText(LastInv_AC(NOn)) & "', [Name] = '" & Rotate_SqlText(SName1) & "', [TSale] = '" & Rotate_SqlText(CardG_Stock1) & "', [TPayE] = '" & Rotate_SqlText(Users_PartName) & "', [Send] = " & Change_To_String(True) & ", [SSend] = '" & Val(CardG_Status) & "'", " Where [UUID] = '" & Rotate_SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                    End If
                    DS.Clear()
                    FrmMain.Bar1.Value = Now1 + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
            Next
        End If

        tDS.Clear()

        ' All four connections are closed before DataName is restored. GeneralConnection then
        ' reopens the starting file, and the status text goes back to NameData.
        Close_Net()
        GSQLConnection.Close()
        AccessConnection.Close()
        tGSQLConnection.Close()
        tAccessConnection.Close()

        DataName = CNow

        GeneralConnection(DataName, False)

        FrmMain.Bar1.Visible = False
        FrmMain.SP7.Text = NameData
    End Sub

    ''' <summary>
    ''' Returns text ready for a single-quoted SQL literal. Nothing and DBNull give an empty string,
    ''' and each apostrophe is doubled, so it's becomes it''s.
    ''' </summary>
    Private Function Rotate_SqlText(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return Value.ToString().Replace("'", "''")
    End Function

End Module
