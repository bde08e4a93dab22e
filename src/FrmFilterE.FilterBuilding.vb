' Turns the rows a user has checked in the filter lists into two SQL condition strings and then
' closes the form. MdlConnection.SFilter collects row-level conditions and MdlConnection.SHaving
' collects conditions on aggregates. List1, Field_List, Types_List, Value_List and Equality_List
' are read as parallel lists by the same index, so row i's check state, field name, type code,
' value and operator label belong together. For each checked row the handler first appends an SQL
' expression chosen from MdlConnection.T_NumRec and the field name, then formats the value by its
' type code and appends the operator and value to whichever string received the expression. Most
' branches that need a conditional write IIf when DatabaseType is 1 and CASE otherwise, and the
' results stay in the shared MdlConnection fields after the form closes.
Partial Public Class FrmFilterE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when OK is pressed and builds the whole filter in one pass. Each checked row adds one
    ''' expression to SFilter or SHaving and, when its operator label is recognised, an operator and
    ''' value after it, giving fragments of the form ' And &lt;expression&gt; &lt;operator&gt;
    ''' &lt;value&gt;'. Unchecked rows add nothing.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' S_Value holds the formatted right-hand side of the current row's comparison and is
        ' reassigned for every checked row before it is used. BH records whether the current row's
        ' expression went to SHaving, so the operator and value can follow it into the same
        ' string.
        Dim S_Value As String = "" : Dim BH As Boolean = False
        ' Both condition strings are cleared before the loop, so neither a second press of OK nor
        ' a previous filter left in the shared module can carry old fragments into the new one.
        ' With no checked rows both stay empty. PassGo is set to True here, before any row is
        ' processed.
        MdlConnection.SHaving = "" : MdlConnection.SFilter = "" : MdlConnection.PassGo = True
        ' Index i walks List1, and the same i is used on Field_List, Types_List, Value_List and
        ' Equality_List. Those lists must therefore hold at least as many items as List1 and keep
        ' their rows in the same order; otherwise a field is paired with the wrong value, or
        ' Items(i) raises an out-of-range exception.
        For i As Integer = 0 To List1.Items.Count - 1
            ' BH is cleared for every row because only the aggregate branches set it. Without the
            ' reset, a row following a HAVING row would send its operator and value to SHaving
            ' while its own expression sat in SFilter.
            BH = False
            ' Unchecked rows are skipped entirely, so their field, type, value and operator are
            ' ignored even when filled in.
            If List1.GetItemChecked(i) Then
                ' The ElseIf chain is tested top to bottom and the first match wins, so a field is
                ' special-cased only when a branch for its T_NumRec and name comes earlier. The
                ' broad branch for T_NumRec 137 and 142 near the end would otherwise swallow the
                ' specific 137 and 142 fields handled above it.
                If (MdlConnection.T_NumRec = 101 Or MdlConnection.T_NumRec = 104) And Field_List.Items(i) = "ACType" Then
                    ' Where a display label or a conditional value is needed, DatabaseType 1 gets
                    ' nested IIf calls and any other value gets an equivalent CASE expression.
                    ' Both forms must map the same codes to the same labels, so a change to one
                    ' has to be mirrored in the other.
                    If MdlConnection.DatabaseType = 1 Then
                        ' The filter is applied to the label the report shows rather than to the
                        ' NoName flag. A row with NoName true yields AccountType2(0) and any other
                        ' row yields AccountType2(1), and the user's value is compared with that
                        ' text. The labels are pasted in as literals inside single quotes, so the
                        ' comparison uses whatever text AccountType2 holds when OK is pressed.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([NoName] = True, '" & MdlConnection.AccountType2(0) & "', '" & MdlConnection.AccountType2(1) & "'))"
                    Else
                        ' Here NoName is compared with the string 'True', the same quoted form
                        ' that the boolean value formatting below produces for databases other
                        ' than type 1.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [NoName] WHEN 'True' THEN '" & MdlConnection.AccountType2(0) & "' ELSE '" & MdlConnection.AccountType2(1) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 101 Or MdlConnection.T_NumRec = 102 Or MdlConnection.T_NumRec = 103 Or MdlConnection.T_NumRec = 176 Or MdlConnection.T_NumRec = 177) And Field_List.Items(i) = "SNameR" Then
                    ' A correlated subquery replaces the stored code with a name. Alias X is a
                    ' second copy of ACC_A, and the subquery returns the Name of the X row whose
                    ' Code equals the outer row's CodeR. If no X row matches, the subquery yields
                    ' NULL, the comparison that follows is not true, and that outer row is
                    ' filtered out.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And (Select [Name] from [ACC_A] AS X Where X.Code = ACC_A.CodeR)"
                ElseIf (MdlConnection.T_NumRec = 101 Or MdlConnection.T_NumRec = 102 Or MdlConnection.T_NumRec = 103) And Field_List.Items(i) = "SKindE" Then
                    ' Uses the same lookup pattern as SNameR, but the name comes from ACC_B and is
                    ' matched on the outer ACC_A row's KindE.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And (Select [Name] from [ACC_B] AS X Where X.Code = ACC_A.KindE)"
                ElseIf MdlConnection.T_NumRec = 101 And Field_List.Items(i) = "SNoName" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' SNoName codes '0', '1' and '2' map to FinalAccount2(0) to (2), and every
                        ' other value, NULL included, falls to FinalAccount2(3). For example, a
                        ' row whose SNoName is '1' is compared as FinalAccount2(1). The codes are
                        ' quoted, so SNoName is treated as text here.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([SNoName] = '0', '" & MdlConnection.FinalAccount2(0) & "', IIf([SNoName] = '1', '" & MdlConnection.FinalAccount2(1) & "', IIf([SNoName] = '2', '" & MdlConnection.FinalAccount2(2) & "', '" & MdlConnection.FinalAccount2(3) & "'))))"
                    Else
                        ' The CASE form keeps the same four-way mapping. A simple CASE compares
                        ' SNoName with each WHEN in turn and uses ELSE for anything unmatched,
                        ' including NULL.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [SNoName] WHEN '0' THEN '" & MdlConnection.FinalAccount2(0) & "' WHEN '1' THEN '" & MdlConnection.FinalAccount2(1) & "' WHEN '2' THEN '" & MdlConnection.FinalAccount2(2) & "' ELSE '" & MdlConnection.FinalAccount2(3) & "' END)"
                    End If
                ElseIf MdlConnection.T_NumRec = 101 And Field_List.Items(i) = "SNoNameE" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' A five-way version of the same idea: '0' to '3' select ListType2(0) to
                        ' (3), and anything else selects ListType2(4).
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([SNoNameE] = '0', '" & MdlConnection.ListType2(0) & "', IIf([SNoNameE] = '1', '" & MdlConnection.ListType2(1) & "', IIf([SNoNameE] = '2', '" & MdlConnection.ListType2(2) & "', IIf([SNoNameE] = '3', '" & MdlConnection.ListType2(3) & "', '" & MdlConnection.ListType2(4) & "')))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [SNoNameE] WHEN '0' THEN '" & MdlConnection.ListType2(0) & "' WHEN '1' THEN '" & MdlConnection.ListType2(1) & "' WHEN '2' THEN '" & MdlConnection.ListType2(2) & "' WHEN '3' THEN '" & MdlConnection.ListType2(3) & "' ELSE '" & MdlConnection.ListType2(4) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 102 Or MdlConnection.T_NumRec = 176 Or MdlConnection.T_NumRec = 177) And Field_List.Items(i) = "SRMoney" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' For T_NumRec 102, 176 and 177, RMoney codes '0' and '1' map to
                        ' CustomerType2(0) and (1), and every other code is shown as
                        ' CustomerType2(2).
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([RMoney] = '0', '" & MdlConnection.CustomerType2(0) & "', IIf([RMoney] = '1', '" & MdlConnection.CustomerType2(1) & "', '" & MdlConnection.CustomerType2(2) & "')))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [RMoney] WHEN '0' THEN '" & MdlConnection.CustomerType2(0) & "' WHEN '1' THEN '" & MdlConnection.CustomerType2(1) & "' ELSE '" & MdlConnection.CustomerType2(2) & "' END)"
                    End If
                ElseIf MdlConnection.T_NumRec = 104 And Field_List.Items(i) = "SNameR" Then
                    ' For T_NumRec 104 the name lookup runs against ACC_B itself. Alias X lets the
                    ' subquery read another ACC_B row whose Code equals this row's CodeR.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And (Select [Name] from [ACC_B] AS X Where X.Code = ACC_B.CodeR)"
                ElseIf MdlConnection.T_NumRec = 104 And Field_List.Items(i) = "SRMoney" Then
                    ' Under T_NumRec 104, SRMoney is a name lookup rather than a code-to-label
                    ' mapping. The name comes from ACC_A for the code stored in ACC_B.Rmoney.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And (Select [Name] from [ACC_A] AS X Where X.Code = ACC_B.Rmoney)"
                ElseIf MdlConnection.T_NumRec = 105 And Field_List.Items(i) = "Price1" Then
                    ' SPrice1 holds a column name, which is wrapped in brackets, and Users_Digits
                    ' sets the number of rounding places. With Users_Digits 2, a stored 3.14159 is
                    ' compared as 3.14, so an entered 3.14 with the equals operator matches the
                    ' value as rounded.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round([" & MdlConnection.SPrice1 & "], " & MdlConnection.Users_Digits & ")"
                ElseIf MdlConnection.T_NumRec = 105 And Field_List.Items(i) = "Price2" Then
                    ' Price2 follows the same rounding rule, using the column named by SPrice2.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round([" & MdlConnection.SPrice2 & "], " & MdlConnection.Users_Digits & ")"
                ElseIf MdlConnection.T_NumRec = 105 And Field_List.Items(i) = "Price3" Then
                    ' Price3 uses the column named by SPrice3, rounded the same way.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round([" & MdlConnection.SPrice3 & "], " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 105 Or MdlConnection.T_NumRec = 161) And Field_List.Items(i) = "SNoPec" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' NoPec code '0' shows as ProductType2(0), and any other value, NULL
                        ' included, shows as ProductType2(1).
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([NoPec] = '0', '" & MdlConnection.ProductType2(0) & "', '" & MdlConnection.ProductType2(1) & "'))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [NoPec] WHEN '0' THEN '" & MdlConnection.ProductType2(0) & "' ELSE '" & MdlConnection.ProductType2(1) & "' END)"
                    End If
                ElseIf MdlConnection.T_NumRec = 105 And Field_List.Items(i) = "SRMoney" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Under T_NumRec 105 the RMoney codes use a later slice of UnitPrice2: '0'
                        ' to '3' pick elements 13 to 16, and any other value picks element 17.
                        ' UnitPrice2 must therefore hold at least 18 entries when this branch
                        ' runs.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([RMoney] = '0', '" & MdlConnection.UnitPrice2(13) & "', IIf([RMoney] = '1', '" & MdlConnection.UnitPrice2(14) & "', IIf([RMoney] = '2', '" & MdlConnection.UnitPrice2(15) & "', IIf([RMoney] = '3', '" & MdlConnection.UnitPrice2(16) & "', '" & MdlConnection.UnitPrice2(17) & "')))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [RMoney] WHEN '0' THEN '" & MdlConnection.UnitPrice2(13) & "' WHEN '1' THEN '" & MdlConnection.UnitPrice2(14) & "' WHEN '2' THEN '" & MdlConnection.UnitPrice2(15) & "' WHEN '3' THEN '" & MdlConnection.UnitPrice2(16) & "' ELSE '" & MdlConnection.UnitPrice2(17) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 106 Or MdlConnection.T_NumRec = 109 Or MdlConnection.T_NumRec = 110 Or MdlConnection.T_NumRec = 113 Or MdlConnection.T_NumRec = 115 Or MdlConnection.T_NumRec = 116 Or MdlConnection.T_NumRec = 164 Or MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Ssend" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Ssend codes '0' to '3' map to ProductStatus2(0) to (3), and anything
                        ' else maps to ProductStatus2(4). The same ProductStatus2 table is reused
                        ' below for NumCodeI, G_NumCode and SG_NumCode.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([Ssend] = '0', '" & MdlConnection.ProductStatus2(0) & "', IIf([Ssend] = '1', '" & MdlConnection.ProductStatus2(1) & "', IIf([Ssend] = '2', '" & MdlConnection.ProductStatus2(2) & "', IIf([Ssend] = '3', '" & MdlConnection.ProductStatus2(3) & "', '" & MdlConnection.ProductStatus2(4) & "')))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [Ssend] WHEN '0' THEN '" & MdlConnection.ProductStatus2(0) & "' WHEN '1' THEN '" & MdlConnection.ProductStatus2(1) & "' WHEN '2' THEN '" & MdlConnection.ProductStatus2(2) & "' WHEN '3' THEN '" & MdlConnection.ProductStatus2(3) & "' ELSE '" & MdlConnection.ProductStatus2(4) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 106 Or MdlConnection.T_NumRec = 109 Or MdlConnection.T_NumRec = 110 Or MdlConnection.T_NumRec = 113 Or MdlConnection.T_NumRec = 129 Or MdlConnection.T_NumRec = 130 Or MdlConnection.T_NumRec = 135 Or MdlConnection.T_NumRec = 136 Or MdlConnection.T_NumRec = 164) And Field_List.Items(i) = "Balance" Then
                    ' Balance is computed per row as SolNet minus SolPay. A row with SolNet 500
                    ' and SolPay 200 is compared as 300, so 'Balance > 100' keeps it and 'Balance
                    ' > 400' drops it.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And ([SolNet] - [SolPay])"
                ElseIf (MdlConnection.T_NumRec = 106 Or MdlConnection.T_NumRec = 109 Or MdlConnection.T_NumRec = 110 Or MdlConnection.T_NumRec = 129 Or MdlConnection.T_NumRec = 130 Or MdlConnection.T_NumRec = 135 Or MdlConnection.T_NumRec = 136 Or MdlConnection.T_NumRec = 164) And Field_List.Items(i) = "DueDate" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' The due date is Date plus PayTime days, so a row with PayTime 30 is
                        ' compared as thirty days after its Date. DatabaseType 1 names the
                        ' interval with the string 'd'; the other dialect uses the bare Day
                        ' keyword.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And DateAdd('d', [PayTime], [Date])"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And DateAdd(Day, [PayTime], [Date])"
                    End If
                ElseIf (MdlConnection.T_NumRec = 106 Or MdlConnection.T_NumRec = 109 Or MdlConnection.T_NumRec = 110 Or MdlConnection.T_NumRec = 112 Or MdlConnection.T_NumRec = 113 Or MdlConnection.T_NumRec = 117 Or MdlConnection.T_NumRec = 119 Or MdlConnection.T_NumRec = 121 Or MdlConnection.T_NumRec = 122 Or MdlConnection.T_NumRec = 124 Or MdlConnection.T_NumRec = 126 Or MdlConnection.T_NumRec = 127 Or MdlConnection.T_NumRec = 129 Or MdlConnection.T_NumRec = 130 Or MdlConnection.T_NumRec = 135 Or MdlConnection.T_NumRec = 136 Or MdlConnection.T_NumRec = 139 Or MdlConnection.T_NumRec = 141 Or MdlConnection.T_NumRec = 149 Or MdlConnection.T_NumRec = 152 Or MdlConnection.T_NumRec = 154 Or MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156 Or MdlConnection.T_NumRec = 164 Or MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "SendS" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Send is a flag turned into BalanceType2(0) when true and BalanceType2(1)
                        ' otherwise, so the user filters on the label text. Every T_NumRec in the
                        ' long list above shares this exact expression.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([Send] = True, '" & MdlConnection.BalanceType2(0) & "', '" & MdlConnection.BalanceType2(1) & "'))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [Send] WHEN 'True' THEN '" & MdlConnection.BalanceType2(0) & "' ELSE '" & MdlConnection.BalanceType2(1) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 112 Or MdlConnection.T_NumRec = 149) And Field_List.Items(i) = "D_SolM" Or (MdlConnection.T_NumRec = 137) And Field_List.Items(i) = "Stock_D.SolM" Then
                    ' VB's And binds tighter than Or, so the condition above reads as (T_NumRec
                    ' 112 or 149 with field D_SolM) or (T_NumRec 137 with field Stock_D.SolM).
                    ' Both cases produce the same Stock_D.SolM expression.
                    If MdlConnection.DatabaseType = 1 Then
                        ' SolM is compared with unquoted numbers here, unlike the quoted text
                        ' codes above. Values 0 to 3 give MethodOfPay2(0) to (3), and any other
                        ' value gives MethodOfPay2(4).
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf (Stock_D.SolM = 0, '" & MdlConnection.MethodOfPay2(0) & "', IIf(Stock_D.SolM = 1, '" & MdlConnection.MethodOfPay2(1) & "', IIf(Stock_D.SolM = 2, '" & MdlConnection.MethodOfPay2(2) & "', IIf(Stock_D.SolM = 3, '" & MdlConnection.MethodOfPay2(3) & "', '" & MdlConnection.MethodOfPay2(4) & "')))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE Stock_D.SolM WHEN 0 THEN '" & MdlConnection.MethodOfPay2(0) & "' WHEN 1 THEN '" & MdlConnection.MethodOfPay2(1) & "' WHEN 2 THEN '" & MdlConnection.MethodOfPay2(2) & "' WHEN 3 THEN '" & MdlConnection.MethodOfPay2(3) & "' ELSE '" & MdlConnection.MethodOfPay2(4) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 112 Or MdlConnection.T_NumRec = 149) And Field_List.Items(i) = "D_CodeB" Then
                    ' The D_ entries are qualified with Stock_D, so the column is read from that
                    ' table even if another table in the query has a column of the same name.
                    ' D_Money and D_Date below follow the same rule.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_D.CodeB"
                ElseIf (MdlConnection.T_NumRec = 112 Or MdlConnection.T_NumRec = 149) And Field_List.Items(i) = "D_Money" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_D.Money"
                ElseIf (MdlConnection.T_NumRec = 112 Or MdlConnection.T_NumRec = 149) And Field_List.Items(i) = "D_Date" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_D.Date"
                ElseIf (MdlConnection.T_NumRec = 113) And Field_List.Items(i) = "NumCode" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' NumCode 0 maps to an empty label, and the shift labels are offset by
                        ' one: 1, 2 and 3 use ShiftType2(0), (1) and (2), and any other value uses
                        ' ShiftType2(3).
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([NumCode] = 0, '', IIf([NumCode] = 1, '" & MdlConnection.ShiftType2(0) & "', IIf([NumCode] = 2, '" & MdlConnection.ShiftType2(1) & "', IIf([NumCode] = 3, '" & MdlConnection.ShiftType2(2) & "', '" & MdlConnection.ShiftType2(3) & "')))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [NumCode] WHEN 0 THEN '' WHEN 1 THEN '" & MdlConnection.ShiftType2(0) & "' WHEN 2 THEN '" & MdlConnection.ShiftType2(1) & "' WHEN 3 THEN '" & MdlConnection.ShiftType2(2) & "' ELSE '" & MdlConnection.ShiftType2(3) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 121) And Field_List.Items(i) = "SNumCode3" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' NumCode3 values 0 to 4 select DocumentStatus2(0) to (4), and anything
                        ' else selects DocumentStatus2(5), so DocumentStatus2 needs at least six
                        ' entries here.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([NumCode3] = 0, '" & MdlConnection.DocumentStatus2(0) & "', IIf([NumCode3] = 1, '" & MdlConnection.DocumentStatus2(1) & "', IIf([NumCode3] = 2, '" & MdlConnection.DocumentStatus2(2) & "', IIf([NumCode3] = 3, '" & MdlConnection.DocumentStatus2(3) & "', IIf([NumCode3] = 4, '" & MdlConnection.DocumentStatus2(4) & "', '" & MdlConnection.DocumentStatus2(5) & "'))))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [NumCode3] WHEN 0 THEN '" & MdlConnection.DocumentStatus2(0) & "' WHEN 1 THEN '" & MdlConnection.DocumentStatus2(1) & "' WHEN 2 THEN '" & MdlConnection.DocumentStatus2(2) & "' WHEN 3 THEN '" & MdlConnection.DocumentStatus2(3) & "' WHEN 4 THEN '" & MdlConnection.DocumentStatus2(4) & "' ELSE '" & MdlConnection.DocumentStatus2(5) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 121) And Field_List.Items(i) = "Balance" Then
                    ' For T_NumRec 121 the balance is Amount minus SolPay. The earlier Balance
                    ' branch does not list 121, so this one is reached. Amount 800 with SolPay 300
                    ' compares as 500.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And ([Amount] - [SolPay])"
                ElseIf (MdlConnection.T_NumRec = 137) And Field_List.Items(i) = "ACC_D_E.SendS" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' T_NumRec 137 reads Send from ACC_D_E, qualified rather than bracketed,
                        ' and uses the same BalanceType2 labels as the plain SendS case.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf (ACC_D_E.Send = True, '" & MdlConnection.BalanceType2(0) & "', '" & MdlConnection.BalanceType2(1) & "'))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE ACC_D_E.Send WHEN 'True' THEN '" & MdlConnection.BalanceType2(0) & "' ELSE '" & MdlConnection.BalanceType2(1) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 137) And Field_List.Items(i) = "ACC_D_E.Amount" Then
                    ' The amount is the sum of E_Maden and E_Daen on ACC_D_E, so a row holding 0
                    ' and 250 compares as 250.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And (ACC_D_E.E_Maden + ACC_D_E.E_Daen)"
                ElseIf (MdlConnection.T_NumRec = 139 Or MdlConnection.T_NumRec = 141) And Field_List.Items(i) = "Balance" Then
                    ' For T_NumRec 139 and 141 the balance subtracts SolD rather than SolPay, so
                    ' SolNet 900 and SolD 400 compare as 500.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And ([SolNet] - [SolD])"
                ElseIf (MdlConnection.T_NumRec = 139 Or MdlConnection.T_NumRec = 141) And Field_List.Items(i) = "DueDate" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Uses the same due-date shape as before, but the number of days comes
                        ' from NumCode instead of PayTime.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And DateAdd('d', [NumCode], [Date])"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And DateAdd(Day, [NumCode], [Date])"
                    End If
                ElseIf (MdlConnection.T_NumRec = 142) And Field_List.Items(i) = "ACC_B.SRMoney" Then
                    ' T_NumRec 142 uses the qualified key ACC_B.SRMoney for the same ACC_A name
                    ' lookup as T_NumRec 104. This branch must stay above the general 137/142
                    ' branch near the end, which would otherwise append the raw name.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And (Select [Name] from [ACC_A] AS X Where X.Code = ACC_B.Rmoney)"
                ElseIf (MdlConnection.T_NumRec = 143) And Field_List.Items(i) = "Ncustomer" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Ncustomer 0 and 1 map to DailyWorking2(0) and (1), and any other value
                        ' maps to DailyWorking2(2).
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([Ncustomer] = 0, '" & MdlConnection.DailyWorking2(0) & "', IIf([Ncustomer] = 1, '" & MdlConnection.DailyWorking2(1) & "', '" & MdlConnection.DailyWorking2(2) & "')))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [Ncustomer] WHEN 0 THEN '" & MdlConnection.DailyWorking2(0) & "' WHEN 1 THEN '" & MdlConnection.DailyWorking2(1) & "' ELSE '" & MdlConnection.DailyWorking2(2) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 146 Or MdlConnection.T_NumRec = 147 Or MdlConnection.T_NumRec = 148 Or MdlConnection.T_NumRec = 153) And Field_List.Items(i) = "NumCodeI" Then
                    ' NumCodeI values 0 to 3 map to ProductStatus2(0) to (3), and anything else
                    ' maps to ProductStatus2(4), the same table Ssend and G_NumCode use.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([NumCodeI] = 0, '" & MdlConnection.ProductStatus2(0) & "', IIf([NumCodeI] = 1, '" & MdlConnection.ProductStatus2(1) & "', IIf([NumCodeI] = 2, '" & MdlConnection.ProductStatus2(2) & "', IIf([NumCodeI] = 3, '" & MdlConnection.ProductStatus2(3) & "', '" & MdlConnection.ProductStatus2(4) & "')))))"
                ElseIf (MdlConnection.T_NumRec = 149 And MdlConnection.DatabaseType = 1) And Field_List.Items(i) = "Smaden" Then
                    ' Only rows whose Code lies between 1 and 5 inclusive contribute. The Smaden
                    ' expression takes E_Daen from those rows and 0 from any other row, so a row
                    ' with Code 7 compares as 0.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And IIf ([Code] >= 1 And [Code] <= 5, E_Daen, 0)"
                ElseIf (MdlConnection.T_NumRec = 149 And MdlConnection.DatabaseType = 1) And Field_List.Items(i) = "Sdaen" Then
                    ' Sdaen mirrors the Smaden case, taking E_Maden as the value for Codes 1 to 5.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And IIf ([Code] >= 1 And [Code] <= 5, E_Maden, 0)"
                ElseIf (MdlConnection.T_NumRec = 149 And (MdlConnection.DatabaseType = 0 Or MdlConnection.DatabaseType = 2)) And Field_List.Items(i) = "Smaden" Then
                    ' DatabaseType 0 and 2 get the searched CASE form of the same two expressions.
                    ' A DatabaseType other than 0, 1 or 2 matches neither pair for T_NumRec 149
                    ' and falls through to the plain bracketed field name at the end.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Daen ELSE 0 END"
                ElseIf (MdlConnection.T_NumRec = 149 And (MdlConnection.DatabaseType = 0 Or MdlConnection.DatabaseType = 2)) And Field_List.Items(i) = "Sdaen" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Maden ELSE 0 END"
                ElseIf (MdlConnection.T_NumRec = 152 Or MdlConnection.T_NumRec = 154 Or MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "G_NumCode" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' G_NumCode for T_NumRec 152, 154, 157 and 160 uses the same five-way
                        ' ProductStatus2 mapping, with unquoted numeric codes.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([G_NumCode] = 0, '" & MdlConnection.ProductStatus2(0) & "', IIf([G_NumCode] = 1, '" & MdlConnection.ProductStatus2(1) & "', IIf([G_NumCode] = 2, '" & MdlConnection.ProductStatus2(2) & "', IIf([G_NumCode] = 3, '" & MdlConnection.ProductStatus2(3) & "', '" & MdlConnection.ProductStatus2(4) & "')))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [G_NumCode] WHEN 0 THEN '" & MdlConnection.ProductStatus2(0) & "' WHEN 1 THEN '" & MdlConnection.ProductStatus2(1) & "' WHEN 2 THEN '" & MdlConnection.ProductStatus2(2) & "' WHEN 3 THEN '" & MdlConnection.ProductStatus2(3) & "' ELSE '" & MdlConnection.ProductStatus2(4) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "SQtyIn" Then
                    ' Conditions on Sum, Max or Count cannot go in a WHERE clause, so these
                    ' expressions go to SHaving, and BH is set so the operator and value follow
                    ' them there. SQtyIn sums QtyIn over each group.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([QtyIn])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "SQtyOut" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([QtyOut])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "Ssdiscount" Then
                    ' Per-unit columns are multiplied by Qty inside the sum. Two rows with
                    ' Sdiscount 1.5 and Qty 4, and with Sdiscount 2 and Qty 1, give 6 + 2 = 8.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([Sdiscount] * [Qty])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "SSVAT" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([SVAT] * [Qty])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "Sothers" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([Others] * [Qty])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "Scost" Then
                    ' Scost sums G_SolRet times Qty, the same per-unit pattern as the discount,
                    ' VAT, other-charge and profit sums.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([G_SolRet] * [Qty])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "Sstotal" Then
                    ' STotal is summed without a Qty factor, unlike the per-unit columns around
                    ' it.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([STotal])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 155 Or MdlConnection.T_NumRec = 156) And Field_List.Items(i) = "Sprofit" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([Profit] * [Qty])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "MaxName" Then
                    ' Max([G_Name]) yields one name per group, so the name can be compared in
                    ' HAVING.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Max([G_Name])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "Fqty" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Fqty sums QtyIn only from rows with CodeInv 10, and other rows add 0. A
                        ' group with rows (CodeInv 10, QtyIn 5) and (CodeInv 3, QtyIn 8) therefore
                        ' gives 5.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf ([CodeInv] = 10, [QtyIn], 0))"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] = 10 THEN [QtyIn] ELSE 0 END)"
                    End If
                    ' BH is set once after the dialect choice, because both variants append to
                    ' SHaving.
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "SFQty" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Users_Check(33) decides whether each NetTotal is multiplied or divided
                        ' by its SolM before summing. NetTotal 100 with SolM 4 adds 400 when the
                        ' flag is set and 25 when it is not. The same flag drives every
                        ' SolM-scaled sum below.
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] = 10, [NetTotal] * [SolM], 0))"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] = 10, [NetTotal] / [SolM], 0))"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] * [SolM] ELSE 0 END)"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "SQtyIn" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' SQtyIn here counts only rows whose CodeInv is not 10 and whose QtyOut is
                        ' 0, so it leaves out the CodeInv 10 quantity that Fqty covers.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [QtyIn], 0))"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [QtyIn] ELSE 0 END)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "SumIn1" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' SumIn1 is the value of the same rows SQtyIn counts (CodeInv not 10
                            ' and QtyOut 0), taking NetTotal scaled by SolM.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] * [SolM], 0))"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] / [SolM], 0))"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END)"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "SQtyOut" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' SQtyOut mirrors SQtyIn: it sums QtyOut from rows whose CodeInv is not 10
                        ' and whose QtyIn is 0.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [QtyOut], 0))"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "SumIn2" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' SumIn2 values outbound rows at cost, as G_SolRet times NNoInv times
                            ' Qty, then scaled by SolM. A row with G_SolRet 2, NNoInv 3, Qty 5 and
                            ' SolM 1 adds 30.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0))"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0))"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END)"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "SumOut" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' SumOut takes NetTotal, scaled by SolM, from the same outbound rows
                            ' that SumIn2 values at cost.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [NetTotal] * [SolM], 0))"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [NetTotal] / [SolM], 0))"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END)"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "QtyNow" Then
                    ' QtyNow nets every movement in the group. Rows (QtyIn 10, QtyOut 0) and
                    ' (QtyIn 0, QtyOut 4) give 10 - 4 = 6.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([QtyIn] - [QtyOut])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "SumIn3" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' SumIn3 combines the three earlier pieces per row: the CodeInv 10
                            ' value plus the SumIn1 value minus the SumIn2 cost. With SolM 1, a
                            ' CodeInv 10 row with NetTotal 50, an inbound row with NetTotal 200,
                            ' and an outbound row with G_SolRet 2, NNoInv 1 and Qty 10 give 50 +
                            ' 200 - 20 = 230.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] = 10, [NetTotal] * [SolM], 0) + IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] * [SolM], 0) - IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0))"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(IIf([CodeInv] = 10, [NetTotal] / [SolM], 0) + IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] / [SolM], 0) - IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0))"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            ' The CASE form writes each of the three parts as its own CASE inside
                            ' one Sum, keeping the same signs as the IIf form.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] * [SolM] ELSE 0 END + CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END - CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END)"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] / [SolM] ELSE 0 END + CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END - CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 157 Or MdlConnection.T_NumRec = 158 Or MdlConnection.T_NumRec = 159 Or MdlConnection.T_NumRec = 160 Or MdlConnection.T_NumRec = 162 Or MdlConnection.T_NumRec = 163) And Field_List.Items(i) = "Sprofit" Then
                    If MdlConnection.Users_Check(33) Then
                        ' Abs turns a negative QtyOut into a positive count before it is
                        ' multiplied by Profit. Profit 2 with QtyOut -5 and SolM 1 adds 10 in both
                        ' variants. Users_Check(33) again chooses between multiplying and dividing
                        ' by SolM.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([Profit] * Abs([QtyOut]) * [SolM])"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Sum([Profit] * Abs([QtyOut]) / [SolM])"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 161) And Field_List.Items(i) = "PSolRet" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' PSolRet is SolRet as a percentage of Rased2 minus SolRet, with the
                        ' zero-denominator case fixed at 100. Rased2 150 and SolRet 100 give 100 ×
                        ' 100 / 50 = 200, and Rased2 equal to SolRet gives 100 without dividing.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf ([Rased2] - [SolRet] = 0, 100, Abs(([SolRet] * 100) / ([Rased2] - [SolRet])))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE [Rased2] - [SolRet] WHEN 0 THEN 100 ELSE Abs(([SolRet] * 100) / ([Rased2] - [SolRet])) END"
                    End If
                ElseIf (MdlConnection.T_NumRec = 160) And Field_List.Items(i) = "VAT" Then
                    ' For T_NumRec 160 the VAT entry counts the non-null Number values in each
                    ' group rather than summing anything.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Count([Number])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 162 Or MdlConnection.T_NumRec = 163) And Field_List.Items(i) = "SumIn2" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' Only rows whose CodeInv is one of twelve listed codes, whose TypeE
                            ' is not 'X' and whose QtyIn is 0 are valued, and the sum is rounded
                            ' to Users_Digits places. The IIf variants spell the list as an Or
                            ' chain and the CASE variants as IN (...), so all four variants must
                            ' list the same codes.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 162 Or MdlConnection.T_NumRec = 163) And Field_List.Items(i) = "SumOut" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' SumOut for T_NumRec 162 and 163 applies the same twelve-code, TypeE
                            ' and QtyIn test, but sums NetTotal scaled by SolM instead of cost.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 164) And Field_List.Items(i) = "PSolRet" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' T_NumRec 164 uses SolNet in place of Rased2 in the same percentage, so
                        ' SolNet 300 and SolRet 100 give 100 × 100 / 200 = 50.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf ([SolNet] - [SolRet] = 0, 100, Abs(([SolRet] * 100) / ([SolNet] - [SolRet])))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE [SolNet] - [SolRet] WHEN 0 THEN 100 ELSE Abs(([SolRet] * 100) / ([SolNet] - [SolRet])) END"
                    End If
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Sstock" Then
                    ' For T_NumRec 165 to 168, several list names are remapped to other columns,
                    ' such as Sstock to [Stock] and Code to G_Code. The mapping exists only in
                    ' these branches, so the list name and the queried column can differ.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And [Stock]"
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "G_Sgroup" Then
                    ' SGroup, Mensure and Color are qualified with Stock_F_G so they are read from
                    ' that table.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.SGroup"
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Code" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And G_Code"
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "NameA" Then
                    ' NameA is compared through Max(G_Name), so it is treated as an aggregate and
                    ' goes to SHaving.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Max(G_Name)" : BH = True
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "G_Mensure" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.Mensure"
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "G_Color" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.Color"
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "SG_NumCode" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' SG_NumCode maps G_NumCode through ProductStatus2 in the same way as the
                        ' G_NumCode entry for other T_NumRec values.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (IIf ([G_NumCode] = 0, '" & MdlConnection.ProductStatus2(0) & "', IIf([G_NumCode] = 1, '" & MdlConnection.ProductStatus2(1) & "', IIf([G_NumCode] = 2, '" & MdlConnection.ProductStatus2(2) & "', IIf([G_NumCode] = 3, '" & MdlConnection.ProductStatus2(3) & "', '" & MdlConnection.ProductStatus2(4) & "')))))"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE [G_NumCode] WHEN 0 THEN '" & MdlConnection.ProductStatus2(0) & "' WHEN 1 THEN '" & MdlConnection.ProductStatus2(1) & "' WHEN 2 THEN '" & MdlConnection.ProductStatus2(2) & "' WHEN 3 THEN '" & MdlConnection.ProductStatus2(3) & "' ELSE '" & MdlConnection.ProductStatus2(4) & "' END)"
                    End If
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Qty1" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Qty1, Qty2 and Qty3 sum QtyOut over rows with QtyIn 0 whose
                        ' Stock_F_G.Type equals Stock_A.Type1, Type2 or GCode respectively. The
                        ' sum is rounded to a fixed three places rather than Users_Digits, so rows
                        ' with QtyOut 1.2344 and 2 compare as 3.234.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Qty2" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Qty3" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Type1" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Type1 shows Stock_A.Type1 only when it equals the row's Stock_F_G.Type,
                        ' and an empty string otherwise. Type2 and Type3 below follow the same
                        ' rule with Type2 and GCode.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
                    End If
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Type2" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
                    End If
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Type3" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
                    End If
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Price1" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' Price1 here is a sales value, not a price column. It sums NetTotal,
                            ' scaled by SolM, over rows whose CodeInv is one of seven listed
                            ' codes, whose TypeE is not 'X' and whose QtyIn is 0, rounded to
                            ' Users_Digits. The seven codes are a subset of the twelve used for
                            ' T_NumRec 162 and 163.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        End If
                    End If

                    BH = True
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Price2" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' Price2 values the same seven-code rows at cost (G_SolRet × NNoInv ×
                            ' Qty, scaled by SolM). Price1 and Price2 therefore cover identical
                            ' rows and differ only in the amount taken.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        End If
                    End If

                    BH = True
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Price3" Then
                    If MdlConnection.Users_Check(33) Then
                        ' Price3 sums profit over every row of the group with no CodeInv test,
                        ' using Abs(QtyOut) as the Sprofit case does and rounding to Users_Digits.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Profit] * Abs([QtyOut]) * [SolM]), " & MdlConnection.Users_Digits & ")"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Profit] * Abs([QtyOut]) / [SolM]), " & MdlConnection.Users_Digits & ")"
                    End If

                    BH = True
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Source" Then
                    ' Source and Quality are remapped to Stock_F_G.Code and Stock_F_G.Name.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.Code"
                ElseIf (MdlConnection.T_NumRec >= 165 And MdlConnection.T_NumRec <= 168) And Field_List.Items(i) = "Quality" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.Name"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Mensure" Then
                    ' For T_NumRec 169 the list names again differ from the columns: Mensure
                    ' filters [SalesMan], NoInv filters [Nationality] and NoInvE filters [Fax].
                    ' Renaming a list entry requires changing the matching branch here.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And [SalesMan]"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Sgroup" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.SGroup"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "G_Code" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And [G_Code]"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "MaxName" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Max([G_Name])" : BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Code" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.Code"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Name" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F_G.Name"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "NoInv" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And [Nationality]"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "NoInvE" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And [Fax]"
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Fqty" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' The T_NumRec 169 quantity entries form a grid. Three type columns
                        ' (Stock_A.Type1, Type2 and GCode, compared with Stock_F_G.Type) are
                        ' crossed with three row conditions: QtyOut > 0 with nonzero UPrice for
                        ' Fqty, QtyNow and SSVAT; QtyOut < 0 with nonzero UPrice for SQtyIn,
                        ' Ssdiscount and Sothers; QtyIn 0 with UPrice 0 for SQtyOut, VAT and
                        ' Scost. Each cell sums QtyOut and rounds to three places.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "QtyNow" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "SSVAT" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "SQtyIn" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Negative QtyOut values are summed as they stand, so this total is zero
                        ' or negative: rows with QtyOut -2 and -3 give -5.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Ssdiscount" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Sothers" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "SQtyOut" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Requiring both QtyIn 0 and UPrice 0 selects outbound rows that carry no
                        ' unit price.
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "VAT" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Scost" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Type" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Type, TypeE and NumOrder are the T_NumRec 169 names for the Type1, Type2
                        ' and GCode display columns, with the same equal-or-empty rule.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
                    End If
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "TypeE" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
                    End If
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "NumOrder" Then
                    If MdlConnection.DatabaseType = 1 Then
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
                    End If
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "Sstotal" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' Sstotal for T_NumRec 169 is the same seven-code NetTotal sum as
                            ' Price1 for T_NumRec 165 to 168.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "NumInv" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' NumInv shows DocumentStatus2(0) when SolNet equals SolPay, and an empty
                        ' string otherwise.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(Stock_F_G.SolNet = Stock_F_G.SolPay, '" & MdlConnection.DocumentStatus2(0) & "', '')"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN Stock_F_G.SolNet = Stock_F_G.SolPay THEN '" & MdlConnection.DocumentStatus2(0) & "' ELSE '' END"
                    End If
                ElseIf (MdlConnection.T_NumRec = 169) And Field_List.Items(i) = "SNetTotal" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' SNetTotal narrows the Sstotal sum to rows where SolNet equals
                            ' SolPay, the same condition that gives NumInv its DocumentStatus2(0)
                            ' label.
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay, [NetTotal] * [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(IIf (([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay, [NetTotal] / [SolM], 0)), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay THEN [NetTotal] * [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay THEN [NetTotal] / [SolM] ELSE 0 END), " & MdlConnection.Users_Digits & ")"
                        End If
                    End If
                    BH = True
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Code" Then
                    ' T_NumRec 170 qualifies plain names with Stock_F. The Identity branch shows
                    ' that ACC_A and ACC_B are in the same query, and names such as Code and Name,
                    ' which ACC_A also has, would otherwise be ambiguous.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.Code"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Name" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.Name"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Note" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.Note"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Money" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.Money"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "SalesMan" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.SalesMan"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "TPayE" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.TPayE"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Date" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.Date"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "UserName" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.UserName"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "LastDate" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Stock_F.LastDate"
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Identity" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Identity prefers ACC_A's value and falls back to ACC_B's when ACC_A's is
                        ' empty. A NULL in ACC_A also lands on ACC_B, because a comparison with
                        ' NULL is not true in either form.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIF(ACC_A.[Identity] <> '', ACC_A.[Identity], ACC_B.[Identity])"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And (CASE WHEN ACC_A.[Identity] <> '' THEN ACC_A.[Identity] ELSE ACC_B.[Identity] END)"
                    End If
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Total1" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' Total1 is SolNet scaled by SolM, negated for ten listed CodeInv
                            ' values, then rounded to Users_Digits. With the flag set, SolNet 200
                            ' and SolM 2 give 400, or -400 when CodeInv is 3. The Or chain and the
                            ' IN list must keep the same ten codes.
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([SolNet] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([SolNet] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([SolNet] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([SolNet] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & MdlConnection.Users_Digits & ")"
                        End If
                    End If

                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "Total2" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' Total2 is the same signed total after removing MVAT, so SolNet 200,
                            ' MVAT 30, SolM 1 and CodeInv 2 give -170.
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round((([SolNet] - [MVAT]) * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round((([SolNet] - [MVAT]) / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round((([SolNet] - [MVAT]) * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round((([SolNet] - [MVAT]) / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & MdlConnection.Users_Digits & ")"
                        End If
                    End If
                ElseIf (MdlConnection.T_NumRec = 170) And Field_List.Items(i) = "MVAT" Then
                    If MdlConnection.DatabaseType = 1 Then
                        If MdlConnection.Users_Check(33) Then
                            ' MVAT alone gets the same scaling and sign, so MVAT 30 with SolM 1
                            ' gives 30, or -30 for a listed CodeInv.
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([MVAT] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([MVAT] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & MdlConnection.Users_Digits & ")"
                        End If
                    Else
                        If MdlConnection.Users_Check(33) Then
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([MVAT] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & MdlConnection.Users_Digits & ")"
                        Else
                            MdlConnection.SFilter = MdlConnection.SFilter & " And Round(([MVAT] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & MdlConnection.Users_Digits & ")"
                        End If
                    End If
                ElseIf (MdlConnection.T_NumRec = 172 Or MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "Smaden" Then
                    ' These sums go to SHaving with BH set. Smaden and Sdaen total Maden and Daen
                    ' per group, rounded to Users_Digits.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 172 Or MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "Sdaen" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 172 Or MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "Srmaden" Then
                    ' Srmaden keeps only the excess of total Maden over total Daen and shows 0
                    ' otherwise: sums of 700 and 500 give 200, while 500 and 700 give 0. Srdaen
                    ' below is the mirror, so for any group at most one of the two is nonzero.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden]) - Sum([Daen]) > 0, Sum([Maden]) - Sum([Daen]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 172 Or MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "Srdaen" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen]) - Sum([Maden]) > 0, Sum([Daen]) - Sum([Maden]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden1" Then
                    ' The numbered entries 1 to 12 repeat the same four patterns for Maden1/Daen1
                    ' through Maden12/Daen12. SMadenN and SDaenN sum their column, and SRmadenN
                    ' and SRdaenN keep the positive side of the difference, rounded to
                    ' Users_Digits.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden1]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen1" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen1]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden1" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden1]) - Sum([Daen1]) > 0, Sum([Maden1]) - Sum([Daen1]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen1" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen1]) - Sum([Maden1]) > 0, Sum([Daen1]) - Sum([Maden1]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden2" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden2]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen2" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen2]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden2" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden2]) - Sum([Daen2]) > 0, Sum([Maden2]) - Sum([Daen2]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen2" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen2]) - Sum([Maden2]) > 0, Sum([Daen2]) - Sum([Maden2]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden3" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden3]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen3" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen3]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden3" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden3]) - Sum([Daen3]) > 0, Sum([Maden3]) - Sum([Daen3]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen3" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen3]) - Sum([Maden3]) > 0, Sum([Daen3]) - Sum([Maden3]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden4" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden4]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen4" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen4]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden4" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden4]) - Sum([Daen4]) > 0, Sum([Maden4]) - Sum([Daen4]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen4" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen4]) - Sum([Maden4]) > 0, Sum([Daen4]) - Sum([Maden4]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden5" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden5]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen5" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen5]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden5" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden5]) - Sum([Daen5]) > 0, Sum([Maden5]) - Sum([Daen5]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen5" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen5]) - Sum([Maden5]) > 0, Sum([Daen5]) - Sum([Maden5]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden6" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden6]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen6" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen6]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden6" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden6]) - Sum([Daen6]) > 0, Sum([Maden6]) - Sum([Daen6]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen6" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen6]) - Sum([Maden6]) > 0, Sum([Daen6]) - Sum([Maden6]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden7" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden7]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen7" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen7]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden7" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden7]) - Sum([Daen7]) > 0, Sum([Maden7]) - Sum([Daen7]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen7" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen7]) - Sum([Maden7]) > 0, Sum([Daen7]) - Sum([Maden7]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden8" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden8]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen8" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen8]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden8" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden8]) - Sum([Daen8]) > 0, Sum([Maden8]) - Sum([Daen8]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen8" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen8]) - Sum([Maden8]) > 0, Sum([Daen8]) - Sum([Maden8]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden9" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden9]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen9" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen9]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden9" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden9]) - Sum([Daen9]) > 0, Sum([Maden9]) - Sum([Daen9]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen9" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen9]) - Sum([Maden9]) > 0, Sum([Daen9]) - Sum([Maden9]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden10" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden10]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen10" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen10]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden10" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden10]) - Sum([Daen10]) > 0, Sum([Maden10]) - Sum([Daen10]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen10" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen10]) - Sum([Maden10]) > 0, Sum([Daen10]) - Sum([Maden10]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden11" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden11]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen11" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen11]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden11" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden11]) - Sum([Daen11]) > 0, Sum([Maden11]) - Sum([Daen11]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen11" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen11]) - Sum([Maden11]) > 0, Sum([Daen11]) - Sum([Maden11]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SMaden12" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden12]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SDaen12" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen12]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRmaden12" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Maden12]) - Sum([Daen12]) > 0, Sum([Maden12]) - Sum([Daen12]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 175 Or MdlConnection.T_NumRec = 181) And Field_List.Items(i) = "SRdaen12" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(IIF(Sum([Daen12]) - Sum([Maden12]) > 0, Sum([Daen12]) - Sum([Maden12]), 0), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 176) And Field_List.Items(i) = "Discount" And MdlConnection.AAA41 Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' With AAA41 set, a negative Bak adds its absolute value to the
                        ' percentage. Rased 1000 and PayPer 5 give 50 when Bak is 0 or more, and
                        ' 50 + 20 = 70 when Bak is -20. The two Discount branches for T_NumRec 176
                        ' are told apart only by AAA41.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100) + ABS([Bak])), " & MdlConnection.Users_Digits & ")"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And Round(CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) + ABS([Bak]) END, " & MdlConnection.Users_Digits & ")"
                    End If
                ElseIf (MdlConnection.T_NumRec = 176) And Field_List.Items(i) = "Discount" And Not MdlConnection.AAA41 Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' Without AAA41, a negative Bak only makes the percentage positive: Rased
                        ' -1000 with PayPer 5 gives 50 rather than -50, and Bak itself is not
                        ' added.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100)), " & MdlConnection.Users_Digits & ")"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And Round(CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) END, " & MdlConnection.Users_Digits & ")"
                    End If
                ElseIf (MdlConnection.T_NumRec = 177) And Field_List.Items(i) = "Discount" Then
                    If MdlConnection.DatabaseType = 1 Then
                        ' For T_NumRec 177, Discount is Rased reduced by STable2.SPayment when the
                        ' payment is smaller, and Rased itself otherwise. Rased 300 gives 200 with
                        ' SPayment 100 and 300 with SPayment 400.
                        MdlConnection.SFilter = MdlConnection.SFilter & " And IIf(STable2.SPayment < [Rased], [Rased] - STable2.SPayment, [Rased])"
                    Else
                        MdlConnection.SFilter = MdlConnection.SFilter & " And CASE WHEN STable2.SPayment < [Rased] THEN [Rased] - STable2.SPayment ELSE [Rased] END"
                    End If
                ElseIf (MdlConnection.T_NumRec = 185) And Field_List.Items(i) = "Smaden" Then
                    ' Smaden takes Maden only from rows with NoName set or an empty Code, and 0
                    ' from the rest. Maden below does the reverse on NoName alone, so a row with
                    ' NoName false and an empty Code contributes to both.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName] Or [Code] = '', [Maden], 0), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 185) And Field_List.Items(i) = "Maden" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName], 0, [Maden]), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 185) And Field_List.Items(i) = "Sdaen" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName] Or [Code] = '', [Daen], 0), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 185) And Field_List.Items(i) = "Daen" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName], 0, [Daen]), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 186) And Field_List.Items(i) = "Srmaden" Then
                    ' T_NumRec 186 applies the same split to Rmaden and Rdaen.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName] Or [Code] = '', [Rmaden], 0), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 186) And Field_List.Items(i) = "Rmaden" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName], 0, [Rmaden]), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 186) And Field_List.Items(i) = "Srdaen" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName] Or [Code] = '', [Rdaen], 0), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 186) And Field_List.Items(i) = "Rdaen" Then
                    MdlConnection.SFilter = MdlConnection.SFilter & " And Round(IIf([NoName], 0, [Rdaen]), " & MdlConnection.Users_Digits & ")"
                ElseIf (MdlConnection.T_NumRec = 187) And Field_List.Items(i) = "Smaden" Then
                    ' For T_NumRec 187 and 188 the totals are plain rounded sums, sent to SHaving
                    ' with BH set.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Maden]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 187) And Field_List.Items(i) = "Sdaen" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([Daen]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 188) And Field_List.Items(i) = "Srmaden" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([RMaden]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf (MdlConnection.T_NumRec = 188) And Field_List.Items(i) = "Srdaen" Then
                    MdlConnection.SHaving = MdlConnection.SHaving & " And Round(Sum([RDaen]), " & MdlConnection.Users_Digits & ")" : BH = True
                ElseIf MdlConnection.T_NumRec = 137 Or MdlConnection.T_NumRec = 142 Then
                    ' For T_NumRec 137 and 142, every field not handled above is appended without
                    ' brackets, because their list entries carry table-qualified names like the
                    ' ACC_D_E and ACC_B entries above. Bracketing 'Table.Column' as one name would
                    ' make the database look for a single column with a dot in its name.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And " & Field_List.Items(i)
                ElseIf (MdlConnection.T_NumRec = 120) And (Field_List.Items(i) = "Qty1" Or Field_List.Items(i) = "Qty2" Or Field_List.Items(i) = "Qty3" Or Field_List.Items(i) = "Total") Then
                    ' For T_NumRec 120 these four names are sent to SHaving with BH set, still as
                    ' bracketed names, while the other fields for 120 take the default WHERE
                    ' route.
                    MdlConnection.SHaving = MdlConnection.SHaving & " And [" & Field_List.Items(i) & "]" : BH = True
                Else
                    ' By default the list entry is the column name itself, bracketed so that names
                    ' which are reserved words, such as Date, are read as columns.
                    MdlConnection.SFilter = MdlConnection.SFilter & " And [" & Field_List.Items(i) & "]"
                End If

                ' The value is formatted by the row's type code: N and Q as numbers, D as a date
                ' literal, B as a boolean, and anything else as quoted text.
                If Types_List.Items(i) = "N" Or Types_List.Items(i) = "Q" Then
                    ' Val reads the leading number and always uses '.' as the decimal point, and
                    ' InvariantCulture writes the result back with '.'. So '12.5' becomes 12.5,
                    ' '1,234' becomes 1 because Val stops at the comma, and 'abc' becomes 0. The
                    ' number is inserted unquoted.
                    S_Value = Val(Value_List.Items(i)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                ElseIf Types_List.Items(i) = "D" And MdlConnection.DatabaseType <> 1 Then
                    ' In the quoted-date dialect the value goes through CDate, which parses with
                    ' the current culture and throws InvalidCastException for text it cannot read.
                    ' The result is then written in the R_Date pattern inside single quotes.
                    S_Value = "'" & Format(CDate(Value_List.Items(i)), MdlConnection.R_Date) & "'"
                ElseIf Types_List.Items(i) = "D" And MdlConnection.DatabaseType = 1 Then
                    ' DatabaseType 1 takes the same R_Date text inside # signs, the date-literal
                    ' delimiter of its IIf dialect.
                    S_Value = "#" & Format(CDate(Value_List.Items(i)), MdlConnection.R_Date) & "#"
                ElseIf Types_List.Items(i) = "B" And MdlConnection.DatabaseType <> 1 Then
                    ' CBool turns the text into True or False, and concatenation writes it in
                    ' quotes as 'True' or 'False', matching the WHEN 'True' comparisons used for
                    ' flags in the CASE dialect. Text that CBool cannot convert throws
                    ' InvalidCastException.
                    S_Value = "'" & CBool(Value_List.Items(i)) & "'"
                ElseIf Types_List.Items(i) = "B" And MdlConnection.DatabaseType = 1 Then
                    ' DatabaseType 1 gets True or False unquoted, through implicit conversion to
                    ' the string, so it compares directly with the flag columns.
                    S_Value = CBool(Value_List.Items(i))
                Else
                    ' TAdditional02(9) is the label mapped to Like below, so only that operator
                    ' has its text wrapped in % wildcards, turning it into a contains match.
                    If Equality_List.Items(i) = MdlConnection.TAdditional02(9) Then
                        ' Single quotes in the text are doubled so they stay inside the literal.
                        ' With the Like operator, it's becomes '%it''s%'.
                        S_Value = "'%" & Replace(CStr(Value_List.Items(i)), "'", "''") & "%'"
                    Else
                        ' Every other operator gets the text as an exact literal with the same
                        ' quote doubling, so a'b becomes 'a''b'.
                        S_Value = "'" & Replace(CStr(Value_List.Items(i)), "'", "''") & "'"
                    End If
                End If
                ' The operator and value must go to the same string as the expression appended
                ' above. BH says which string that is, so a Sum expression in SHaving is followed
                ' by its comparison there.
                If BH Then
                    ' Operators are recognised by comparing the row's label with TAdditional02
                    ' entries 3 to 9, which this code maps to =, <>, >, <, >=, <= and Like in that
                    ' order. The first matching Case is used, and a label matching none of them
                    ' appends nothing.
                    Select Case Equality_List.Items(i)
                        Case MdlConnection.TAdditional02(3)
                            MdlConnection.SHaving = MdlConnection.SHaving & " = " & S_Value
                        Case MdlConnection.TAdditional02(4)
                            MdlConnection.SHaving = MdlConnection.SHaving & " <> " & S_Value
                        Case MdlConnection.TAdditional02(5)
                            MdlConnection.SHaving = MdlConnection.SHaving & " > " & S_Value
                        Case MdlConnection.TAdditional02(6)
                            MdlConnection.SHaving = MdlConnection.SHaving & " < " & S_Value
                        Case MdlConnection.TAdditional02(7)
                            MdlConnection.SHaving = MdlConnection.SHaving & " >= " & S_Value
                        Case MdlConnection.TAdditional02(8)
                            MdlConnection.SHaving = MdlConnection.SHaving & " <= " & S_Value
                        Case MdlConnection.TAdditional02(9)
                            ' Like is paired with the %-wrapped value built above, giving for
                            ' example ' And Max([G_Name]) Like '%ab%''.
                            MdlConnection.SHaving = MdlConnection.SHaving & " Like " & S_Value
                    End Select
                Else
                    ' Uses the same operator table for WHERE-side expressions, so the SFilter and
                    ' SHaving blocks must stay in step.
                    Select Case Equality_List.Items(i)
                        Case MdlConnection.TAdditional02(3)
                            ' Balance with > and 100 gives the full fragment ' And ([SolNet] -
                            ' [SolPay]) > 100'.
                            MdlConnection.SFilter = MdlConnection.SFilter & " = " & S_Value
                        Case MdlConnection.TAdditional02(4)
                            MdlConnection.SFilter = MdlConnection.SFilter & " <> " & S_Value
                        Case MdlConnection.TAdditional02(5)
                            MdlConnection.SFilter = MdlConnection.SFilter & " > " & S_Value
                        Case MdlConnection.TAdditional02(6)
                            MdlConnection.SFilter = MdlConnection.SFilter & " < " & S_Value
                        Case MdlConnection.TAdditional02(7)
                            MdlConnection.SFilter = MdlConnection.SFilter & " >= " & S_Value
                        Case MdlConnection.TAdditional02(8)
                            MdlConnection.SFilter = MdlConnection.SFilter & " <= " & S_Value
                        Case MdlConnection.TAdditional02(9)
                            MdlConnection.SFilter = MdlConnection.SFilter & " Like " & S_Value
                    End Select
                End If
            End If
        Next
        ' The form closes once every row has been processed, and SFilter, SHaving and PassGo stay
        ' in MdlConnection. If CDate or CBool throws on a value, the exception leaves the handler
        ' before this call.
        Me.Close()
    End Sub
End Class
