' Builds one column of a report query's select list per call. Given a report table number and a
' field name, Add_To_Table appends to a comma-separated column list either a computed SQL
' expression or the plain bracketed field. The special fields turn stored codes into text labels
' taken from shared label arrays, look up names through correlated subqueries, or compute rounded
' balances, due dates, signed totals and grouped sums. Most expressions come in two SQL dialects,
' chosen by the shared DatabaseType value. Rounding precision comes from Users_Digits and a
' multiply-or-divide choice from Users_Check(33), all read from module state when each column is
' built. Callers build a select list by calling it once per field, passing the same string by
' reference, and their FROM, JOIN and GROUP BY clauses must supply the tables, aliases and
' grouping these expressions refer to.
Imports System.Data.SqlClient
Imports System.Text.Encoding
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports SDKNETFrameWorkLib

Partial Module Module01

    ''' <summary>
    ''' Appends one select-list column for field FL of report table Table_Number to STable, which is
    ''' passed ByRef and grows across calls. The ElseIf chain is tested top to bottom and the first
    ''' matching table/field pair wins, so a new special case must sit above any broader branch that
    ''' would also match it and above the two fallbacks at the end. Field_Type matters only in those
    ''' fallbacks, where "Q" asks for three-decimal rounding. The method never clears STable and
    ''' returns nothing.
    ''' </summary>
    Private Sub Add_To_Table(ByRef STable As String, Table_Number As Integer, FL As String, Field_Type As String)
        ' The separator is added only when something is already there, so the first call yields no
        ' leading comma. Example: "" becomes "[Code]" and a second call makes it "[Code], [Name]".
        If STable <> "" Then STable += ", "
        ' Tables 1 and 4 use the AccountType1 labels and tables 101 and 104 use the AccountType2
        ' labels. That split between a base number and the same number plus 100 repeats through
        ' every label mapping in the chain: the arrays ending in 1 serve the base table and the
        ' arrays ending in 2 serve the table 100 higher.
        If (Table_Number = 1 Or Table_Number = 4) And FL = "ACType" Then
            ' DatabaseType 1 selects the IIf form with a bare True literal; any other value
            ' selects a CASE expression that compares the column with the text 'True'. Both emit
            ' the same alias, so the rest of the query and the report see one column name
            ' whichever dialect is built.
            If DatabaseType = 1 Then
                ' The label is spliced into the SQL as a quoted literal, so the query returns text
                ' instead of the stored flag. Example: with AccountType1 holding "A" and "B", a
                ' row whose NoName is True returns 'A' and any other row returns 'B'.
                STable += "IIf ([NoName] = True, '" + AccountType1(0) + "', '" + AccountType1(1) + "') AS ACType"
            Else
                ' Simple CASE form of the same two-way mapping; its ELSE arm catches every value
                ' other than the text 'True'.
                STable += "CASE [NoName] WHEN 'True' THEN '" + AccountType1(0) + "' ELSE '" + AccountType1(1) + "' END AS ACType"
            End If
        ElseIf (Table_Number = 101 Or Table_Number = 104) And FL = "ACType" Then
            If DatabaseType = 1 Then
                ' Same shape as the table 1 mapping, reading both labels from AccountType2.
                STable += "IIf ([NoName] = True, '" + AccountType2(0) + "', '" + AccountType2(1) + "') AS ACType"
            Else
                STable += "CASE [NoName] WHEN 'True' THEN '" + AccountType2(0) + "' ELSE '" + AccountType2(1) + "' END AS ACType"
            End If
        ElseIf (Table_Number = 1 Or Table_Number = 2 Or Table_Number = 3 Or Table_Number = 76 Or Table_Number = 77 Or Table_Number = 101 Or Table_Number = 102 Or Table_Number = 103 Or Table_Number = 176 Or Table_Number = 177) And FL = "SNameR" Then
            ' Correlated subquery: ACC_A is read a second time under the alias X to find the row
            ' whose Code equals the outer row's CodeR, and that row's Name becomes SNameR. It
            ' works only when the outer query reads a table named ACC_A. When no code matches, the
            ' scalar subquery yields NULL and the outer row is still returned. Tables 4 and 104
            ' are absent from this list and get their own SNameR lookup against ACC_B further
            ' down.
            STable += "(Select [Name] from [ACC_A] AS X Where X.Code = ACC_A.CodeR) AS SNameR"
        ElseIf (Table_Number = 1 Or Table_Number = 2 Or Table_Number = 3 Or Table_Number = 101 Or Table_Number = 102 Or Table_Number = 103) And FL = "SKindE" Then
            ' Looks up the name for KindE in ACC_B while the outer row still comes from ACC_A, so
            ' these six tables need ACC_A under that exact name in the outer FROM clause.
            STable += "(Select [Name] from [ACC_B] AS X Where X.Code = ACC_A.KindE) AS SKindE"
        ElseIf Table_Number = 1 And FL = "SNoName" Then
            ' SNoName maps the stored text codes '0' to '2' onto FinalAccount1(0) to (2); any
            ' other value falls through to FinalAccount1(3). The array must hold at least four
            ' entries, or indexing it throws before any SQL is built.
            If DatabaseType = 1 Then
                ' Nested IIf calls resolve by the first test that holds. Example: SNoName '1'
                ' fails the '0' test, passes the '1' test and yields FinalAccount1(1); '5' fails
                ' all three and yields FinalAccount1(3).
                STable += "IIf ([SNoName] = '0', '" + FinalAccount1(0) + "', IIf([SNoName] = '1', '" + FinalAccount1(1) + "', IIf([SNoName] = '2', '" + FinalAccount1(2) + "', '" + FinalAccount1(3) + "'))) AS SNoName"
            Else
                ' The CASE form compares against the same quoted codes, so the two dialects give
                ' the same label for every stored value.
                STable += "CASE [SNoName] WHEN '0' THEN '" + FinalAccount1(0) + "' WHEN '1' THEN '" + FinalAccount1(1) + "' WHEN '2' THEN '" + FinalAccount1(2) + "' ELSE '" + FinalAccount1(3) + "' END AS SNoName"
            End If
        ElseIf Table_Number = 101 And FL = "SNoName" Then
            If DatabaseType = 1 Then
                ' Same four-way mapping for table 101, with every label drawn from FinalAccount2.
                STable += "IIf ([SNoName] = '0', '" + FinalAccount2(0) + "', IIf([SNoName] = '1', '" + FinalAccount2(1) + "', IIf([SNoName] = '2', '" + FinalAccount2(2) + "', '" + FinalAccount2(3) + "'))) AS SNoName"
            Else
                STable += "CASE [SNoName] WHEN '0' THEN '" + FinalAccount2(0) + "' WHEN '1' THEN '" + FinalAccount2(1) + "' WHEN '2' THEN '" + FinalAccount2(2) + "' ELSE '" + FinalAccount2(3) + "' END AS SNoName"
            End If
        ElseIf Table_Number = 1 And FL = "SNoNameE" Then
            ' SNoNameE has five outcomes: codes '0' to '3' select ListType1(0) to (3) and
            ' everything else selects ListType1(4), so this array needs five labels.
            If DatabaseType = 1 Then
                STable += "IIf ([SNoNameE] = '0', '" + ListType1(0) + "', IIf([SNoNameE] = '1', '" + ListType1(1) + "', IIf([SNoNameE] = '2', '" + ListType1(2) + "', IIf([SNoNameE] = '3', '" + ListType1(3) + "', '" + ListType1(4) + "')))) AS SNoNameE"
            Else
                STable += "CASE [SNoNameE] WHEN '0' THEN '" + ListType1(0) + "' WHEN '1' THEN '" + ListType1(1) + "' WHEN '2' THEN '" + ListType1(2) + "' WHEN '3' THEN '" + ListType1(3) + "' ELSE '" + ListType1(4) + "' END AS SNoNameE"
            End If
        ElseIf Table_Number = 101 And FL = "SNoNameE" Then
            If DatabaseType = 1 Then
                ' Table 101 variant of the five-way SNoNameE mapping, reading ListType2.
                STable += "IIf ([SNoNameE] = '0', '" + ListType2(0) + "', IIf([SNoNameE] = '1', '" + ListType2(1) + "', IIf([SNoNameE] = '2', '" + ListType2(2) + "', IIf([SNoNameE] = '3', '" + ListType2(3) + "', '" + ListType2(4) + "')))) AS SNoNameE"
            Else
                STable += "CASE [SNoNameE] WHEN '0' THEN '" + ListType2(0) + "' WHEN '1' THEN '" + ListType2(1) + "' WHEN '2' THEN '" + ListType2(2) + "' WHEN '3' THEN '" + ListType2(3) + "' ELSE '" + ListType2(4) + "' END AS SNoNameE"
            End If
        ElseIf (Table_Number = 2 Or Table_Number = 76 Or Table_Number = 77) And FL = "SRMoney" Then
            ' SRMoney is built from the RMoney column with three outcomes: '0' and '1' select the
            ' first two CustomerType1 labels and everything else the third. Tables 4 and 104 also
            ' emit an SRMoney alias from an ACC_A name lookup further down; their numbers are not
            ' in this list, so the two never collide.
            If DatabaseType = 1 Then
                STable += "IIf ([RMoney] = '0', '" + CustomerType1(0) + "', IIf([RMoney] = '1', '" + CustomerType1(1) + "', '" + CustomerType1(2) + "')) AS SRMoney"
            Else
                STable += "CASE [RMoney] WHEN '0' THEN '" + CustomerType1(0) + "' WHEN '1' THEN '" + CustomerType1(1) + "' ELSE '" + CustomerType1(2) + "' END AS SRMoney"
            End If
        ElseIf (Table_Number = 102 Or Table_Number = 176 Or Table_Number = 177) And FL = "SRMoney" Then
            If DatabaseType = 1 Then
                ' Same three-way mapping for 102, 176 and 177 using CustomerType2.
                STable += "IIf ([RMoney] = '0', '" + CustomerType2(0) + "', IIf([RMoney] = '1', '" + CustomerType2(1) + "', '" + CustomerType2(2) + "')) AS SRMoney"
            Else
                STable += "CASE [RMoney] WHEN '0' THEN '" + CustomerType2(0) + "' WHEN '1' THEN '" + CustomerType2(1) + "' ELSE '" + CustomerType2(2) + "' END AS SRMoney"
            End If

        ElseIf (Table_Number = 4 Or Table_Number = 104) And FL = "SNameR" Then
            ' Self-lookup on ACC_B: the outer row's CodeR is matched against other ACC_B codes, so
            ' the outer query must read ACC_B under that name.
            STable += "(Select [Name] from [ACC_B] AS X Where X.Code = ACC_B.CodeR) AS SNameR"
        ElseIf (Table_Number = 4 Or Table_Number = 104) And FL = "SRMoney" Then
            ' Resolves Rmoney against ACC_A codes. Despite the shared alias, this SRMoney holds an
            ' account name and not one of the CustomerType labels produced for tables 2, 76 and
            ' 77.
            STable += "(Select [Name] from [ACC_A] AS X Where X.Code = ACC_B.Rmoney) AS SRMoney"
        ElseIf (Table_Number = 6 Or Table_Number = 9 Or Table_Number = 10 Or Table_Number = 13 Or Table_Number = 15 Or Table_Number = 16 Or Table_Number = 64 Or Table_Number = 70) And FL = "Ssend" Then
            ' Ssend maps the stored text codes '0' to '3' onto ProductStatus1(0) to (3) with
            ' ProductStatus1(4) as the catch-all. The same array later serves NumCodeI, G_NumCode
            ' and SG_NumCode, which compare against unquoted numbers instead of quoted text.
            If DatabaseType = 1 Then
                ' Example: Ssend '3' passes the fourth test and selects ProductStatus1(3), while
                ' '7' or an empty string fails all four and selects ProductStatus1(4).
                STable += "IIf ([Ssend] = '0', '" + ProductStatus1(0) + "', IIf([Ssend] = '1', '" + ProductStatus1(1) + "', IIf([Ssend] = '2', '" + ProductStatus1(2) + "', IIf([Ssend] = '3', '" + ProductStatus1(3) + "', '" + ProductStatus1(4) + "')))) AS Ssend"
            Else
                STable += "CASE [Ssend] WHEN '0' THEN '" + ProductStatus1(0) + "' WHEN '1' THEN '" + ProductStatus1(1) + "' WHEN '2' THEN '" + ProductStatus1(2) + "' WHEN '3' THEN '" + ProductStatus1(3) + "' ELSE '" + ProductStatus1(4) + "' END AS Ssend"
            End If
        ElseIf (Table_Number = 106 Or Table_Number = 109 Or Table_Number = 110 Or Table_Number = 113 Or Table_Number = 115 Or
                Table_Number = 116 Or Table_Number = 164 Or Table_Number = 170) And FL = "Ssend" Then
            ' The ProductStatus2 table list is each base number of the list above plus 100, entry
            ' for entry.
            If DatabaseType = 1 Then
                STable += "IIf ([Ssend] = '0', '" + ProductStatus2(0) + "', IIf([Ssend] = '1', '" + ProductStatus2(1) + "', IIf([Ssend] = '2', '" + ProductStatus2(2) + "', IIf([Ssend] = '3', '" + ProductStatus2(3) + "', '" + ProductStatus2(4) + "')))) AS Ssend"
            Else
                STable += "CASE [Ssend] WHEN '0' THEN '" + ProductStatus2(0) + "' WHEN '1' THEN '" + ProductStatus2(1) + "' WHEN '2' THEN '" + ProductStatus2(2) + "' WHEN '3' THEN '" + ProductStatus2(3) + "' ELSE '" + ProductStatus2(4) + "' END AS Ssend"
            End If

        ElseIf (Table_Number = 6 Or Table_Number = 9 Or Table_Number = 10 Or Table_Number = 12 Or Table_Number = 13 Or
                Table_Number = 17 Or Table_Number = 19 Or Table_Number = 21 Or Table_Number = 22 Or Table_Number = 24 Or
                Table_Number = 26 Or Table_Number = 27 Or Table_Number = 29 Or Table_Number = 30 Or Table_Number = 35 Or
                Table_Number = 36 Or Table_Number = 39 Or Table_Number = 41 Or Table_Number = 49 Or Table_Number = 52 Or
                Table_Number = 54 Or Table_Number = 55 Or Table_Number = 56 Or Table_Number = 64 Or Table_Number = 70) And FL = "SendS" Then
            ' SendS turns the boolean Send column into one of two BalanceType1 labels. This list
            ' only partly overlaps the Ssend list, so adding a table here does not give it the
            ' Ssend mapping.
            If DatabaseType = 1 Then
                STable += "IIf ([Send] = True, '" + BalanceType1(0) + "', '" + BalanceType1(1) + "') AS SendS"
            Else
                STable += "CASE [Send] WHEN 'True' THEN '" + BalanceType1(0) + "' ELSE '" + BalanceType1(1) + "' END AS SendS"
            End If
        ElseIf (Table_Number = 106 Or Table_Number = 109 Or Table_Number = 110 Or Table_Number = 112 Or Table_Number = 113 Or
                Table_Number = 117 Or Table_Number = 119 Or Table_Number = 121 Or Table_Number = 122 Or Table_Number = 124 Or
                Table_Number = 126 Or Table_Number = 127 Or Table_Number = 129 Or Table_Number = 130 Or Table_Number = 135 Or
                Table_Number = 136 Or Table_Number = 139 Or Table_Number = 141 Or Table_Number = 149 Or Table_Number = 152 Or
                Table_Number = 154 Or Table_Number = 155 Or Table_Number = 156 Or Table_Number = 164 Or Table_Number = 170) And FL = "SendS" Then
            ' Mirrors the previous SendS list at +100 entry for entry; the two lists must be kept
            ' in step when a table is added.
            If DatabaseType = 1 Then
                STable += "IIf ([Send] = True, '" + BalanceType2(0) + "', '" + BalanceType2(1) + "') AS SendS"
            Else
                STable += "CASE [Send] WHEN 'True' THEN '" + BalanceType2(0) + "' ELSE '" + BalanceType2(1) + "' END AS SendS"
            End If
        ElseIf (Table_Number = 6 Or Table_Number = 9 Or Table_Number = 10 Or Table_Number = 13 Or Table_Number = 29 Or Table_Number = 30 Or Table_Number = 35 Or Table_Number = 36 Or Table_Number = 64 Or
                Table_Number = 106 Or Table_Number = 109 Or Table_Number = 110 Or Table_Number = 113 Or Table_Number = 129 Or Table_Number = 130 Or Table_Number = 135 Or Table_Number = 136 Or Table_Number = 164) And FL = "Balance" Then
            ' Remaining balance is SolNet minus SolPay, rounded by the database to Users_Digits
            ' places; the digit count is concatenated into the SQL as text. Example: Users_Digits
            ' 2 emits Round([SolNet] - [SolPay], 2), so a net of 150.456 with 100 paid returns
            ' 50.46. Tables 21, 39, 41 and their +100 pairs are absent here and reach their own
            ' Balance formulas further down.
            STable += "Round([SolNet] - [SolPay], " & Users_Digits & ") AS Balance"
        ElseIf (Table_Number = 6 Or Table_Number = 9 Or Table_Number = 10 Or Table_Number = 29 Or Table_Number = 30 Or Table_Number = 35 Or Table_Number = 36 Or Table_Number = 64 Or
                Table_Number = 106 Or Table_Number = 109 Or Table_Number = 110 Or Table_Number = 129 Or Table_Number = 130 Or Table_Number = 135 Or Table_Number = 136 Or Table_Number = 164) And FL = "DueDate" Then
            ' Due date is the row's Date moved forward by PayTime days, so PayTime 30 gives the
            ' day 30 days after Date. The IIf dialect names the interval with the string 'd' and
            ' the other dialect with the bare keyword Day, each written for its own dialect. Table
            ' 13 is not in this list, so its DueDate falls through to the plain-column fallback.
            If DatabaseType = 1 Then
                STable += "DateAdd('d', [PayTime], [Date]) AS DueDate"
            Else
                STable += "DateAdd(Day, [PayTime], [Date]) AS DueDate"
            End If
        ElseIf (Table_Number = 12 Or Table_Number = 49) And FL = "D_SolM" Or Table_Number = 37 And FL = "Stock_D.SolM" Then
            ' Because VB's And binds tighter than Or, the condition reads as (table 12 or 49
            ' asking for D_SolM) or (table 37 asking for Stock_D.SolM), and both requests emit the
            ' same D_SolM alias. SolM values 0 to 4 select MethodOfPay1(0) to (4); unlike the
            ' mappings above, any other value gives an empty string instead of a last label.
            If DatabaseType = 1 Then
                ' SolM is compared with unquoted numbers and qualified with Stock_D, so the outer
                ' query must join a table named Stock_D. Five nested IIf calls are needed for five
                ' labels, and the innermost false branch is the empty string.
                STable += "IIf (Stock_D.SolM = 0, '" + MethodOfPay1(0) + "', IIf(Stock_D.SolM = 1, '" + MethodOfPay1(1) + "', IIf(Stock_D.SolM = 2, '" + MethodOfPay1(2) + "', IIf(Stock_D.SolM = 3, '" + MethodOfPay1(3) + "', IIf(Stock_D.SolM = 4, '" + MethodOfPay1(4) + "', ''))))) AS D_SolM"
            Else
                ' In the CASE dialect an unmatched SolM reaches ELSE '' just as the innermost IIf
                ' does.
                STable += "CASE Stock_D.SolM WHEN 0 THEN '" + MethodOfPay1(0) + "' WHEN 1 THEN '" + MethodOfPay1(1) + "' WHEN 2 THEN '" + MethodOfPay1(2) + "' WHEN 3 THEN '" + MethodOfPay1(3) + "' WHEN 4 THEN '" + MethodOfPay1(4) + "' ELSE '' END AS D_SolM"
            End If
        ElseIf (Table_Number = 112 Or Table_Number = 149) And FL = "D_SolM" Or Table_Number = 137 And FL = "Stock_D.SolM" Then
            ' Same precedence and mapping for 112, 149 and 137, drawing the labels from
            ' MethodOfPay2.
            If DatabaseType = 1 Then
                STable += "IIf (Stock_D.SolM = 0, '" + MethodOfPay2(0) + "', IIf(Stock_D.SolM = 1, '" + MethodOfPay2(1) + "', IIf(Stock_D.SolM = 2, '" + MethodOfPay2(2) + "', IIf(Stock_D.SolM = 3, '" + MethodOfPay2(3) + "', IIf(Stock_D.SolM = 4, '" + MethodOfPay2(4) + "', ''))))) AS D_SolM"
            Else
                STable += "CASE Stock_D.SolM WHEN 0 THEN '" + MethodOfPay2(0) + "' WHEN 1 THEN '" + MethodOfPay2(1) + "' WHEN 2 THEN '" + MethodOfPay2(2) + "' WHEN 3 THEN '" + MethodOfPay2(3) + "' WHEN 4 THEN '" + MethodOfPay2(4) + "' ELSE '' END AS D_SolM"
            End If
        ElseIf (Table_Number = 12 Or Table_Number = 49 Or Table_Number = 112 Or Table_Number = 149) And FL = "D_CodeB" Then
            ' Stock_D columns are qualified and renamed with a D_ prefix, so they stay distinct
            ' from columns of the same name read from the main table in the same row.
            STable += "Stock_D.CodeB AS D_CodeB"
        ElseIf (Table_Number = 12 Or Table_Number = 49 Or Table_Number = 112 Or Table_Number = 149) And FL = "D_Money" Then
            STable += "Stock_D.Money AS D_Money"
        ElseIf (Table_Number = 12 Or Table_Number = 49 Or Table_Number = 112 Or Table_Number = 149) And FL = "D_Date" Then
            ' Date is qualified because the main table also has a Date column, used unqualified by
            ' the DueDate expressions.
            STable += "Stock_D.Date AS D_Date"
        ElseIf Table_Number = 13 And FL = "NumCode" Then
            If DatabaseType = 1 Then
                ' NumCode 0 yields an empty string, and 1 to 3 select the ShiftType1 entry one
                ' index lower. Example: NumCode 2 gives ShiftType1(1), and 4 or any other value
                ' gives ShiftType1(3).
                STable += "IIf ([NumCode] = 0, '', IIf([NumCode] = 1, '" + ShiftType1(0) + "', IIf([NumCode] = 2, '" + ShiftType1(1) + "', IIf([NumCode] = 3, '" + ShiftType1(2) + "', '" + ShiftType1(3) + "')))) AS NumCode"
            Else
                ' Simple CASE on the numeric NumCode. As in the IIf form, the first WHEN returns
                ' an empty string for 0 before any ShiftType1 label is used.
                STable += "CASE [NumCode] WHEN 0 THEN '' WHEN 1 THEN '" + ShiftType1(0) + "' WHEN 2 THEN '" + ShiftType1(1) + "' WHEN 3 THEN '" + ShiftType1(2) + "' ELSE '" + ShiftType1(3) + "' END AS NumCode"
            End If
        ElseIf Table_Number = 113 And FL = "NumCode" Then
            If DatabaseType = 1 Then
                ' Table 113 uses ShiftType2 with the same one-index offset, so NumCode 1 gives
                ' ShiftType2(0).
                STable += "IIf ([NumCode] = 0, '', IIf([NumCode] = 1, '" + ShiftType2(0) + "', IIf([NumCode] = 2, '" + ShiftType2(1) + "', IIf([NumCode] = 3, '" + ShiftType2(2) + "', '" + ShiftType2(3) + "')))) AS NumCode"
            Else
                STable += "CASE [NumCode] WHEN 0 THEN '' WHEN 1 THEN '" + ShiftType2(0) + "' WHEN 2 THEN '" + ShiftType2(1) + "' WHEN 3 THEN '" + ShiftType2(2) + "' ELSE '" + ShiftType2(3) + "' END AS NumCode"
            End If
        ElseIf Table_Number = 21 And FL = "SNumCode3" Then
            If DatabaseType = 1 Then
                ' NumCode3 has six outcomes: 0 to 4 select DocumentStatus1(0) to (4) and
                ' everything else selects DocumentStatus1(5), so this array needs six entries.
                STable += "IIf ([NumCode3] = 0, '" + DocumentStatus1(0) + "', IIf([NumCode3] = 1, '" + DocumentStatus1(1) + "', IIf([NumCode3] = 2, '" + DocumentStatus1(2) + "', IIf([NumCode3] = 3, '" + DocumentStatus1(3) + "', IIf([NumCode3] = 4, '" + DocumentStatus1(4) + "', '" + DocumentStatus1(5) + "'))))) AS SNumCode3"
            Else
                STable += "CASE [NumCode3] WHEN 0 THEN '" + DocumentStatus1(0) + "' WHEN 1 THEN '" + DocumentStatus1(1) + "' WHEN 2 THEN '" + DocumentStatus1(2) + "' WHEN 3 THEN '" + DocumentStatus1(3) + "' WHEN 4 THEN '" + DocumentStatus1(4) + "' ELSE '" + DocumentStatus1(5) + "' END AS SNumCode3"
            End If
        ElseIf Table_Number = 121 And FL = "SNumCode3" Then
            If DatabaseType = 1 Then
                ' Table 121 draws the same six outcomes from DocumentStatus2.
                STable += "IIf ([NumCode3] = 0, '" + DocumentStatus2(0) + "', IIf([NumCode3] = 1, '" + DocumentStatus2(1) + "', IIf([NumCode3] = 2, '" + DocumentStatus2(2) + "', IIf([NumCode3] = 3, '" + DocumentStatus2(3) + "', IIf([NumCode3] = 4, '" + DocumentStatus2(4) + "', '" + DocumentStatus2(5) + "'))))) AS SNumCode3"
            Else
                STable += "CASE [NumCode3] WHEN 0 THEN '" + DocumentStatus2(0) + "' WHEN 1 THEN '" + DocumentStatus2(1) + "' WHEN 2 THEN '" + DocumentStatus2(2) + "' WHEN 3 THEN '" + DocumentStatus2(3) + "' WHEN 4 THEN '" + DocumentStatus2(4) + "' ELSE '" + DocumentStatus2(5) + "' END AS SNumCode3"
            End If
        ElseIf (Table_Number = 21 Or Table_Number = 121) And FL = "Balance" Then
            ' For 21 and 121 the balance is Amount minus SolPay instead of SolNet minus SolPay.
            ' This branch is reached only because the earlier Balance list leaves out 21 and 121.
            STable += "Round([Amount] - [SolPay], " & Users_Digits & ") AS Balance"
        ElseIf Table_Number = 37 And FL = "ACC_D_E.SendS" Then
            If DatabaseType = 1 Then
                ' Table 37 asks for the qualified name ACC_D_E.SendS and gets the bare alias
                ' SendS, so the result column's name differs from the requested field text.
                STable += "IIf (ACC_D_E.Send = True, '" + BalanceType1(0) + "', '" + BalanceType1(1) + "') AS SendS"
            Else
                STable += "CASE ACC_D_E.Send WHEN 'True' THEN '" + BalanceType1(0) + "' ELSE '" + BalanceType1(1) + "' END AS SendS"
            End If
        ElseIf Table_Number = 137 And FL = "ACC_D_E.SendS" Then
            If DatabaseType = 1 Then
                ' Table 137 variant reading BalanceType2; the test reads ACC_D_E.Send, so ACC_D_E
                ' must be in the caller's FROM clause.
                STable += "IIf (ACC_D_E.Send = True, '" + BalanceType2(0) + "', '" + BalanceType2(1) + "') AS SendS"
            Else
                STable += "CASE ACC_D_E.Send WHEN 'True' THEN '" + BalanceType2(0) + "' ELSE '" + BalanceType2(1) + "' END AS SendS"
            End If
        ElseIf (Table_Number = 37 Or Table_Number = 137) And FL = "ACC_D_E.Amount" Then
            ' Adds the two entry columns of ACC_D_E on each row before rounding; no aggregation is
            ' involved, so this stays a per-row amount.
            STable += "Round(ACC_D_E.E_Maden + ACC_D_E.E_Daen, " & Users_Digits & ") AS Amount"
        ElseIf (Table_Number = 39 Or Table_Number = 41 Or Table_Number = 139 Or Table_Number = 141) And FL = "Balance" Then
            ' Balance for these four tables subtracts SolD instead of SolPay. Example with
            ' Users_Digits 3: SolNet 80 and SolD 30.0004 give 49.9996, which rounds to 50.000.
            STable += "Round([SolNet] - [SolD], " & Users_Digits & ") AS Balance"
        ElseIf (Table_Number = 39 Or Table_Number = 41 Or Table_Number = 139 Or Table_Number = 141) And FL = "DueDate" Then
            If DatabaseType = 1 Then
                ' DueDate here adds NumCode days to Date instead of PayTime. Tables 39, 41, 139
                ' and 141 are absent from the PayTime list above, so only this branch matches
                ' them.
                STable += "DateAdd('d', [NumCode], [Date]) AS DueDate"
            Else
                STable += "DateAdd(Day, [NumCode], [Date]) AS DueDate"
            End If
        ElseIf (Table_Number = 42 Or Table_Number = 142) And FL = "ACC_B.SRMoney" Then
            ' Same ACC_A name lookup as the 4/104 SRMoney, reached through the qualified field
            ' name ACC_B.SRMoney that tables 42 and 142 pass in.
            STable += "(Select [Name] from [ACC_A] AS X Where X.Code = ACC_B.Rmoney) AS SRMoney"
        ElseIf (Table_Number = 42 Or Table_Number = 142) And FL = "Employee.LeavingDate" Then
            If DatabaseType = 1 Then
                ' LeavingDate shows the employee's leaving date only when ACC_B.SP is True. When
                ' SP is not set, the IIf form returns an empty string and the CASE form returns
                ' NULL, so a consumer may see either depending on DatabaseType.
                STable += "IIf (ACC_B.SP = True, Employee.LeavingDate, '') AS LeavingDate"
            Else
                STable += "CASE ACC_B.SP WHEN 'True' THEN Employee.LeavingDate ELSE NULL END AS LeavingDate"
            End If

        ElseIf Table_Number = 43 And FL = "Ncustomer" Then
            If DatabaseType = 1 Then
                ' Ncustomer 0 and 1 select DailyWorking1(0) and (1), and anything else selects
                ' DailyWorking1(2). The requested field is Ncustomer but the alias is SNCustomer.
                STable += "IIf ([Ncustomer] = 0, '" + DailyWorking1(0) + "', IIf([Ncustomer] = 1, '" + DailyWorking1(1) + "', '" + DailyWorking1(2) + "')) AS SNCustomer"
            Else
                STable += "CASE [Ncustomer] WHEN 0 THEN '" + DailyWorking1(0) + "' WHEN 1 THEN '" + DailyWorking1(1) + "' ELSE '" + DailyWorking1(2) + "' END AS SNCustomer"
            End If

        ElseIf Table_Number = 143 And FL = "Ncustomer" Then
            If DatabaseType = 1 Then
                ' Table 143 variant with the same three outcomes from DailyWorking2.
                STable += "IIf ([Ncustomer] = 0, '" + DailyWorking2(0) + "', IIf([Ncustomer] = 1, '" + DailyWorking2(1) + "', '" + DailyWorking2(2) + "')) AS SNCustomer"
            Else
                STable += "CASE [Ncustomer] WHEN 0 THEN '" + DailyWorking2(0) + "' WHEN 1 THEN '" + DailyWorking2(1) + "' ELSE '" + DailyWorking2(2) + "' END AS SNCustomer"
            End If

        ElseIf (Table_Number = 46 Or Table_Number = 47 Or Table_Number = 48 Or Table_Number = 53) And FL = "NumCodeI" Then
            ' NumCodeI reuses the five ProductStatus1 labels, with numeric comparisons against 0
            ' to 3 and the fifth label for every other value.
            STable += "IIf ([NumCodeI] = 0, '" + ProductStatus1(0) + "', IIf([NumCodeI] = 1, '" + ProductStatus1(1) + "', IIf([NumCodeI] = 2, '" + ProductStatus1(2) + "', IIf([NumCodeI] = 3, '" + ProductStatus1(3) + "', '" + ProductStatus1(4) + "')))) AS NumCodeI"
        ElseIf (Table_Number = 146 Or Table_Number = 147 Or Table_Number = 148 Or Table_Number = 153) And FL = "NumCodeI" Then
            STable += "IIf ([NumCodeI] = 0, '" + ProductStatus2(0) + "', IIf([NumCodeI] = 1, '" + ProductStatus2(1) + "', IIf([NumCodeI] = 2, '" + ProductStatus2(2) + "', IIf([NumCodeI] = 3, '" + ProductStatus2(3) + "', '" + ProductStatus2(4) + "')))) AS NumCodeI"
        ElseIf (Table_Number = 49 Or Table_Number = 149) And FL = "Smaden" Then
            If DatabaseType = 1 Then
                ' Only rows whose Code lies from 1 to 5 inclusive contribute their E_Daen; every
                ' other row gives 0. The result is rounded but not summed, so it stays a per-row
                ' value.
                STable += "Round(IIf ([Code] >= 1 And [Code] <= 5, E_Daen, 0), " & Users_Digits & ") AS Smaden"
            Else
                ' Searched CASE with the range test inside WHEN. A row whose Code fails the test,
                ' NULL included, gives 0.
                STable += "Round(CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Daen ELSE 0 END, " & Users_Digits & ") AS Smaden"
            End If
        ElseIf (Table_Number = 49 Or Table_Number = 149) And FL = "Sdaen" Then
            If DatabaseType = 1 Then
                ' Counterpart of the column above, with the same Code range of 1 to 5, taking
                ' E_Maden.
                STable += "Round(IIf ([Code] >= 1 And [Code] <= 5, E_Maden, 0), " & Users_Digits & ") AS Sdaen"
            Else
                STable += "Round(CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Maden ELSE 0 END, " & Users_Digits & ") AS Sdaen"
            End If
        ElseIf (Table_Number = 52 Or Table_Number = 54 Or Table_Number = 57 Or Table_Number = 60) And FL = "G_NumCode" Then
            If DatabaseType = 1 Then
                ' G_NumCode maps numeric 0 to 3 onto ProductStatus1(0) to (3) and keeps the stored
                ' column's name as alias, so the label replaces the code under the original name.
                STable += "IIf ([G_NumCode] = 0, '" + ProductStatus1(0) + "', IIf([G_NumCode] = 1, '" + ProductStatus1(1) + "', IIf([G_NumCode] = 2, '" + ProductStatus1(2) + "', IIf([G_NumCode] = 3, '" + ProductStatus1(3) + "', '" + ProductStatus1(4) + "')))) AS G_NumCode"
            Else
                STable += "CASE [G_NumCode] WHEN 0 THEN '" + ProductStatus1(0) + "' WHEN 1 THEN '" + ProductStatus1(1) + "' WHEN 2 THEN '" + ProductStatus1(2) + "' WHEN 3 THEN '" + ProductStatus1(3) + "' ELSE '" + ProductStatus1(4) + "' END AS G_NumCode"
            End If
        ElseIf (Table_Number = 152 Or Table_Number = 154 Or Table_Number = 157 Or Table_Number = 160) And FL = "G_NumCode" Then
            If DatabaseType = 1 Then
                ' Tables 152, 154, 157 and 160 use ProductStatus2 for the same mapping.
                STable += "IIf ([G_NumCode] = 0, '" + ProductStatus2(0) + "', IIf([G_NumCode] = 1, '" + ProductStatus2(1) + "', IIf([G_NumCode] = 2, '" + ProductStatus2(2) + "', IIf([G_NumCode] = 3, '" + ProductStatus2(3) + "', '" + ProductStatus2(4) + "')))) AS G_NumCode"
            Else
                STable += "CASE [G_NumCode] WHEN 0 THEN '" + ProductStatus2(0) + "' WHEN 1 THEN '" + ProductStatus2(1) + "' WHEN 2 THEN '" + ProductStatus2(2) + "' WHEN 3 THEN '" + ProductStatus2(3) + "' ELSE '" + ProductStatus2(4) + "' END AS G_NumCode"
            End If
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "SQtyIn" Then
            ' Grouped totals for 55/56 and their +100 pairs. Quantities are summed and rounded to
            ' three places, and money sums use Users_Digits. The caller's query must group by
            ' every column it returns without an aggregate, as SQL requires when sums are mixed
            ' with plain columns.
            STable += "Round(Sum([QtyIn]), 3) AS SQtyIn"
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "SQtyOut" Then
            STable += "Round(Sum([QtyOut]), 3) AS SQtyOut"
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "Ssdiscount" Then
            ' Discount, VAT, Others and G_SolRet are each multiplied by Qty on every row before
            ' summing, while STotal is summed as stored. Example: rows with Sdiscount 1.5 at Qty 4
            ' and Sdiscount 2 at Qty 1 give 1.5*4 + 2*1 = 8.
            STable += "Round(Sum([Sdiscount] * [Qty]), " & Users_Digits & ") AS Ssdiscount"
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "SSVAT" Then
            STable += "Round(Sum([SVAT] * [Qty]), " & Users_Digits & ") AS SSVAT"
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "Sothers" Then
            STable += "Round(Sum([Others] * [Qty]), " & Users_Digits & ") AS Sothers"
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "Scost" Then
            STable += "Round(Sum([G_SolRet] * [Qty]), " & Users_Digits & ") AS Scost"
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "Sstotal" Then
            STable += "Round(Sum([STotal]), " & Users_Digits & ") AS Sstotal"
        ElseIf (Table_Number = 55 Or Table_Number = 56 Or Table_Number = 155 Or Table_Number = 156) And FL = "Sprofit" Then
            ' Profit here is weighted by Qty. Tables 57 to 63 get a different Sprofit further
            ' down, weighted by Abs(QtyOut) and converted by SolM.
            STable += "Round(Sum([Profit] * [Qty]), " & Users_Digits & ") AS Sprofit"
        ElseIf (Table_Number = 57 Or Table_Number = 60 Or Table_Number = 157 Or Table_Number = 160) And FL = "MaxName" Then
            ' Max picks one G_Name per group, so the name can appear beside grouped sums without
            ' being a GROUP BY column; when a group has one name, that name is returned.
            STable += "Max([G_Name]) AS MaxName"
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "Fqty" Then
            If DatabaseType = 1 Then
                ' Fqty sums QtyIn only for rows whose CodeInv is 10; every other row adds 0.
                STable += "Round(Sum(IIf ([CodeInv] = 10, [QtyIn], 0)), 3) AS Fqty"
            Else
                ' Searched CASE is needed because the test is a comparison, not a match against
                ' one column's value.
                STable += "Round(Sum(CASE WHEN [CodeInv] = 10 THEN [QtyIn] ELSE 0 END), 3) AS Fqty"
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "SFQty" Then
            If DatabaseType = 1 Then
                ' SFQty sums the NetTotal of CodeInv 10 rows converted by SolM: with
                ' Users_Check(33) set each NetTotal is multiplied by SolM, otherwise divided.
                ' Example: NetTotal 100 and SolM 4 give 400 with the flag set and 25 without. The
                ' flag is read when the text is built, so a change takes effect only in queries
                ' built afterwards.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf([CodeInv] = 10, [NetTotal] * [SolM], 0)), " & Users_Digits & ") AS SFQty"
                Else
                    STable += "Round(Sum(IIf([CodeInv] = 10, [NetTotal] / [SolM], 0)), " & Users_Digits & ") AS SFQty"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SFQty"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SFQty"
                End If
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "SQtyIn" Then
            If DatabaseType = 1 Then
                ' SQtyIn counts inbound quantity from rows other than CodeInv 10 that have no
                ' outgoing quantity. A row with both QtyIn and QtyOut non-zero falls into neither
                ' SQtyIn nor SQtyOut.
                STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [QtyIn], 0)), 3) AS SQtyIn"
            Else
                STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [QtyIn] ELSE 0 END), 3) AS SQtyIn"
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "SumIn1" Then
            If DatabaseType = 1 Then
                ' SumIn1 is the money side of SQtyIn: the same row filter, with NetTotal converted
                ' by SolM according to Users_Check(33).
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ") AS SumIn1"
                Else
                    STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ") AS SumIn1"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn1"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn1"
                End If
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "SQtyOut" Then
            If DatabaseType = 1 Then
                ' SQtyOut mirrors SQtyIn: rows other than CodeInv 10 with QtyIn 0 contribute their
                ' QtyOut.
                STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [QtyOut], 0)), 3) AS SQtyOut"
            Else
                STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), 3) AS SQtyOut"
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "SumIn2" Then
            If DatabaseType = 1 Then
                ' SumIn2 values the outgoing rows counted by SQtyOut at cost: G_SolRet times
                ' NNoInv times Qty, then multiplied or divided by SolM. Example with the flag
                ' clear: G_SolRet 5, NNoInv 2, Qty 3 and SolM 1 give 30 for that row.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & Users_Digits & ") AS SumIn2"
                Else
                    STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & Users_Digits & ") AS SumIn2"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn2"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn2"
                End If
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "SumOut" Then
            If DatabaseType = 1 Then
                ' SumOut is the NetTotal value of the same outgoing rows, converted by SolM in the
                ' same way.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ") AS SumOut"
                Else
                    STable += "Round(Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ") AS SumOut"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                End If
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "QtyNow" Then
            ' QtyNow is the net movement: QtyIn minus QtyOut summed over every row of the group,
            ' whatever its CodeInv. Example: rows with 10 in and 0 out and with 0 in and 4 out
            ' give 6.
            STable += "Round(Sum([QtyIn] - [QtyOut]), 3) AS QtyNow"
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or
            Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160) And FL = "SumIn3" Then
            If DatabaseType = 1 Then
                ' SumIn3 combines three filtered terms per row: the CodeInv 10 value as in SFQty,
                ' plus the incoming value as in SumIn1, minus the outgoing cost as in SumIn2. It
                ' equals SFQty + SumIn1 - SumIn2 for the group up to rounding, so those three
                ' branches and this one have to change together. Example with the flag clear and
                ' SolM 1: opening 100, receipts 50 and outgoing cost 30 give 120.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf([CodeInv] = 10, [NetTotal] * [SolM], 0) + IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] * [SolM], 0) - IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & Users_Digits & ") AS SumIn3"
                Else
                    STable += "Round(Sum(IIf([CodeInv] = 10, [NetTotal] / [SolM], 0) + IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] / [SolM], 0) - IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & Users_Digits & ") AS SumIn3"
                End If
            Else
                If Users_Check(33) Then
                    ' Each CASE gives 0 outside its filter. A row other than CodeInv 10 with both
                    ' quantities at 0 passes both the QtyOut = 0 and QtyIn = 0 tests and so enters
                    ' both the second and the third term.
                    STable += "Round(Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] * [SolM] ELSE 0 END + CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END - CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn3"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] / [SolM] ELSE 0 END + CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END - CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn3"
                End If
            End If
        ElseIf (Table_Number = 57 Or Table_Number = 58 Or Table_Number = 59 Or Table_Number = 60 Or Table_Number = 62 Or
            Table_Number = 63 Or Table_Number = 157 Or Table_Number = 158 Or Table_Number = 159 Or Table_Number = 160 Or
            Table_Number = 162 Or Table_Number = 163) And FL = "Sprofit" Then
            ' Sprofit for 57 to 63 weights Profit by the absolute outgoing quantity, so a row with
            ' negative QtyOut adds with Profit's own sign and a row with QtyOut 0 adds nothing;
            ' the SolM conversion follows. No DatabaseType split is made; the same text is emitted
            ' for every dialect.
            If Users_Check(33) Then
                STable += "Round(Sum([Profit] * Abs([QtyOut]) * [SolM]), " & Users_Digits & ") AS Sprofit"
            Else
                STable += "Round(Sum([Profit] * Abs([QtyOut]) / [SolM]), " & Users_Digits & ") AS Sprofit"
            End If
        ElseIf Table_Number = 61 And FL = "SNoPec" Then
            ' NoPec text '0' selects ProductType1(0), and every other value selects
            ' ProductType1(1).
            If DatabaseType = 1 Then
                STable += "IIf ([NoPec] = '0', '" + ProductType1(0) + "', '" + ProductType1(1) + "') AS SNoPec"
            Else
                STable += "CASE [NoPec] WHEN '0' THEN '" + ProductType1(0) + "' ELSE '" + ProductType1(1) + "' END AS SNoPec"
            End If
        ElseIf Table_Number = 161 And FL = "SNoPec" Then
            If DatabaseType = 1 Then
                STable += "IIf ([NoPec] = '0', '" + ProductType2(0) + "', '" + ProductType2(1) + "') AS SNoPec"
            Else
                STable += "CASE [NoPec] WHEN '0' THEN '" + ProductType2(0) + "' ELSE '" + ProductType2(1) + "' END AS SNoPec"
            End If
        ElseIf (Table_Number = 60 Or Table_Number = 160) And FL = "VAT" Then
            ' Count([Number]) counts the rows of each group whose Number is not NULL, exposed
            ' under the alias VAT.
            STable += "Count([Number]) AS VAT"
        ElseIf (Table_Number = 61 Or Table_Number = 161) And FL = "PSolRet" Then
            If DatabaseType = 1 Then
                ' PSolRet expresses SolRet as a percentage of Rased2 minus SolRet, made positive
                ' with Abs. When that difference is 0 the expression returns the fixed value 100.
                ' Example: Rased2 150 and SolRet 50 give 50*100/100 = 50.
                STable += "IIf ([Rased2] - [SolRet] = 0, 100, Round(Abs(([SolRet] * 100) / ([Rased2] - [SolRet])), " & Users_Digits & ")) AS PSolRet"
            Else
                ' Simple CASE on the difference expression; WHEN 0 matches only an exact zero
                ' difference.
                STable += "CASE [Rased2] - [SolRet] WHEN 0 THEN 100 ELSE Round(Abs(([SolRet] * 100) / ([Rased2] - [SolRet])), " & Users_Digits & ") END AS PSolRet"
            End If
        ElseIf (Table_Number = 62 Or Table_Number = 63 Or Table_Number = 162 Or Table_Number = 163) And FL = "SumIn2" Then
            If DatabaseType = 1 Then
                ' SumIn2 for 62/63 restricts the outgoing rows to a fixed list of twelve CodeInv
                ' values and excludes TypeE 'X'. The IIf dialect spells the list as an Or chain
                ' and the CASE dialect as IN (...); both name the same codes and must be edited
                ' together.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & Users_Digits & ") AS SumIn2"
                Else
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & Users_Digits & ") AS SumIn2"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn2"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumIn2"
                End If
            End If
        ElseIf (Table_Number = 62 Or Table_Number = 63 Or Table_Number = 162 Or Table_Number = 163) And FL = "SumOut" Then
            If DatabaseType = 1 Then
                ' SumOut for 62/63 uses the same twelve-code list and TypeE filter as SumIn2
                ' above, valuing the rows at NetTotal converted by SolM.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ") AS SumOut"
                Else
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ") AS SumOut"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
                End If
            End If
        ElseIf (Table_Number = 64 Or Table_Number = 164) And FL = "PSolRet" Then
            If DatabaseType = 1 Then
                ' Same percentage as the 61/161 PSolRet with SolNet in place of Rased2. Example:
                ' SolNet 300 and SolRet 100 give 100*100/200 = 50.
                STable += "IIf ([SolNet] - [SolRet] = 0, 100, Round(Abs(([SolRet] * 100) / ([SolNet] - [SolRet])), " & Users_Digits & ")) AS PSolRet"
            Else
                STable += "CASE [SolNet] - [SolRet] WHEN 0 THEN 100 ELSE Round(Abs(([SolRet] * 100) / ([SolNet] - [SolRet])), " & Users_Digits & ") END AS PSolRet"
            End If
    
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Sstock" Then
            ' With And binding tighter than Or, the table test reads as 65 to 68 or 165 to 168,
            ' both inclusive. This run of branches renames and sums Stock_F_G columns that are
            ' read together with Stock_A in the same query.
            STable += "[Stock] AS Sstock"
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "G_Sgroup" Then
            STable += "Stock_F_G.SGroup AS G_Sgroup"
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Code" Then
            ' G_Code is exposed as Code and Max(G_Name) as NameA, so the item code and name reach
            ' the report under these aliases.
            STable += "G_Code AS Code"
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "NameA" Then
            STable += "Max(G_Name) AS NameA"
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "G_Mensure" Then
            STable += "Stock_F_G.Mensure AS G_Mensure"
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "G_Color" Then
            STable += "Stock_F_G.Color AS G_Color"
        ElseIf (Table_Number >= 65 And Table_Number <= 68) And FL = "SG_NumCode" Then
            If DatabaseType = 1 Then
                ' SG_NumCode covers 65 to 68 only, with 165 to 168 handled next using
                ' ProductStatus2. Its alias differs from the raw G_NumCode column that it maps.
                STable += "IIf ([G_NumCode] = 0, '" + ProductStatus1(0) + "', IIf([G_NumCode] = 1, '" + ProductStatus1(1) + "', IIf([G_NumCode] = 2, '" + ProductStatus1(2) + "', IIf([G_NumCode] = 3, '" + ProductStatus1(3) + "', '" + ProductStatus1(4) + "')))) AS SG_NumCode"
            Else
                STable += "CASE [G_NumCode] WHEN 0 THEN '" + ProductStatus1(0) + "' WHEN 1 THEN '" + ProductStatus1(1) + "' WHEN 2 THEN '" + ProductStatus1(2) + "' WHEN 3 THEN '" + ProductStatus1(3) + "' ELSE '" + ProductStatus1(4) + "' END AS SG_NumCode"
            End If
        ElseIf (Table_Number >= 165 And Table_Number <= 168) And FL = "SG_NumCode" Then
            If DatabaseType = 1 Then
                STable += "IIf ([G_NumCode] = 0, '" + ProductStatus2(0) + "', IIf([G_NumCode] = 1, '" + ProductStatus2(1) + "', IIf([G_NumCode] = 2, '" + ProductStatus2(2) + "', IIf([G_NumCode] = 3, '" + ProductStatus2(3) + "', '" + ProductStatus2(4) + "')))) AS SG_NumCode"
            Else
                STable += "CASE [G_NumCode] WHEN 0 THEN '" + ProductStatus2(0) + "' WHEN 1 THEN '" + ProductStatus2(1) + "' WHEN 2 THEN '" + ProductStatus2(2) + "' WHEN 3 THEN '" + ProductStatus2(3) + "' ELSE '" + ProductStatus2(4) + "' END AS SG_NumCode"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Qty1" Then
            If DatabaseType = 1 Then
                ' Qty1, Qty2 and Qty3 split the outgoing quantity by which Stock_A code equals the
                ' row's Stock_F_G.Type: Type1, Type2 or GCode. Rows with a non-zero QtyIn add 0.
                ' Example: a row whose Type equals Stock_A.Type2 with QtyOut 5 adds 5 to Qty2
                ' only, unless Type1 or GCode holds the same value too.
                STable += "Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3) AS Qty1"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS Qty1"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Qty2" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3) AS Qty2"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS Qty2"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Qty3" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3) AS Qty3"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS Qty3"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Type1" Then
            If DatabaseType = 1 Then
                ' Type1, Type2 and Type3 show the matching Stock_A code when it equals the row's
                ' Type and an empty string otherwise. They are not aggregated, so the caller's
                ' grouping has to cover the columns they read.
                STable += "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '') AS Type1"
            Else
                STable += "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END AS Type1"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Type2" Then
            If DatabaseType = 1 Then
                STable += "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '') AS Type2"
            Else
                STable += "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END AS Type2"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Type3" Then
            If DatabaseType = 1 Then
                STable += "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '') AS Type3"
            Else
                STable += "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END AS Type3"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Price1" Then
            If DatabaseType = 1 Then
                ' Price1 sums the NetTotal of outgoing rows whose CodeInv is in a seven-code list
                ' and whose TypeE is not 'X'. This list is shorter than the twelve-code list of
                ' tables 62 and 63, and its Or and IN spellings must stay identical.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ") AS Price1"
                Else
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ") AS Price1"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS Price1"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS Price1"
                End If
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Price2" Then
            If DatabaseType = 1 Then
                ' Price2 is the cost of the same rows as Price1: G_SolRet times NNoInv times Qty,
                ' with the SolM conversion.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & Users_Digits & ") AS Price2"
                Else
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & Users_Digits & ") AS Price2"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & Users_Digits & ") AS Price2"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & Users_Digits & ") AS Price2"
                End If
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Price3" Then
            ' Price3 uses the same Abs(QtyOut) profit formula as the Sprofit of tables 57 to 63.
            If Users_Check(33) Then
                STable += "Round(Sum([Profit] * Abs([QtyOut]) * [SolM]), " & Users_Digits & ") AS Price3"
            Else
                STable += "Round(Sum([Profit] * Abs([QtyOut]) / [SolM]), " & Users_Digits & ") AS Price3"
            End If
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Source" Then
            ' Source and Quality come from Stock_F_G's Code and Name; the table prefix tells them
            ' apart from Stock_A's columns in the same query.
            STable += "Stock_F_G.Code AS Source"
        ElseIf (Table_Number >= 65 And Table_Number <= 68 Or Table_Number >= 165 And Table_Number <= 168) And FL = "Quality" Then
            STable += "Stock_F_G.Name AS Quality"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Mensure" Then
            ' For 69/169 several source columns come back under unrelated aliases: SalesMan as
            ' Mensure, Nationality as NoInv and Fax as NoInvE. The caller asks by the alias, so FL
            ' here is the alias and not the stored column.
            STable += "[SalesMan] AS Mensure"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Sgroup" Then
            STable += "Stock_F_G.SGroup AS Sgroup"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "G_Code" Then
            STable += "[G_Code] AS G_Code"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "MaxName" Then
            STable += "Max([G_Name]) AS MaxName"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Code" Then
            STable += "Stock_F_G.Code AS Code"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Name" Then
            STable += "Stock_F_G.Name AS Name"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "NoInv" Then
            STable += "[Nationality] AS NoInv"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "NoInvE" Then
            STable += "[Fax] AS NoInvE"
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Fqty" Then
            If DatabaseType = 1 Then
                ' The nine quantity aliases of 69/169 form a grid. By matching code, Fqty, SQtyIn
                ' and SQtyOut test Type1; QtyNow, Ssdiscount and VAT test Type2; SSVAT, Sothers
                ' and Scost test GCode. By row kind, the first of each three takes priced rows
                ' with positive QtyOut, the second priced rows with negative QtyOut, and the third
                ' unpriced rows with QtyIn 0. These aliases carry other meanings for other tables.
                STable += "Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3) AS Fqty"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS Fqty"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "QtyNow" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3) AS QtyNow"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS QtyNow"
            End If

        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "SSVAT" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3) AS SSVAT"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS SSVAT"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "SQtyIn" Then
            If DatabaseType = 1 Then
                ' Only negative QtyOut values are summed here, so this total is zero or below.
                STable += "Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3) AS SQtyIn"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS SQtyIn"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Ssdiscount" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3) AS Ssdiscount"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS Ssdiscount"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Sothers" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3) AS Sothers"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS Sothers"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "SQtyOut" Then
            If DatabaseType = 1 Then
                ' Unpriced rows need QtyIn 0 and UPrice exactly 0. The sign of QtyOut is not
                ' tested, so positive and negative quantities offset each other in the sum.
                STable += "Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3) AS SQtyOut"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS SQtyOut"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "VAT" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3) AS VAT"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS VAT"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Scost" Then
            If DatabaseType = 1 Then
                STable += "Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3) AS Scost"
            Else
                STable += "Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3) AS Scost"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Type" Then
            If DatabaseType = 1 Then
                ' Type, TypeE and NumOrder show the matching Stock_A code per row, as Type1 to
                ' Type3 do for tables 65 to 68.
                STable += "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '') AS Type"
            Else
                STable += "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END AS Type"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "TypeE" Then
            If DatabaseType = 1 Then
                STable += "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '') AS TypeE"
            Else
                STable += "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END AS TypeE"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "NumOrder" Then
            If DatabaseType = 1 Then
                STable += "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '') AS NumOrder"
            Else
                STable += "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END AS NumOrder"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "Sstotal" Then
            If DatabaseType = 1 Then
                ' Sstotal reuses the Price1 formula for 69/169: the NetTotal of outgoing rows in
                ' the seven-code list with TypeE not 'X'.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ") AS Sstotal"
                Else
                    STable += "Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ") AS Sstotal"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS Sstotal"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS Sstotal"
                End If
            End If
        ElseIf Table_Number = 69 And FL = "NumInv" Then
            If DatabaseType = 1 Then
                ' NumInv shows DocumentStatus1(0) when the row's SolNet equals its SolPay and an
                ' empty string otherwise. Exact equality is required, so a difference in the last
                ' decimal gives the empty string.
                STable += "IIf(Stock_F_G.SolNet = Stock_F_G.SolPay, '" + DocumentStatus1(0) + "', '') AS NumInv"
            Else
                STable += "CASE WHEN Stock_F_G.SolNet = Stock_F_G.SolPay THEN '" + DocumentStatus1(0) + "' ELSE '' END AS NumInv"
            End If
        ElseIf Table_Number = 169 And FL = "NumInv" Then
            If DatabaseType = 1 Then
                ' Table 169 uses DocumentStatus2(0) for the same equality test.
                STable += "IIf(Stock_F_G.SolNet = Stock_F_G.SolPay, '" + DocumentStatus2(0) + "', '') AS NumInv"
            Else
                STable += "CASE WHEN Stock_F_G.SolNet = Stock_F_G.SolPay THEN '" + DocumentStatus2(0) + "' ELSE '' END AS NumInv"
            End If
        ElseIf (Table_Number = 69 Or Table_Number = 169) And FL = "SNetTotal" Then
            If DatabaseType = 1 Then
                ' SNetTotal is Sstotal further restricted to rows where SolNet equals SolPay,
                ' which are the rows NumInv labels.
                If Users_Check(33) Then
                    STable += "Round(Sum(IIf (([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay, [NetTotal] * [SolM], 0)), " & Users_Digits & ") AS SNetTotal"
                Else
                    STable += "Round(Sum(IIf (([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay, [NetTotal] / [SolM], 0)), " & Users_Digits & ") AS SNetTotal"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SNetTotal"
                Else
                    STable += "Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SNetTotal"
                End If
            End If
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Code" Then
            ' For 70/170 these fields are qualified with Stock_F because the same query also reads
            ' ACC_A and ACC_B, as the Identity expression below shows.
            STable += "Stock_F.Code AS Code"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Name" Then
            STable += "Stock_F.Name AS Name"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Note" Then
            STable += "Stock_F.Note AS Note"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Money" Then
            STable += "Stock_F.Money AS Money"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "SalesMan" Then
            STable += "Stock_F.SalesMan AS SalesMan"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "TPayE" Then
            STable += "Stock_F.TPayE AS TPayE"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Date" Then
            STable += "Stock_F.Date AS Date"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "UserName" Then
            STable += "Stock_F.UserName AS UserName"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "LastDate" Then
            STable += "Stock_F.LastDate AS LastDate"
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Identity" Then
            If DatabaseType = 1 Then
                ' Takes ACC_A's Identity when it is a non-empty string and ACC_B's otherwise. A
                ' NULL in ACC_A fails the <> '' test in both dialects and also falls back to
                ' ACC_B. The alias SIdentity differs from the requested field name.
                STable += "IIF(ACC_A.[Identity] <> '', ACC_A.[Identity], ACC_B.[Identity]) AS SIdentity"
            Else
                STable += "CASE WHEN ACC_A.[Identity] <> '' THEN ACC_A.[Identity] ELSE ACC_B.[Identity] END AS SIdentity"
            End If
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Total1" Then
            If DatabaseType = 1 Then
                ' Total1 converts SolNet by SolM and multiplies it by -1 when CodeInv is in a
                ' ten-code list and by 1 otherwise, so rows with those codes count negative in any
                ' sum over Total1. Example with the flag clear: SolNet 200, SolM 2 and CodeInv 3
                ' give (200/2) * -1 = -100.
                If Users_Check(33) Then
                    STable += "Round(([SolNet] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ") AS Total1"
                Else
                    STable += "Round(([SolNet] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ") AS Total1"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(([SolNet] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ") AS Total1"
                Else
                    STable += "Round(([SolNet] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ") AS Total1"
                End If
            End If
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "Total2" Then
            If DatabaseType = 1 Then
                ' Total2 applies the same signed conversion to SolNet minus MVAT. Example with the
                ' flag set: SolNet 110, MVAT 10, SolM 1 and CodeInv 1 give 100. Before rounding,
                ' Total2 plus the signed MVAT column below equals Total1.
                If Users_Check(33) Then
                    STable += "Round((([SolNet] - [MVAT]) * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ") AS Total2"
                Else
                    STable += "Round((([SolNet] - [MVAT]) / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ") AS Total2"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round((([SolNet] - [MVAT]) * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ") AS Total2"
                Else
                    STable += "Round((([SolNet] - [MVAT]) / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ") AS Total2"
                End If
            End If
        ElseIf (Table_Number = 70 Or Table_Number = 170) And FL = "MVAT" Then
            If DatabaseType = 1 Then
                ' MVAT keeps its own name as alias and carries the same sign rule as Total1 and
                ' Total2; the ten-code list has to match in every string of these three branches.
                If Users_Check(33) Then
                    STable += "Round(([MVAT] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ") AS MVAT"
                Else
                    STable += "Round(([MVAT] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ") AS MVAT"
                End If
            Else
                If Users_Check(33) Then
                    STable += "Round(([MVAT] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ") AS MVAT"
                Else
                    STable += "Round(([MVAT] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ") AS MVAT"
                End If
            End If
        ElseIf (Table_Number = 72 Or Table_Number = 75 Or Table_Number = 81 Or Table_Number = 172 Or Table_Number = 175 Or Table_Number = 181) And FL = "Smaden" Then
            ' Smaden and Sdaen sum the Maden and Daen columns over each group.
            STable += "Round(Sum([Maden]), " & Users_Digits & ") AS Smaden"
        ElseIf (Table_Number = 72 Or Table_Number = 75 Or Table_Number = 81 Or Table_Number = 172 Or Table_Number = 175 Or Table_Number = 181) And FL = "Sdaen" Then
            STable += "Round(Sum([Daen]), " & Users_Digits & ") AS Sdaen"
        ElseIf (Table_Number = 72 Or Table_Number = 75 Or Table_Number = 81 Or Table_Number = 172 Or Table_Number = 175 Or Table_Number = 181) And FL = "Srmaden" Then
            ' Srmaden keeps only a positive Maden-over-Daen surplus and Srdaen only the reverse,
            ' so at most one of the two is non-zero per group. Example: Maden 500 and Daen 320
            ' give Srmaden 180 and Srdaen 0; equal totals give 0 for both.
            STable += "Round(IIF(Sum([Maden]) - Sum([Daen]) > 0, Sum([Maden]) - Sum([Daen]), 0), " & Users_Digits & ") AS Srmaden"
        ElseIf (Table_Number = 72 Or Table_Number = 75 Or Table_Number = 81 Or Table_Number = 172 Or Table_Number = 175 Or Table_Number = 181) And FL = "Srdaen" Then
            STable += "Round(IIF(Sum([Daen]) - Sum([Maden]) > 0, Sum([Daen]) - Sum([Maden]), 0), " & Users_Digits & ") AS Srdaen"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden1" Then
            ' Tables 75 and 81 repeat these four aggregates for each numbered Maden/Daen pair from
            ' 1 to 12, with the same net rule as Srmaden and Srdaen.
            STable += "Round(Sum([Maden1]), " & Users_Digits & ") AS SMaden1"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen1" Then
            STable += "Round(Sum([Daen1]), " & Users_Digits & ") AS SDaen1"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden1" Then
            STable += "Round(IIF(Sum([Maden1]) - Sum([Daen1]) > 0, Sum([Maden1]) - Sum([Daen1]), 0), " & Users_Digits & ") AS SRmaden1"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen1" Then
            STable += "Round(IIF(Sum([Daen1]) - Sum([Maden1]) > 0, Sum([Daen1]) - Sum([Maden1]), 0), " & Users_Digits & ") AS SRdaen1"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden2" Then
            STable += "Round(Sum([Maden2]), " & Users_Digits & ") AS SMaden2"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen2" Then
            STable += "Round(Sum([Daen2]), " & Users_Digits & ") AS SDaen2"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden2" Then
            STable += "Round(IIF(Sum([Maden2]) - Sum([Daen2]) > 0, Sum([Maden2]) - Sum([Daen2]), 0), " & Users_Digits & ") AS SRmaden2"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen2" Then
            STable += "Round(IIF(Sum([Daen2]) - Sum([Maden2]) > 0, Sum([Daen2]) - Sum([Maden2]), 0), " & Users_Digits & ") AS SRdaen2"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden3" Then
            STable += "Round(Sum([Maden3]), " & Users_Digits & ") AS SMaden3"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen3" Then
            STable += "Round(Sum([Daen3]), " & Users_Digits & ") AS SDaen3"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden3" Then
            STable += "Round(IIF(Sum([Maden3]) - Sum([Daen3]) > 0, Sum([Maden3]) - Sum([Daen3]), 0), " & Users_Digits & ") AS SRmaden3"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen3" Then
            STable += "Round(IIF(Sum([Daen3]) - Sum([Maden3]) > 0, Sum([Daen3]) - Sum([Maden3]), 0), " & Users_Digits & ") AS SRdaen3"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden4" Then
            STable += "Round(Sum([Maden4]), " & Users_Digits & ") AS SMaden4"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen4" Then
            STable += "Round(Sum([Daen4]), " & Users_Digits & ") AS SDaen4"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden4" Then
            STable += "Round(IIF(Sum([Maden4]) - Sum([Daen4]) > 0, Sum([Maden4]) - Sum([Daen4]), 0), " & Users_Digits & ") AS SRmaden4"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen4" Then
            STable += "Round(IIF(Sum([Daen4]) - Sum([Maden4]) > 0, Sum([Daen4]) - Sum([Maden4]), 0), " & Users_Digits & ") AS SRdaen4"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden5" Then
            STable += "Round(Sum([Maden5]), " & Users_Digits & ") AS SMaden5"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen5" Then
            STable += "Round(Sum([Daen5]), " & Users_Digits & ") AS SDaen5"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden5" Then
            STable += "Round(IIF(Sum([Maden5]) - Sum([Daen5]) > 0, Sum([Maden5]) - Sum([Daen5]), 0), " & Users_Digits & ") AS SRmaden5"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen5" Then
            STable += "Round(IIF(Sum([Daen5]) - Sum([Maden5]) > 0, Sum([Daen5]) - Sum([Maden5]), 0), " & Users_Digits & ") AS SRdaen5"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden6" Then
            STable += "Round(Sum([Maden6]), " & Users_Digits & ") AS SMaden6"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen6" Then
            STable += "Round(Sum([Daen6]), " & Users_Digits & ") AS SDaen6"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden6" Then
            STable += "Round(IIF(Sum([Maden6]) - Sum([Daen6]) > 0, Sum([Maden6]) - Sum([Daen6]), 0), " & Users_Digits & ") AS SRmaden6"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen6" Then
            STable += "Round(IIF(Sum([Daen6]) - Sum([Maden6]) > 0, Sum([Daen6]) - Sum([Maden6]), 0), " & Users_Digits & ") AS SRdaen6"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden7" Then
            STable += "Round(Sum([Maden7]), " & Users_Digits & ") AS SMaden7"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen7" Then
            STable += "Round(Sum([Daen7]), " & Users_Digits & ") AS SDaen7"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden7" Then
            STable += "Round(IIF(Sum([Maden7]) - Sum([Daen7]) > 0, Sum([Maden7]) - Sum([Daen7]), 0), " & Users_Digits & ") AS SRmaden7"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen7" Then
            STable += "Round(IIF(Sum([Daen7]) - Sum([Maden7]) > 0, Sum([Daen7]) - Sum([Maden7]), 0), " & Users_Digits & ") AS SRdaen7"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden8" Then
            STable += "Round(Sum([Maden8]), " & Users_Digits & ") AS SMaden8"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen8" Then
            STable += "Round(Sum([Daen8]), " & Users_Digits & ") AS SDaen8"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden8" Then
            STable += "Round(IIF(Sum([Maden8]) - Sum([Daen8]) > 0, Sum([Maden8]) - Sum([Daen8]), 0), " & Users_Digits & ") AS SRmaden8"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen8" Then
            STable += "Round(IIF(Sum([Daen8]) - Sum([Maden8]) > 0, Sum([Daen8]) - Sum([Maden8]), 0), " & Users_Digits & ") AS SRdaen8"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden9" Then
            STable += "Round(Sum([Maden9]), " & Users_Digits & ") AS SMaden9"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen9" Then
            STable += "Round(Sum([Daen9]), " & Users_Digits & ") AS SDaen9"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden9" Then
            STable += "Round(IIF(Sum([Maden9]) - Sum([Daen9]) > 0, Sum([Maden9]) - Sum([Daen9]), 0), " & Users_Digits & ") AS SRmaden9"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen9" Then
            STable += "Round(IIF(Sum([Daen9]) - Sum([Maden9]) > 0, Sum([Daen9]) - Sum([Maden9]), 0), " & Users_Digits & ") AS SRdaen9"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden10" Then
            STable += "Round(Sum([Maden10]), " & Users_Digits & ") AS SMaden10"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen10" Then
            STable += "Round(Sum([Daen10]), " & Users_Digits & ") AS SDaen10"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden10" Then
            STable += "Round(IIF(Sum([Maden10]) - Sum([Daen10]) > 0, Sum([Maden10]) - Sum([Daen10]), 0), " & Users_Digits & ") AS SRmaden10"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen10" Then
            STable += "Round(IIF(Sum([Daen10]) - Sum([Maden10]) > 0, Sum([Daen10]) - Sum([Maden10]), 0), " & Users_Digits & ") AS SRdaen10"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden11" Then
            STable += "Round(Sum([Maden11]), " & Users_Digits & ") AS SMaden11"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen11" Then
            STable += "Round(Sum([Daen11]), " & Users_Digits & ") AS SDaen11"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden11" Then
            STable += "Round(IIF(Sum([Maden11]) - Sum([Daen11]) > 0, Sum([Maden11]) - Sum([Daen11]), 0), " & Users_Digits & ") AS SRmaden11"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen11" Then
            STable += "Round(IIF(Sum([Daen11]) - Sum([Maden11]) > 0, Sum([Daen11]) - Sum([Maden11]), 0), " & Users_Digits & ") AS SRdaen11"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SMaden12" Then
            STable += "Round(Sum([Maden12]), " & Users_Digits & ") AS SMaden12"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SDaen12" Then
            STable += "Round(Sum([Daen12]), " & Users_Digits & ") AS SDaen12"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRmaden12" Then
            STable += "Round(IIF(Sum([Maden12]) - Sum([Daen12]) > 0, Sum([Maden12]) - Sum([Daen12]), 0), " & Users_Digits & ") AS SRmaden12"
        ElseIf (Table_Number = 75 Or Table_Number = 81 Or Table_Number = 175 Or Table_Number = 181) And FL = "SRdaen12" Then
            ' Pair 12 is the last one handled; a further pair would need four more branches in the
            ' same pattern.
            STable += "Round(IIF(Sum([Daen12]) - Sum([Maden12]) > 0, Sum([Daen12]) - Sum([Maden12]), 0), " & Users_Digits & ") AS SRdaen12"
        ElseIf (Table_Number = 76 Or Table_Number = 176) And FL = "Discount" And AAA41 Then
            If DatabaseType = 1 Then
                ' AAA41 chooses between two Discount formulas for 76/176. With it set, a negative
                ' Bak adds its absolute value to the percentage discount. Example: Rased 1000,
                ' PayPer 5 and Bak -20 give 50 + 20 = 70, while a Bak of 0 or more gives just
                ' 1000*5/100 = 50.
                STable += "Round(IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100) + ABS([Bak])), " & Users_Digits & ") AS Discount"
            Else
                ' Both parts are wrapped in ABS on the negative-Bak path, so that path never
                ' returns a negative discount.
                STable += "Round(CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) + ABS([Bak]) END, " & Users_Digits & ") AS Discount"
            End If
        ElseIf (Table_Number = 76 Or Table_Number = 176) And FL = "Discount" And Not AAA41 Then
            If DatabaseType = 1 Then
                ' Without AAA41 the discount is only the percentage of Rased, made positive when
                ' Bak is negative, so the same example with Bak -20 gives 50.
                STable += "Round(IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100)), " & Users_Digits & ") AS Discount"
            Else
                STable += "Round(CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) END, " & Users_Digits & ") AS Discount" 'الخصم
            End If
        ElseIf (Table_Number = 77 Or Table_Number = 177) And FL = "Discount" Then
            If DatabaseType = 1 Then
                ' Discount for 77/177 is how far STable2.SPayment falls short of Rased, or 0 once
                ' the payment reaches Rased. STable2 must be a table or subquery alias in the
                ' caller's FROM clause. Example: Rased 300 and SPayment 250 give 50.
                STable += "Round(IIf(STable2.SPayment < [Rased], [Rased] - STable2.SPayment, 0), " & Users_Digits & ") AS Discount"
            Else
                STable += "Round(CASE WHEN STable2.SPayment < [Rased] THEN [Rased] - STable2.SPayment ELSE 0 END, " & Users_Digits & ") AS Discount"
            End If
        ElseIf (Table_Number = 85 Or Table_Number = 185) And FL = "Smaden" Then
            ' Smaden and Maden split each row's Maden: Smaden carries it when NoName is non-zero
            ' or Code is empty, and Maden carries it only when NoName is 0. A row with NoName 0
            ' and an empty Code therefore shows the amount in both columns.
            STable += "Round(IIf([NoName] <> 0 Or [Code] = '', [Maden], 0), " & Users_Digits & ") AS Smaden"
        ElseIf (Table_Number = 85 Or Table_Number = 185) And FL = "Maden" Then
            STable += "Round(IIf([NoName] <> 0, 0, [Maden]), " & Users_Digits & ") AS Maden"
        ElseIf (Table_Number = 85 Or Table_Number = 185) And FL = "Sdaen" Then
            STable += "Round(IIf([NoName] <> 0 Or [Code] = '', [Daen], 0), " & Users_Digits & ") AS Sdaen"
        ElseIf (Table_Number = 85 Or Table_Number = 185) And FL = "Daen" Then
            STable += "Round(IIf([NoName] <> 0, 0, [Daen]), " & Users_Digits & ") AS Daen"
        ElseIf (Table_Number = 86 Or Table_Number = 186) And FL = "Srmaden" Then
            ' Same split for the Rmaden and Rdaen columns of tables 86 and 186.
            STable += "Round(IIf([NoName] <> 0 Or [Code] = '', [Rmaden], 0), " & Users_Digits & ") AS Srmaden"
        ElseIf (Table_Number = 86 Or Table_Number = 186) And FL = "Rmaden" Then
            STable += "Round(IIf([NoName] <> 0, 0, [Rmaden]), " & Users_Digits & ") AS Rmaden"
        ElseIf (Table_Number = 86 Or Table_Number = 186) And FL = "Srdaen" Then
            STable += "Round(IIf([NoName] <> 0 Or [Code] = '', [Rdaen], 0), " & Users_Digits & ") AS Srdaen"
        ElseIf (Table_Number = 86 Or Table_Number = 186) And FL = "Rdaen" Then
            STable += "Round(IIf([NoName] <> 0, 0, [Rdaen]), " & Users_Digits & ") AS Rdaen"
        ElseIf (Table_Number = 87 Or Table_Number = 187) And FL = "Smaden" Then
            ' Plain grouped sums for 87/187, and for 88/188 below, rounded to Users_Digits.
            STable += "Round(Sum([Maden]), " & Users_Digits & ") AS Smaden"
        ElseIf (Table_Number = 87 Or Table_Number = 187) And FL = "Sdaen" Then
            STable += "Round(Sum([Daen]), " & Users_Digits & ") AS Sdaen"
        ElseIf (Table_Number = 88 Or Table_Number = 188) And FL = "Srmaden" Then
            STable += "Round(Sum([RMaden]), " & Users_Digits & ") AS Srmaden"
        ElseIf (Table_Number = 88 Or Table_Number = 188) And FL = "Srdaen" Then
            STable += "Round(Sum([RDaen]), " & Users_Digits & ") AS Srdaen"

        ElseIf Table_Number = 37 Or Table_Number = 42 Or Table_Number = 137 Or Table_Number = 142 Then
            ' Any remaining field of tables 37, 42, 137 and 142 is emitted as given, without
            ' brackets, because these tables pass qualified Table.Column names, and bracketing the
            ' whole text would make it one identifier containing a dot. The field text must
            ' already be valid SQL for the caller's query.
            If Field_Type = "Q" Then
                ' A "Q" field is rounded to three places and gets no AS alias on this path.
                STable += "Round(" + FL + ", 3)"
            Else
                STable += FL
            End If
        Else
            ' Default for every unlisted table/field pair. The field is bracketed, so names with
            ' spaces or reserved words such as Date still parse, and a Field_Type of "Q" rounds it
            ' to three places while aliasing it back to its own name. Example: FL "Qty" with "Q"
            ' gives Round([Qty], 3) AS [Qty].
            If Field_Type = "Q" Then
                STable += "Round([" + FL + "], 3) AS [" + FL + "]"
            Else
                ' Any other Field_Type passes the field through bracketed and without an alias, so
                ' it keeps its stored name.
                STable += "[" + FL + "]"
            End If
        End If
    End Sub

End Module
