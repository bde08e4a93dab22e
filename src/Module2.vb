' Reads next codes, sequence numbers, date ranges, prices and pick-list contents from the
' accounting and stock tables, and also holds label-mapping and string helpers. Each query goes
' through SQL Server when DatabaseType is true and through OleDb on AccessConnection otherwise.
' Every query method fills one named table of the module-wide DataSet and clears that DataSet
' before it returns, so the next call starts from empty tables instead of adding to old rows.
' Get_UPrice falls back to Get_Price, which scales a stored item price by currency factors from
' ACC_Y. Get_Prices and Read_TSale use the same price labels to name or list the price columns.
' Results come back as return values, ByRef outputs, module globals such as MSolM, SPrice1 and
' SPrice2, or items placed in the caller's ComboBox and ListBox controls.
Imports ACCOUNT.MdlConnection
Imports System.Data.OleDb
Imports System.Data.SqlClient

Module Module2
    ''' <summary>
    ''' Shared by every method in the module. Fill adds rows to a table named after the source
    ''' table, so each method calls DS.Clear when done; otherwise a later Rows(0) or Rows.Count
    ''' would also see rows left by an earlier call. DS.Clear removes rows from all tables but keeps
    ''' the tables themselves.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Rebuilt for each query and reused across methods. The SqlDataAdapter is used on
    ''' GSQLConnection when DatabaseType is true, and the OleDbDataAdapter on AccessConnection when
    ''' it is false.
    ''' </summary>
    Dim Adapt As New SqlDataAdapter, AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Returns the highest Code in STable plus one, so a new row gets the next free number. STable
    ''' is placed into the SQL text as given.
    ''' </summary>
    Public Function Read_SCode_Stock(ByVal STable As String) As String
        ' With On Error Resume Next, a failing statement is skipped and execution continues with
        ' the next one, so no error reaches the caller; the function returns whatever value has
        ' been set by then.
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM " & STable & " Order By [Code] DESC", GSQLConnection)
            Adapt.Fill(DS, STable)
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM " & STable & " Order By [Code] DESC", AccessConnection)
            AAdapt.Fill(DS, STable)
            AAdapt.Dispose()
        End If
        ' Rows are sorted by Code descending, so Rows(0) holds the largest code. Example: a top
        ' code of "1000005" gives 1000006. Val reads only the leading digits, so "12A" gives 13
        ' and an empty code gives 1. An empty table starts the sequence at "1000001".
        If DS.Tables(STable).Rows.Count > 0 Then
            Read_SCode_Stock = Val(DS.Tables(STable).Rows(0).Item("Code").ToString) + 1
        Else
            Read_SCode_Stock = "1000001"
        End If
        ' Empties the shared DataSet so the next Fill into this table name does not append to
        ' these rows.
        DS.Clear()
    End Function
    ''' <summary>
    ''' Looks up the newest row for a parent code and returns its Code plus one. For tables other
    ''' than Stock_A it also returns that row's NameKh, Money, Kind and NoName through the ByRef
    ''' arguments. For Stock_A the output arguments are left unchanged whenever a row is found.
    ''' </summary>
    Public Function Read_SCode(ByVal CodeR As String, ByRef NameKh As String, ByRef SMoney As String, ByRef Kind As String, ByRef Option1 As Boolean, ByVal STable As String) As String
        On Error Resume Next
        If DatabaseType = True Then
            ' Stock_A children are matched by their [Group] column. Every other table is matched
            ' by [CodeR]. A Nothing CodeR is sent as an empty string.
            If STable = "Stock_A" Then
                Adapt = New SqlDataAdapter("SELECT * FROM [" & STable & "] Where [Group] = @CodeR Order By [Code] DESC", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@CodeR", If(CodeR, ""))
                Adapt.Fill(DS, STable)
                Adapt.Dispose()
            Else
                Adapt = New SqlDataAdapter("SELECT * FROM [" & STable & "] Where [CodeR] = @CodeR Order By [Code] DESC", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@CodeR", If(CodeR, ""))
                Adapt.Fill(DS, STable)
                Adapt.Dispose()
            End If
        Else
            If STable = "Stock_A" Then
                ' OleDb binds parameters by position, so the "?" takes the single added value and
                ' the "@CodeR" name has no effect.
                AAdapt = New OleDbDataAdapter("SELECT * FROM [" & STable & "] Where [Group] = ? Order By [Code] DESC", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@CodeR", If(CodeR, ""))
                AAdapt.Fill(DS, STable)
                AAdapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [" & STable & "] Where [CodeR] = ? Order By [Code] DESC", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@CodeR", If(CodeR, ""))
                AAdapt.Fill(DS, STable)
                AAdapt.Dispose()
            End If
        End If
        ' Code is a string, so "+ 1" converts it to a number and the sum goes back to a string.
        ' Example: "2005" gives "2006". Leading zeros are lost: "0012" gives "13".
        If DS.Tables(STable).Rows.Count > 0 Then
            Read_SCode = DS.Tables(STable).Rows(0).Item("Code").ToString + 1
            ' A code made by adding one to the highest child of a group may already belong to
            ' another group. It is therefore checked against the whole of Stock_A before it is
            ' returned.
            If STable = "Stock_A" Then
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [" & STable & "] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", Read_SCode)
                    ' Cleared right before the Fill so that only the match for the candidate code
                    ' remains in the table that the next Rows.Count reads.
                    DS.Clear()
                    Adapt.Fill(DS, STable)
                    Adapt.Dispose()
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [" & STable & "] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Read_SCode)
                    DS.Clear()
                    AAdapt.Fill(DS, STable)
                    AAdapt.Dispose()
                End If
                ' The candidate is taken. The code falls back to the highest Code in the whole
                ' Stock_A table plus one, which cannot collide with any existing code.
                If DS.Tables(STable).Rows.Count > 0 Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [" & STable & "] Order By [Code] DESC", GSQLConnection)
                        DS.Clear()
                        Adapt.Fill(DS, STable)
                        Adapt.Dispose()
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [" & STable & "] Order By [Code] DESC", AccessConnection)
                        DS.Clear()
                        AAdapt.Fill(DS, STable)
                        AAdapt.Dispose()
                    End If
                    Read_SCode = DS.Tables(STable).Rows(0).Item("Code").ToString + 1
                End If
            Else
                ' Copies the details of the newest child, so a new entry starts with the same
                ' name, currency, kind and NoName flag.
                NameKh = DS.Tables(STable).Rows(0).Item("NameKh").ToString
                SMoney = DS.Tables(STable).Rows(0).Item("Money").ToString
                Kind = DS.Tables(STable).Rows(0).Item("Kind").ToString
                ' NoName comes back as text and is converted to Boolean on assignment. "True" and
                ' "False" convert; other text raises an error, which is skipped and leaves Option1
                ' unchanged.
                Option1 = DS.Tables(STable).Rows(0).Item("NoName").ToString
            End If
        Else
            ' No matching rows: ACC_A, ACC_B and Stock_A each get their own placeholder name. For
            ' any other table the return value stays Nothing.
            If STable = "ACC_A" Then
                Read_SCode = "حساب_جديد"
            ElseIf STable = "ACC_B" Then
                Read_SCode = "زبون_جديد"
            ElseIf STable = "Stock_A" Then
                Read_SCode = "مادة_جديدة"
            End If
            ' Defaults for a first entry. NameKh gets the label that To_English maps to "Balance
            ' Sheet", and the currency comes from Users_Money.
            NameKh = "الميزانية"
            SMoney = Users_Money
            Kind = ""
            Option1 = False
        End If
        DS.Clear()
    End Function
    ''' <summary>
    ''' Returns two counters. NumRec is the number of ACC_D rows for invoice NoInv plus one, given
    ''' as a string. NumB is one more than the largest NumB anywhere in ACC_D, not only within this
    ''' invoice.
    ''' </summary>
    Public Sub Read_NumB_ACC_D(ByVal NoInv As String, ByRef NumB As Integer, ByRef NumRec As String)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_D Where [NoInv] = @NoInv Order By [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "ACC_D")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_D Where [NoInv] = ? Order By [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "ACC_D")
            AAdapt.Dispose()
        End If
        ' Example: an invoice with two rows gives NumRec "3"; an invoice with no rows gives "1".
        ' DS is cleared next so that the second, unfiltered Fill into "ACC_D" does not mix with
        ' these rows.
        NumRec = DS.Tables("ACC_D").Rows.Count + 1
        DS.Clear()
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_D Order By [NumB], [Number]", GSQLConnection)
            Adapt.Fill(DS, "ACC_D")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_D Order By [NumB], [Number]", AccessConnection)
            AAdapt.Fill(DS, "ACC_D")
            AAdapt.Dispose()
        End If
        ' The table-wide rows are sorted by NumB ascending, so the last row holds the largest
        ' value. Example: NumB values 1, 1, 2, 3 give 4. An empty table gives 1.
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_D").Rows(DS.Tables("ACC_D").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Unlike Read_NumB_ACC_D, NumB here counts only within invoice NoInv: the rows are filtered by
    ''' NoInv and sorted ascending, so the last row's NumB plus one is the next number for that
    ''' invoice.
    ''' </summary>
    Public Sub Read_NumB_ACC_K(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [ACC_K] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "ACC_K")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [ACC_K] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "ACC_K")
            AAdapt.Dispose()
        End If
        ' An invoice with no rows starts at 1. Example: rows numbered 1, 2, 2 give 3.
        If DS.Tables("ACC_K").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_K").Rows(DS.Tables("ACC_K").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same per-invoice rule as Read_NumB_ACC_K, applied to Stock_F: the next NumB is one more than
    ''' the last row's NumB for this NoInv, or 1 when there are none.
    ''' </summary>
    Public Sub Read_NumB_Stock_F(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [Stock_F] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "Stock_F")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [Stock_F] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "Stock_F")
            AAdapt.Dispose()
        End If
        ' Val takes the leading number of the stored text, so an empty NumB counts as 0.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("Stock_F").Rows(DS.Tables("Stock_F").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same per-invoice rule applied to Stock_L. The result depends on the ascending sort, which
    ''' puts the largest NumB last.
    ''' </summary>
    Public Sub Read_NumB_Stock_L(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [Stock_L] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "Stock_L")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [Stock_L] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "Stock_L")
            AAdapt.Dispose()
        End If
        ' No rows for this NoInv gives NumB = 1.
        If DS.Tables("Stock_L").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("Stock_L").Rows(DS.Tables("Stock_L").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same per-invoice rule applied to ACC_S: the last row's NumB for this NoInv plus one, or 1
    ''' when the invoice has no rows.
    ''' </summary>
    Public Sub Read_NumB_ACC_S(ByVal NoInv As String, ByRef NumB As Integer)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * From [ACC_S] Where [NoInv] = @NoInv Order by [NumB], [Number]", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            Adapt.Fill(DS, "ACC_S")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * From [ACC_S] Where [NoInv] = ? Order by [NumB], [Number]", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NoInv", If(NoInv, ""))
            AAdapt.Fill(DS, "ACC_S")
            AAdapt.Dispose()
        End If
        ' The ascending sort on NumB and Number makes the last row the one with the highest NumB.
        If DS.Tables("ACC_S").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_S").Rows(DS.Tables("ACC_S").Rows.Count - 1).Item("NumB").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Sets F_Date to the earliest and T_Date to the latest [Date] in STable. An empty table gives
    ''' today for both. STable is placed into the SQL text as given.
    ''' </summary>
    Public Sub Get_Dates(ByRef F_Date As Date, ByRef T_Date As Date, ByVal STable As String)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM " & STable & " Order By [Date]", GSQLConnection)
            Adapt.Fill(DS, STable)
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM " & STable & " Order By [Date]", AccessConnection)
            AAdapt.Fill(DS, STable)
        End If
        ' Each value goes through ToString and back to Date on assignment, so the conversion
        ' follows the current culture's date format. A value that fails to convert is skipped, and
        ' that output keeps its previous value.
        If DS.Tables(STable).Rows.Count > 0 Then
            F_Date = DS.Tables(STable).Rows(0).Item("Date").ToString
            T_Date = DS.Tables(STable).Rows(DS.Tables(STable).Rows.Count - 1).Item("Date").ToString
        Else
            F_Date = Now().Date
            T_Date = Now().Date
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Finds the overall span of ACC_K periods. The first pass takes the earliest and latest FDate.
    ''' The second pass widens the range with the earliest and latest TDate, so every period start
    ''' and end falls between F_Date and T_Date.
    ''' </summary>
    Public Sub Get_Dates_K(ByRef F_Date As Date, ByRef T_Date As Date)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_K Order By [FDate]", GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_K Order By [FDate]", AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If
        If DS.Tables("ACC_K").Rows.Count > 0 Then
            F_Date = DS.Tables("ACC_K").Rows(0).Item("FDate").ToString
            T_Date = DS.Tables("ACC_K").Rows(DS.Tables("ACC_K").Rows.Count - 1).Item("FDate").ToString
        Else
            F_Date = Now().Date
            T_Date = Now().Date
        End If
        ' Cleared so the TDate-sorted Fill starts from an empty ACC_K table; otherwise Rows(0)
        ' would still be the first FDate-sorted row.
        DS.Clear()
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_K Order By [TDate]", GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_K Order By [TDate]", AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If
        ' The range only grows. Example: if the earliest FDate is day 5 and the earliest TDate is
        ' day 3, F_Date moves back to day 3. If the latest TDate comes before the latest FDate,
        ' T_Date stays where it is. When the table is empty, both outputs keep today from the
        ' first pass.
        If DS.Tables("ACC_K").Rows.Count > 0 Then
            If F_Date > DS.Tables("ACC_K").Rows(0).Item("TDate").ToString Then F_Date = DS.Tables("ACC_K").Rows(0).Item("TDate").ToString
            If T_Date < DS.Tables("ACC_K").Rows(DS.Tables("ACC_K").Rows.Count - 1).Item("TDate").ToString Then T_Date = DS.Tables("ACC_K").Rows(DS.Tables("ACC_K").Rows.Count - 1).Item("TDate").ToString
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Returns the item's stored price for price label TSale and unit SType, converted to the
    ''' caller's currency and rounded to Users_Digits places. Get_UPrice calls it as its fallback.
    ''' The module global MSolM is overwritten with the conversion factor as a side effect.
    ''' </summary>
    Public Function Get_Price(ByVal CodeB As String, ByVal SType As String, ByVal TSale As String, ByVal SolM As Double, ByVal Money As String) As Double
        On Error Resume Next
        Dim STyp As String = ""
        ' MSolM starts at the caller's factor, so the division below gives 1, meaning no
        ' conversion, when the currencies match.
        MSolM = SolM
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("Select * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(CodeB, ""))
            Adapt.Fill(DS, "Stock_A")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("Select * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(CodeB, ""))
            AAdapt.Fill(DS, "Stock_A")
            AAdapt.Dispose()
        End If
        ' The currency factor is looked up only when the item's stored currency differs from the
        ' caller's Money. Rows(0) assumes the item code exists.
        If Not DS.Tables("Stock_A").Rows(0).Item("Money").ToString = Money Then
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                Adapt.Fill(DS, "ACC_Y")
                Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                AAdapt.Fill(DS, "ACC_Y")
                AAdapt.Dispose()
            End If
            ' If ACC_Y has no row for the item's currency, MSolM keeps the caller's SolM and the
            ' price is left unscaled.
            If DS.Tables("ACC_Y").Rows.Count > 0 Then MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
            ' Clears only the ACC_Y rows; the Stock_A row is still needed below to pick the price
            ' column.
            DS.Tables("ACC_Y").Clear()
        End If
        ' At this point MSolM holds the SolM of the item's currency, or the caller's SolM when the
        ' currencies match or ACC_Y has no row for it. Dividing by the caller's SolM gives the
        ' factor that turns a stored price into the caller's currency. Example: an item currency
        ' SolM of 1500 and a caller SolM of 1 give 1500, so a stored price of 2 returns 3000. The
        ' factor is kept at full precision, and only the final price is rounded to Users_Digits.
        MSolM = MSolM / SolM
        ' The stock table keeps two column sets, one per unit. STyp "1" selects the Type2 columns
        ' and "0" the Type1 columns, so an SType that matches neither falls back to the Type1
        ' columns.
        If DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
            STyp = "1"
        Else
            STyp = "0"
        End If
        ' The label picks the column number. Example: "Pur" & "1" & "3" reads Pur13, the Type2
        ' column of the label that To_English maps to "Maximum Cost Price". A label not listed
        ' leaves Get_Price at 0.
        Select Case TSale
            Case "آخر سعر شراء"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Pur" & STyp & "1").ToString
            Case "آخر سعر تكلفة"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Pur" & STyp & "2").ToString
            Case "أعلى سعر تكلفة"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Pur" & STyp & "3").ToString
            Case "وسطي التكلفة"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Pur" & STyp & "4").ToString
            Case "أدنى سعر تكلفة"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Pur" & STyp & "5").ToString
            Case "سعر تكلفة ثابت"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Pur" & STyp & "6").ToString
                'sale========================================================
            Case "جملة"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Sale" & STyp & "1").ToString
            Case "نصف جملة"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Sale" & STyp & "2").ToString
            Case "موزع"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Sale" & STyp & "3").ToString
            Case "تصدير"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Sale" & STyp & "4").ToString
            Case "مفرق"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Sale" & STyp & "5").ToString
            Case "المستهلك"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("Sale" & STyp & "6").ToString
            ' In VB, + binds tighter than &, so STyp + 1 is evaluated first as a number. "0" + 1
            ' gives LSale1 and "1" + 1 gives LSale2. The same numbering appears in the OSale,
            ' WSale and ASale columns and in Get_Prices.
            Case "آخر سعر مبيع", "آخر سعر"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("LSale" & STyp + 1).ToString
            Case "أعلى سعر مبيع"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("OSale" & STyp + 1).ToString
            Case "أدنى سعر مبيع"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("WSale" & STyp + 1).ToString
            Case "وسطي سعر المبيع"
                Get_Price = DS.Tables("Stock_A").Rows(0).Item("ASale" & STyp + 1).ToString
        End Select
        ' The chosen price is already held in Get_Price, so the shared DataSet can be emptied
        ' before the final scaling.
        DS.Clear()
        ' Example: a stored price of 2.345 with MSolM 1 and Users_Digits 2 returns 2.35 under
        ' Math.Round's default to-even rule, since 2.345 has no exact binary form; a midpoint such
        ' as 2.5 at zero digits returns 2.
        Get_Price = Math.Round(Get_Price * MSolM, Users_Digits)
    End Function
    ''' <summary>
    ''' For the label that To_English maps to "Last Price", and a non-empty SCode, returns the unit
    ''' price last recorded in Stock_D for that CodeA, item, unit and currency. In every other case,
    ''' or when no such record exists, it returns Get_Price.
    ''' </summary>
    Public Function Get_UPrice(ByVal CodeB As String, ByVal SCode As String, ByVal SType As String, ByVal TSale As String, ByVal SolM As Double, ByVal Money As String) As Double
        On Error Resume Next
        ' In VB, And evaluates both sides, which is harmless here because both are plain
        ' comparisons. Nothing compares equal to "", so a Nothing SCode takes the Get_Price path.
        If TSale = "آخر سعر" And Not SCode = "" Then
            If DatabaseType = True Then
                ' Sorting by Date descending puts the latest record in Rows(0). The match on
                ' [Money] means the stored UPrice is already in the requested currency and is
                ' returned without scaling.
                Adapt = New SqlDataAdapter("Select * FROM [Stock_D] Where [CodeA] = @CodeA And [CodeB] = @CodeB And [Type] = @Type And [Money] = @Money Order By [Date] DESC", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@CodeA", SCode)
                Adapt.SelectCommand.Parameters.AddWithValue("@CodeB", If(CodeB, ""))
                Adapt.SelectCommand.Parameters.AddWithValue("@Type", If(SType, ""))
                Adapt.SelectCommand.Parameters.AddWithValue("@Money", If(Money, ""))
                Adapt.Fill(DS, "Stock_D")
            Else
                AAdapt = New OleDbDataAdapter("Select * FROM [Stock_D] Where [CodeA] = ? And [CodeB] = ? And [Type] = ? And [Money] = ? Order By [Date] DESC", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@CodeA", SCode)
                AAdapt.SelectCommand.Parameters.AddWithValue("@CodeB", If(CodeB, ""))
                AAdapt.SelectCommand.Parameters.AddWithValue("@Type", If(SType, ""))
                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", If(Money, ""))
                AAdapt.Fill(DS, "Stock_D")
            End If
            If DS.Tables("Stock_D").Rows.Count > 0 Then
                ' UPrice is text converted to Double on assignment. If the conversion fails, the
                ' error is skipped and the result stays 0.
                Get_UPrice = DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString
                DS.Clear()
            Else
                ' Cleared before Get_Price because it reuses the same shared DataSet and reads
                ' from Rows(0).
                DS.Clear()
                Get_UPrice = Get_Price(CodeB, SType, TSale, SolM, Money)
            End If
        Else
            Get_UPrice = Get_Price(CodeB, SType, TSale, SolM, Money)
        End If
    End Function
    ''' <summary>
    ''' Fills the combo with the distinct values of one column. Group By removes duplicates. STable
    ''' and FieldName are placed into the SQL text as given. There is no error handler, so a failing
    ''' query raises the error to the caller before the combo is cleared.
    ''' </summary>
    Public Sub Read_Text(ByRef Text As ComboBox, ByVal STable As String, ByVal FieldName As String)
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT [" & FieldName & "] FROM " & STable & " Group By [" & FieldName & "]", GSQLConnection)
            Adapt.Fill(DS, STable)
            Text.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT [" & FieldName & "] FROM " & STable & " Group By [" & FieldName & "]", AccessConnection)
            AAdapt.Fill(DS, STable)
            Text.Items.Clear()
        End If
        ' The items keep the order in which the database returns the groups; no Order By is given.
        For I As Integer = 0 To DS.Tables(STable).Rows.Count - 1
            Text.Items.Add(DS.Tables(STable).Rows(I).Item(FieldName).ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists the distinct serial numbers recorded in Stock_G for one item code, or for all items
    ''' when SCode is empty. VB compares Nothing as equal to "", so a Nothing SCode also lists every
    ''' serial.
    ''' </summary>
    Public Sub Read_Serial(ByRef Text As ComboBox, ByVal SCode As String)
        If Not SCode = "" Then
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT [Serial] FROM [Stock_G] Where [Code] = @Code Group By [Serial]", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", SCode)
                Adapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            Else
                AAdapt = New OleDbDataAdapter("SELECT [Serial] FROM [Stock_G] Where [Code] = ? Group By [Serial]", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", SCode)
                AAdapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            End If
        Else
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT [Serial] FROM [Stock_G] Group By [Serial]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            Else
                AAdapt = New OleDbDataAdapter("SELECT [Serial] FROM [Stock_G] Group By [Serial]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
                Text.Items.Clear()
            End If
        End If
        ' The combo was cleared only after a successful Fill, so on a query error it keeps its old
        ' items and the error reaches the caller.
        For I As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
            Text.Items.Add(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Fills the combo with every Ras value from ACC_Z in ascending order. Duplicates are kept
    ''' because there is no grouping.
    ''' </summary>
    Public Sub Read_Ras(ByRef KindR As ComboBox)
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Z] Order By [Ras]", GSQLConnection)
            Adapt.Fill(DS, "ACC_Z")
            KindR.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Z] Order By [Ras]", AccessConnection)
            AAdapt.Fill(DS, "ACC_Z")
            KindR.Items.Clear()
        End If
        For I As Integer = 0 To DS.Tables("ACC_Z").Rows.Count - 1
            KindR.Items.Add(DS.Tables("ACC_Z").Rows(I).Item("Ras").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Fills the combo with the Name of every Stock_W row, sorted by name.
    ''' </summary>
    Public Sub Read_SGroup(ByRef SGroup As ComboBox)
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Order By [Name]", GSQLConnection)
            Adapt.Fill(DS, "Stock_W")
            SGroup.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Order By [Name]", AccessConnection)
            AAdapt.Fill(DS, "Stock_W")
            SGroup.Items.Clear()
        End If
        For I As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
            SGroup.Items.Add(DS.Tables("Stock_W").Rows(I).Item("Name").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Fills three lists from the same Stock_W rows in name order. Index i of SGroup, GNum and
    ''' GCode always refers to the same row, so a caller can map the selected name's index to its
    ''' Number and Code. Adding items to any list elsewhere breaks that alignment.
    ''' </summary>
    Public Sub Read_Group(ByRef SGroup As ComboBox, ByRef GNum As ListBox, ByRef GCode As ListBox)
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Order By [Name]", GSQLConnection)
            Adapt.Fill(DS, "Stock_W")
            SGroup.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Order By [Name]", AccessConnection)
            AAdapt.Fill(DS, "Stock_W")
            SGroup.Items.Clear()
        End If
        GNum.Items.Clear()
        GCode.Items.Clear()
        For I As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
            GCode.Items.Add(DS.Tables("Stock_W").Rows(I).Item("Code").ToString)
            GNum.Items.Add(DS.Tables("Stock_W").Rows(I).Item("Number").ToString)
            SGroup.Items.Add(DS.Tables("Stock_W").Rows(I).Item("Name").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Fills the combo with the Name of every Stock_V row, sorted by name.
    ''' </summary>
    Public Sub Read_Stock(ByRef Stock As ComboBox)
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Order By [Name]", GSQLConnection)
            Adapt.Fill(DS, "Stock_V")
            Stock.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Order By [Name]", AccessConnection)
            AAdapt.Fill(DS, "Stock_V")
            Stock.Items.Clear()
        End If
        For I As Integer = 0 To DS.Tables("Stock_V").Rows.Count - 1
            Stock.Items.Add(DS.Tables("Stock_V").Rows(I).Item("Name").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists the Money value of each ACC_Y row in Number order. These are the values that Get_Price
    ''' compares with an item's Money.
    ''' </summary>
    Public Sub Read_SMoney(ByRef SMoney As ComboBox)
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Order By [Number]", GSQLConnection)
            Adapt.Fill(DS, "ACC_Y")
            SMoney.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Order By [Number]", AccessConnection)
            AAdapt.Fill(DS, "ACC_Y")
            SMoney.Items.Clear()
        End If
        For I As Integer = 0 To DS.Tables("ACC_Y").Rows.Count - 1
            SMoney.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("Money").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Fills SMoney, RMoney and SolM from the same ACC_Y rows in Number order, so equal indexes
    ''' describe the same currency. A caller can find the SolM factor for a selected currency by its
    ''' index and pass it to Get_Price.
    ''' </summary>
    Public Sub Read_Money(ByRef SMoney As ComboBox, ByRef RMoney As ListBox, ByRef SolM As ListBox)
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Order By [Number]", GSQLConnection)
            Adapt.Fill(DS, "ACC_Y")
            SMoney.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Order By [Number]", AccessConnection)
            AAdapt.Fill(DS, "ACC_Y")
            SMoney.Items.Clear()
        End If
        RMoney.Items.Clear()
        SolM.Items.Clear()
        For I As Integer = 0 To DS.Tables("ACC_Y").Rows.Count - 1
            SMoney.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("Money").ToString)
            RMoney.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("RMoney").ToString)
            SolM.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("SolM").ToString)
        Next I
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Puts the item's Type1 at index 0 and Type2 at index 1. Get_Price treats an SType equal to
    ''' Type2 as the second column set. An unknown code leaves the combo empty.
    ''' </summary>
    Public Sub Read_Type(ByRef SType As ComboBox, ByVal SCode As String)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
            Adapt.Fill(DS, "Stock_A")
            SType.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
            AAdapt.Fill(DS, "Stock_A")
            SType.Items.Clear()
        End If
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            SType.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type1").ToString)
            SType.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type2").ToString)
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists every distinct unit name found in Type1 or Type2 across all of Stock_A. The query
    ''' removes duplicate pairs only, so each value is also checked against the items already added.
    ''' Example: rows (A, B) and (A, C) give A, B, C.
    ''' </summary>
    Public Sub Read_SType(ByRef SType As ComboBox)
        On Error Resume Next
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT [Type1], [Type2] FROM [Stock_A] Group By [Type1], [Type2]", GSQLConnection)
            Adapt.Fill(DS, "Stock_A")
            SType.Items.Clear()
        Else
            AAdapt = New OleDbDataAdapter("SELECT [Type1], [Type2] FROM [Stock_A] Group By [Type1], [Type2]", AccessConnection)
            AAdapt.Fill(DS, "Stock_A")
            SType.Items.Clear()
        End If
        For I As Integer = 0 To DS.Tables("Stock_A").Rows.Count - 1
            ' PassGo is a shared global flag reset before each check. It stays True only when no
            ' existing item equals the value, and the scan stops at the first match.
            PassGo = True
            For J As Integer = 0 To SType.Items.Count - 1
                If SType.Items.Item(J) = DS.Tables("Stock_A").Rows(I).Item("Type1").ToString Then
                    PassGo = False
                    Exit For
                End If
            Next J
            If PassGo = True Then
                SType.Items.Add(DS.Tables("Stock_A").Rows(I).Item("Type1").ToString)
            End If
            PassGo = True
            For Jk As Integer = 0 To SType.Items.Count - 1
                If SType.Items.Item(Jk) = DS.Tables("Stock_A").Rows(I).Item("Type2").ToString Then
                    PassGo = False
                    Exit For
                End If
            Next
            If PassGo = True Then
                SType.Items.Add(DS.Tables("Stock_A").Rows(I).Item("Type2").ToString)
            End If
        Next
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Lists the names of the printers installed on this machine. The combo is always cleared
    ''' first, so it ends up empty when there are none.
    ''' </summary>
    Public Sub Read_Printer(ByRef Kind As ComboBox)
        Kind.Items.Clear()
        Dim printerName As String
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
            For Each printerName In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                Kind.Items.Add(printerName)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Turns a price label into the pair of Stock_A column names stored in the globals SPrice1
    ''' (Type1 columns) and SPrice2 (Type2 columns). The names follow the same scheme Get_Price
    ''' builds, such as Sale05 and Sale15.
    ''' </summary>
    Public Sub Get_Prices(ByRef SalePrice As String)
        Select Case SalePrice
            Case "جملة"
                SPrice1 = "Sale01"
                SPrice2 = "Sale11"
            Case "نصف جملة"
                SPrice1 = "Sale02"
                SPrice2 = "Sale12"
            Case "موزع"
                SPrice1 = "Sale03"
                SPrice2 = "Sale13"
            Case "تصدير"
                SPrice1 = "Sale04"
                SPrice2 = "Sale14"
            Case "مفرق"
                SPrice1 = "Sale05"
                SPrice2 = "Sale15"
            ' An empty label selects the same columns as the label that To_English maps to
            ' "Consumer Price".
            Case "المستهلك", ""
                SPrice1 = "Sale06"
                SPrice2 = "Sale16"
            Case "آخر سعر مبيع", "آخر سعر"
                SPrice1 = "LSale1"
                SPrice2 = "LSale2"
            Case "أعلى سعر مبيع"
                SPrice1 = "OSale1"
                SPrice2 = "OSale2"
            Case "وسطي سعر المبيع"
                SPrice1 = "ASale1"
                SPrice2 = "ASale2"
            Case "أدنى سعر مبيع"
                SPrice1 = "WSale1"
                SPrice2 = "WSale2"
        End Select
        ' The sale and cost labels do not overlap, so at most one of the two Select blocks
        ' assigns. An unknown label leaves SPrice1 and SPrice2 at their previous values.
        Select Case SalePrice
            Case "آخر سعر شراء"
                SPrice1 = "Pur01"
                SPrice2 = "Pur11"
            Case "آخر سعر تكلفة"
                SPrice1 = "Pur02"
                SPrice2 = "Pur12"
            Case "أعلى سعر تكلفة"
                SPrice1 = "Pur03"
                SPrice2 = "Pur13"
            Case "وسطي التكلفة"
                SPrice1 = "Pur04"
                SPrice2 = "Pur14"
            Case "أدنى سعر تكلفة"
                SPrice1 = "Pur05"
                SPrice2 = "Pur15"
            Case "سعر تكلفة ثابت"
                SPrice1 = "Pur06"
                SPrice2 = "Pur16"
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds the list of price labels. The sale labels are added only when Users_CheckL(18) is
    ''' true and the cost labels only when Users_CheckL(17) is true. The text must match the Case
    ''' labels in Get_Price and Get_Prices exactly, or those methods find no price.
    ''' </summary>
    Public Sub Read_TSale(ByRef Combo1 As ComboBox)
        Combo1.Items.Clear()
        If Users_CheckL(18) Then
            Combo1.Items.Add("جملة")
            Combo1.Items.Add("نصف جملة")
            Combo1.Items.Add("موزع")
            Combo1.Items.Add("تصدير")
            Combo1.Items.Add("مفرق")
            Combo1.Items.Add("المستهلك")
            Combo1.Items.Add("آخر سعر")
            Combo1.Items.Add("آخر سعر مبيع")
            Combo1.Items.Add("أعلى سعر مبيع")
            Combo1.Items.Add("أدنى سعر مبيع")
            Combo1.Items.Add("وسطي سعر المبيع")
        End If
        If Users_CheckL(17) Then
            Combo1.Items.Add("آخر سعر شراء")
            Combo1.Items.Add("آخر سعر تكلفة")
            Combo1.Items.Add("أعلى سعر تكلفة")
            Combo1.Items.Add("وسطي التكلفة")
            Combo1.Items.Add("أدنى سعر تكلفة")
            Combo1.Items.Add("سعر تكلفة ثابت")
        End If
    End Sub
    ''' <summary>
    ''' Maps fixed Arabic labels to English display text and returns "" for anything not listed.
    ''' Some outputs are shared: "Debit", "Payment" and "Endorsement" each come from two different
    ''' Arabic labels.
    ''' </summary>
    Public Function To_English(ByVal SS As String) As String
        Select Case SS
            Case "بلا"
                To_English = "None"
            Case "الزبائن"
                To_English = "Customers"
            Case "الموردون"
                To_English = "Suppliers"
            Case "العملاء المختلفة"
                To_English = "Other Clients"
            Case "التشغيل"
                To_English = "Employment"
            Case "المتاجرة"
                To_English = "Commerce"
            Case "الأرباح والخسائر"
                To_English = "Profits & Loss"
            Case "الميزانية"
                To_English = "Balance Sheet"
            Case "رئيسي"
                To_English = "Main"
            Case "فرعي"
                To_English = "Part"
            Case "مدين"
                To_English = "Debit"
            Case "دائن"
                To_English = "Credit"
            Case "مرحل"
                To_English = "Send"
            Case "غير مرحل"
                To_English = "UnSend"
            Case "جملة"
                To_English = "Wholesale Price"
            Case "نصف جملة"
                To_English = "Semi-Wholesale Price"
            Case "تصدير"
                To_English = "Export Price"
            Case "موزع"
                To_English = "Distributor Price"
            Case "مفرق"
                To_English = "Retail"
            Case "المستهلك"
                To_English = "Consumer Price"
            Case "آخر سعر"
                To_English = "Last Price"
            Case "وسطي التكلفة"
                To_English = "Average Cost"
            Case "آخر سعر شراء"
                To_English = "Last Purchases Price"
            Case "آخر سعر تكلفة"
                To_English = "Last Cost Price"
            Case "سعر تكلفة ثابت"
                To_English = "Fixed Cost Price"
            Case "أعلى سعر تكلفة"
                To_English = "Maximum Cost Price"
            Case "أدنى سعر تكلفة"
                To_English = "Minimum Cost Price"
            Case "آخر سعر مبيع"
                To_English = "Last Sale Price"
            Case "أعلى سعر مبيع"
                To_English = "Maximum Sale Price"
            Case "أدنى سعر مبيع"
                To_English = "Minimum Sale Price"
            Case "وسطي سعر المبيع"
                To_English = "Average Sale Price"
            Case "نقدي"
                To_English = "Cash"
            Case "مسبق الدفع"
                To_English = "Prepaid"
            Case "على الحساب"
                To_English = "Debit"
            Case "حسب الفاتورة"
                To_English = "By Bill"
            Case "تقسيط"
                To_English = "Installment"
            Case "حوالة"
                To_English = "Transfer"
            Case "جمعية"
                To_English = "Weekly Pay"
            Case "مخزنية"
                To_English = "Stock"
            Case "لامخزنية"
                To_English = "Unstock"
            Case "سند قيد"
                To_English = "Journal Voucher"
            Case "سند نقدي"
                To_English = "Cash Voucher"
            Case "إيصال قبض"
                To_English = "Receiving"
            Case "إيصال دفع"
                To_English = "Payment"
            Case "أوراق قبض"
                To_English = "Receiving Documents"
            Case "أوراق دفع"
                To_English = "Payment Documents"
            Case "أول المدة"
                To_English = "Opening Inventory"
            Case "مبيعات"
                To_English = "Sales"
            Case "مر.مبيعات"
                To_English = "Returned Sales"
            Case "مشتريات"
                To_English = "Purchases"
            Case "مر.مشتريات"
                To_English = "Returned Purchases"
            Case "إخراج"
                To_English = "Products Out"
            Case "إدخال"
                To_English = "Products In"
            Case "إخراج أمانات"
                To_English = "Secretariats Out"
            Case "إدخال أمانات"
                To_English = "Secretariats In"
            Case "مبيعات نقدية"
                To_English = "Cash Sales"
            Case "مر.مبيعات نقدية"
                To_English = "Returned Cash Sales"
            Case "نقاط البيع"
                To_English = "POS Cash"
            Case "كشف صيانة"
                To_English = "Revealed Maintenance"
            Case "طلب شراء"
                To_English = "Purchase Order"
            Case "عرض سعر"
                To_English = "Quote"
            Case "تجميع"
                To_English = "Collection Of Items"
            Case "تفكيك"
                To_English = "Dismantling Items"
            Case "تصحيح"
                To_English = "Correction Items"
            Case "نموذج صنع"
                To_English = "Produce Sample"
            Case "مناقلة"
                To_English = "Transfers Of Items"
            Case "أسبوعي"
                To_English = "Weekly"
            Case "شهري"
                To_English = "Monthly"
            Case "تسديد"
                To_English = "Payment"
            Case "تظهير"
                To_English = "Endorsement"
            Case "إعادة من التظهير"
                To_English = "Re-Endorsement"
            Case "مرتجع"
                To_English = "Returned"
            Case "مصالحة"
                To_English = "Conciliation"
            Case "مسدد"
                To_English = "Paid"
            Case "غير مسدد"
                To_English = "UnPaid"
            Case "مظهر"
                To_English = "Endorsement"
            Case "جزئي"
                To_English = "Partly"
            Case Else
                To_English = ""
        End Select
    End Function
    ''' <summary>
    ''' Reverse of To_English, returning "" for unknown text. Select Case takes the first matching
    ''' Case, so "Debit" gives مدين, "Payment" gives إيصال دفع and "Endorsement" gives تظهير. The
    ''' other Arabic label that To_English sends to each of these words is never returned.
    ''' </summary>
    Public Function To_Arabic(ByVal SS As String) As String
        Select Case SS
            Case "None"
                To_Arabic = "بلا"
            Case "Customers"
                To_Arabic = "الزبائن"
            Case "Suppliers"
                To_Arabic = "الموردون"
            Case "Other Clients"
                To_Arabic = "العملاء المختلفة"
            Case "Employment"
                To_Arabic = "التشغيل"
            Case "Commerce"
                To_Arabic = "المتاجرة"
            Case "Profits & Loss"
                To_Arabic = "الأرباح والخسائر"
            Case "Balance Sheet"
                To_Arabic = "الميزانية"
            Case "Main"
                To_Arabic = "رئيسي"
            Case "Part"
                To_Arabic = "فرعي"
            Case "Debit"
                To_Arabic = "مدين"
            Case "Credit"
                To_Arabic = "دائن"
            Case "Send"
                To_Arabic = "مرحل"
            Case "UnSend"
                To_Arabic = "غير مرحل"
            Case "Wholesale Price"
                To_Arabic = "جملة"
            Case "Semi-Wholesale Price"
                To_Arabic = "نصف جملة"
            Case "Export Price"
                To_Arabic = "تصدير"
            Case "Distributor Price"
                To_Arabic = "موزع"
            Case "Retail"
                To_Arabic = "مفرق"
            Case "Consumer Price"
                To_Arabic = "المستهلك"
            Case "Last Price"
                To_Arabic = "آخر سعر"
            Case "Average Cost"
                To_Arabic = "وسطي التكلفة"
            Case "Last Purchases Price"
                To_Arabic = "آخر سعر شراء"
            Case "Last Cost Price"
                To_Arabic = "آخر سعر تكلفة"
            Case "Fixed Cost Price"
                To_Arabic = "سعر تكلفة ثابت"
            Case "Maximum Cost Price"
                To_Arabic = "أعلى سعر تكلفة"
            Case "Minimum Cost Price"
                To_Arabic = "أدنى سعر تكلفة"
            Case "Last Sale Price"
                To_Arabic = "آخر سعر مبيع"
            Case "Maximum Sale Price"
                To_Arabic = "أعلى سعر مبيع"
            Case "Minimum Sale Price"
                To_Arabic = "أدنى سعر مبيع"
            Case "Average Sale Price"
                To_Arabic = "وسطي سعر المبيع"
            Case "Cash"
                To_Arabic = "نقدي"
            Case "Prepaid"
                To_Arabic = "مسبق الدفع"
            Case "Debit"
                To_Arabic = "على الحساب"
            Case "By Bill"
                To_Arabic = "حسب الفاتورة"
            Case "Installment"
                To_Arabic = "تقسيط"
            Case "Weekly Pay"
                To_Arabic = "جمعية"
            Case "Transfer"
                To_Arabic = "حوالة"
            Case "Stock"
                To_Arabic = "مخزنية"
            Case "Unstock"
                To_Arabic = "لامخزنية"
            Case "Journal Voucher"
                To_Arabic = "سند قيد"
            Case "Cash Voucher"
                To_Arabic = "سند نقدي"
            Case "Receiving"
                To_Arabic = "إيصال قبض"
            Case "Payment"
                To_Arabic = "إيصال دفع"
            Case "Receiving Documents"
                To_Arabic = "أوراق قبض"
            Case "Payment Documents"
                To_Arabic = "أوراق دفع"
            Case "Opening Inventory"
                To_Arabic = "أول المدة"
            Case "Sales"
                To_Arabic = "مبيعات"
            Case "Returned Sales"
                To_Arabic = "مر.مبيعات"
            Case "Purchases"
                To_Arabic = "مشتريات"
            Case "Returned Purchases"
                To_Arabic = "مر.مشتريات"
            Case "Products Out"
                To_Arabic = "إخراج"
            Case "Products In"
                To_Arabic = "إدخال"
            Case "Secretariats Out"
                To_Arabic = "إخراج أمانات"
            Case "Secretariats In"
                To_Arabic = "إدخال أمانات"
            Case "Cash Sales"
                To_Arabic = "مبيعات نقدية"
            Case "Returned Cash Sales"
                To_Arabic = "مر.مبيعات نقدية"
            Case "POS Cash"
                To_Arabic = "نقاط البيع"
            Case "Revealed Maintenance"
                To_Arabic = "كشف صيانة"
            Case "Purchase Order"
                To_Arabic = "طلب شراء"
            Case "Quote"
                To_Arabic = "عرض سعر"
            Case "Collection Of Items"
                To_Arabic = "تجميع"
            Case "Dismantling Items"
                To_Arabic = "تفكيك"
            Case "Correction Items"
                To_Arabic = "تصحيح"
            Case "Produce Sample"
                To_Arabic = "نموذج صنع"
            Case "Transfers Of Items"
                To_Arabic = "مناقلة"
            Case "Weekly"
                To_Arabic = "أسبوعي"
            Case "Monthly"
                To_Arabic = "شهري"
            Case "Payment"
                To_Arabic = "تسديد"
            Case "Endorsement"
                To_Arabic = "تظهير"
            Case "Re-Endorsement"
                To_Arabic = "إعادة من التظهير"
            Case "Returned"
                To_Arabic = "مرتجع"
            Case "Conciliation"
                To_Arabic = "مصالحة"
            Case "Paid"
                To_Arabic = "مسدد"
            Case "UnPaid"
                To_Arabic = "غير مسدد"
            Case "Endorsement"
                To_Arabic = "مظهر"
            Case "Partly"
                To_Arabic = "جزئي"
            Case Else
                To_Arabic = ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the text after the first "=", for example "Key=Value" gives "Value" and "a=b=c"
    ''' gives "b=c". Text without "=", an empty string or Nothing gives "".
    ''' </summary>
    Public Function CutS(ByVal S As String) As String
        On Error Resume Next
        CutS = ""
        For i As Integer = 1 To Len(S)
            If Mid(S, i, 1) = "=" Then
                ' Setting i to Len(S) ends the loop after the first match, so any later "=" stays
                ' in the result.
                CutS = Mid(S, i + 1, Len(S) - i)
                i = Len(S)
            End If
        Next
    End Function
End Module
