Partial Public Class FrmFilterA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds SFilter and SHaving from scratch on each click. Each checked row goes through three
    ''' steps in order. First, the long ElseIf chain picks the left-hand expression, and the first
    ''' match wins. Next, the value is formatted as an SQL literal. Last, the operator and literal
    ''' are appended to whichever string received the expression. A row adds nothing unless it is
    ''' checked, and the method ends with Close.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Holds the literal for the current row. Every type branch below assigns it, so the empty
        ' start value is never appended.
        Dim SValue As String = ""
        ' Routes the current row. True sends the comparison to SHaving and False sends it to
        ' SFilter, matching where the expression was written.
        Dim G_Having As Boolean = False
        ' Both strings are cleared before the loop, so a second click does not append to
        ' conditions left from an earlier one.
        SHaving = ""
        SFilter = ""
        ' PassGo is set before any row is processed, and nothing in this handler sets it back to
        ' False.
        PassGo = True

        For I = 0 To List1.Items.Count - 1
            ' Reset for every row. Without it, a plain row after an aggregate row would have its
            ' expression written to SFilter but its operator and value appended to SHaving.
            G_Having = False

            ' Unchecked rows are skipped entirely, including value conversion, so a value that
            ' cannot be converted in an unchecked row raises no error.
            If List1.GetItemChecked(I) Then
                ' Each test pairs a set of T_NumRec values with a Field_List name. The first pair
                ' that matches supplies the expression, so a lower branch is reached only when
                ' every earlier test fails. Every fragment starts with ' And ', so a non-empty
                ' SFilter or SHaving itself begins with ' And '.
                If (T_NumRec = 1 Or T_NumRec = 4) And Field_List.Items(I) = "ACType" Then
                    ' DatabaseType 1 gets IIf expressions and #date# literals throughout. Every
                    ' other value gets CASE expressions, except where a branch tests DatabaseType
                    ' 0 or 2 by name.
                    If DatabaseType = 1 Then
                        ' NoName is tested against the Boolean True and mapped to one of two
                        ' AccountType1 strings. The user's value is therefore compared with that
                        ' label text, not with the stored flag.
                        SFilter += " And (IIf ([NoName] = True, '" & AccountType1(0) & "', '" & AccountType1(1) & "'))"
                    Else
                        ' In this dialect the flag is compared with the string 'True'. Any other
                        ' stored value, including null, falls to the ELSE label AccountType1(1).
                        SFilter += " And (CASE [NoName] WHEN 'True' THEN '" & AccountType1(0) & "' ELSE '" & AccountType1(1) & "' END)"
                    End If
                ElseIf (T_NumRec = 1 Or T_NumRec = 2 Or T_NumRec = 3 Or T_NumRec = 76 Or T_NumRec = 77) And Field_List.Items(I) = "SNameR" Then
                    ' A correlated subquery in which alias X keeps the inner ACC_A apart from the
                    ' outer row. For an outer row whose CodeR is 5, the comparison runs against
                    ' the Name of the ACC_A row whose Code is 5. If no such row exists, the
                    ' subquery yields null and the condition is not true.
                    SFilter += " And (Select [Name] from [ACC_A] AS X Where X.Code = ACC_A.CodeR)"
                ElseIf (T_NumRec = 1 Or T_NumRec = 2 Or T_NumRec = 3) And Field_List.Items(I) = "SKindE" Then
                    ' Same lookup pattern as SNameR above, but the Name comes from ACC_B, matched
                    ' on the outer row's KindE.
                    SFilter += " And (Select [Name] from [ACC_B] AS X Where X.Code = ACC_A.KindE)"
                ElseIf T_NumRec = 1 And Field_List.Items(I) = "SNoName" Then
                    If DatabaseType = 1 Then
                        ' Nested IIf maps the stored codes '0', '1' and '2' to FinalAccount1(0) to
                        ' (2). Any other value gets FinalAccount1(3).
                        SFilter += " And (IIf ([SNoName] = '0', '" & FinalAccount1(0) & "', IIf([SNoName] = '1', '" & FinalAccount1(1) & "', IIf([SNoName] = '2', '" & FinalAccount1(2) & "', '" & FinalAccount1(3) & "'))))"
                    Else
                        ' CASE form of the same mapping. Its WHEN order must stay in step with the
                        ' IIf version so both dialects give the same label for the same code.
                        SFilter += " And (CASE [SNoName] WHEN '0' THEN '" & FinalAccount1(0) & "' WHEN '1' THEN '" & FinalAccount1(1) & "' WHEN '2' THEN '" & FinalAccount1(2) & "' ELSE '" & FinalAccount1(3) & "' END)"
                    End If
                ElseIf T_NumRec = 1 And Field_List.Items(I) = "SNoNameE" Then
                    If DatabaseType = 1 Then
                        ' Five labels: codes '0' to '3' map to ListType1(0) to (3), and anything
                        ' else maps to ListType1(4).
                        SFilter += " And (IIf ([SNoNameE] = '0', '" & ListType1(0) & "', IIf([SNoNameE] = '1', '" & ListType1(1) & "', IIf([SNoNameE] = '2', '" & ListType1(2) & "', IIf([SNoNameE] = '3', '" & ListType1(3) & "', '" & ListType1(4) & "')))))"
                    Else
                        SFilter += " And (CASE [SNoNameE] WHEN '0' THEN '" & ListType1(0) & "' WHEN '1' THEN '" & ListType1(1) & "' WHEN '2' THEN '" & ListType1(2) & "' WHEN '3' THEN '" & ListType1(3) & "' ELSE '" & ListType1(4) & "' END)"
                    End If
                ElseIf (T_NumRec = 2 Or T_NumRec = 76 Or T_NumRec = 77) And Field_List.Items(I) = "SRMoney" Then
                    If DatabaseType = 1 Then
                        ' Three-way mapping of RMoney to CustomerType1 for T_NumRec 2, 76 and 77.
                        ' T_NumRec 4 and 5 handle SRMoney in their own branches further down.
                        SFilter += " And (IIf ([RMoney] = '0', '" & CustomerType1(0) & "', IIf([RMoney] = '1', '" & CustomerType1(1) & "', '" & CustomerType1(2) & "')))"
                    Else
                        SFilter += " And (CASE [RMoney] WHEN '0' THEN '" & CustomerType1(0) & "' WHEN '1' THEN '" & CustomerType1(1) & "' " & "ELSE '" & CustomerType1(2) & "' END)"
                    End If
                ElseIf T_NumRec = 4 And Field_List.Items(I) = "SNameR" Then
                    ' For T_NumRec 4 the SNameR name comes from ACC_B, matched on ACC_B.CodeR.
                    ' T_NumRec 1 never reaches this branch because its SNameR test above matches
                    ' first.
                    SFilter += " And (Select [Name] from [ACC_B] AS X Where X.Code = ACC_B.CodeR)"
                ElseIf T_NumRec = 4 And Field_List.Items(I) = "SRMoney" Then
                    ' Looks up the ACC_A Name for ACC_B.Rmoney, so the user compares against a
                    ' name rather than a code.
                    SFilter += " And (Select [Name] from [ACC_A] AS X Where X.Code = ACC_B.Rmoney)"
                ElseIf T_NumRec = 5 And Field_List.Items(I) = "Price1" Then
                    ' The column name comes from SPrice1 and the rounding from Users_Digits, so
                    ' the value is compared after rounding. With SPrice1 holding P and
                    ' Users_Digits 2, a row where P is 3.456 is compared as 3.46.
                    SFilter += " And Round([" & SPrice1 & "], " & Users_Digits & ")"
                ElseIf T_NumRec = 5 And Field_List.Items(I) = "Price2" Then
                    SFilter += " And Round([" & SPrice2 & "], " & Users_Digits & ")"
                ElseIf T_NumRec = 5 And Field_List.Items(I) = "Price3" Then
                    SFilter += " And Round([" & SPrice3 & "], " & Users_Digits & ")"
                ElseIf (T_NumRec = 5 Or T_NumRec = 61) And Field_List.Items(I) = "SNoPec" Then
                    If DatabaseType = 1 Then
                        ' Two labels only: '0' gives ProductType1(0), and any other value gives
                        ' ProductType1(1).
                        SFilter += " And (IIf ([NoPec] = '0', '" & ProductType1(0) & "', '" & ProductType1(1) & "'))"
                    Else
                        SFilter += " And (CASE [NoPec] WHEN '0' THEN '" & ProductType1(0) & "' ELSE '" & ProductType1(1) & "' END)"
                    End If
                ElseIf T_NumRec = 5 And Field_List.Items(I) = "SRMoney" Then
                    If DatabaseType = 1 Then
                        ' Uses elements 13 to 17 of UnitPrice1 for RMoney codes '0' to '3' and the
                        ' fallback, rather than the start of the array.
                        SFilter += " And (IIf ([RMoney] = '0', '" & UnitPrice1(13) & "', IIf([RMoney] = '1', '" & UnitPrice1(14) & "', IIf([RMoney] = '2', '" & UnitPrice1(15) & "', IIf([RMoney] = '3', '" & UnitPrice1(16) & "', '" & UnitPrice1(17) & "')))))"
                    Else
                        SFilter += " And (CASE [RMoney] WHEN '0' THEN '" & UnitPrice1(13) & "' WHEN '1' THEN '" & UnitPrice1(14) & "' WHEN '2' THEN '" & UnitPrice1(15) & "' WHEN '3' THEN '" & UnitPrice1(16) & "' ELSE '" & UnitPrice1(17) & "' END)"
                    End If
                ElseIf (T_NumRec = 6 Or T_NumRec = 9 Or T_NumRec = 10 Or T_NumRec = 13 Or T_NumRec = 15 Or T_NumRec = 16 Or T_NumRec = 64 Or T_NumRec = 70) And Field_List.Items(I) = "Ssend" Then
                    If DatabaseType = 1 Then
                        ' Ssend codes '0' to '3' map to ProductStatus1(0) to (3), and anything
                        ' else maps to ProductStatus1(4). NumCodeI, G_NumCode and SG_NumCode below
                        ' reuse the same five labels.
                        SFilter += " And (IIf ([Ssend] = '0', '" & ProductStatus1(0) & "', IIf([Ssend] = '1', '" & ProductStatus1(1) & "', IIf([Ssend] = '2', '" & ProductStatus1(2) & "', IIf([Ssend] = '3', '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "')))))"
                    Else
                        SFilter += " And (CASE [Ssend] WHEN '0' THEN '" & ProductStatus1(0) & "' WHEN '1' THEN '" & ProductStatus1(1) & "' WHEN '2' THEN '" & ProductStatus1(2) & "' WHEN '3' THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END)"
                    End If
                ElseIf (T_NumRec = 6 Or T_NumRec = 9 Or T_NumRec = 10 Or T_NumRec = 13 Or T_NumRec = 29 Or T_NumRec = 30 Or T_NumRec = 35 Or T_NumRec = 36 Or T_NumRec = 64) And Field_List.Items(I) = "Balance" Then
                    ' Computed balance: a row with SolNet 500 and SolPay 320 is compared as 180.
                    ' T_NumRec 21 and 39/41 are not in this list, so they reach their own Balance
                    ' branches lower down.
                    SFilter += " And ([SolNet] - [SolPay])"
                ElseIf (T_NumRec = 6 Or T_NumRec = 9 Or T_NumRec = 10 Or T_NumRec = 29 Or T_NumRec = 30 Or T_NumRec = 35 Or T_NumRec = 36 Or T_NumRec = 64) And Field_List.Items(I) = "DueDate" Then
                    If DatabaseType = 1 Then
                        ' The due date is Date plus PayTime days, written with the 'd' interval
                        ' string here and the Day keyword in the other dialect. A Date on the 1st
                        ' with PayTime 30 is compared as the 31st.
                        SFilter += " And DateAdd('d', [PayTime], [Date])"
                    Else
                        SFilter += " And DateAdd(Day, [PayTime], [Date])"
                    End If
                ElseIf (T_NumRec = 6 Or T_NumRec = 9 Or T_NumRec = 10 Or T_NumRec = 12 Or T_NumRec = 13 Or T_NumRec = 17 Or T_NumRec = 19 Or T_NumRec = 21 Or T_NumRec = 22 Or T_NumRec = 24 Or T_NumRec = 26 Or T_NumRec = 27 Or T_NumRec = 29 Or T_NumRec = 30 Or T_NumRec = 35 Or T_NumRec = 36 Or T_NumRec = 39 Or T_NumRec = 41 Or T_NumRec = 49 Or T_NumRec = 52 Or T_NumRec = 54 Or T_NumRec = 55 Or T_NumRec = 56 Or T_NumRec = 64 Or T_NumRec = 70) And Field_List.Items(I) = "SendS" Then
                    If DatabaseType = 1 Then
                        ' Send is a flag shown as one of two BalanceType1 labels. This T_NumRec
                        ' list is the widest in the chain.
                        SFilter += " And (IIf ([Send] = True, '" & BalanceType1(0) & "', '" & BalanceType1(1) & "'))"
                    Else
                        ' Compares Send with the string 'True', as the NoName CASE does above.
                        SFilter += " And (CASE [Send] WHEN 'True' THEN '" & BalanceType1(0) & "' ELSE '" & BalanceType1(1) & "' END)"
                    End If
                ElseIf ((T_NumRec = 12 Or T_NumRec = 49) And Field_List.Items(I) = "D_SolM") Or (T_NumRec = 37 And Field_List.Items(I) = "Stock_D.SolM") Then
                    If DatabaseType = 1 Then
                        ' SolM is compared with unquoted numbers here. Values 0 to 3 map to
                        ' MethodOfPay1(0) to (3), and anything else maps to MethodOfPay1(4).
                        SFilter += " And (IIf (Stock_D.SolM = 0, '" & MethodOfPay1(0) & "', IIf(Stock_D.SolM = 1, '" & MethodOfPay1(1) & "', IIf(Stock_D.SolM = 2, '" & MethodOfPay1(2) & "', IIf(Stock_D.SolM = 3, '" & MethodOfPay1(3) & "', '" & MethodOfPay1(4) & "')))))"
                    Else
                        SFilter += " And (CASE Stock_D.SolM WHEN 0 THEN '" & MethodOfPay1(0) & "' WHEN 1 THEN '" & MethodOfPay1(1) & "' WHEN 2 THEN '" & MethodOfPay1(2) & "' WHEN 3 THEN '" & MethodOfPay1(3) & "' ELSE '" & MethodOfPay1(4) & "' END)"
                    End If
                ElseIf (T_NumRec = 12 Or T_NumRec = 49) And Field_List.Items(I) = "D_CodeB" Then
                    ' D_ names are mapped to qualified Stock_D columns. Otherwise the final Else
                    ' would turn them into bracketed names such as [D_CodeB].
                    SFilter += " And Stock_D.CodeB"
                ElseIf (T_NumRec = 12 Or T_NumRec = 49) And Field_List.Items(I) = "D_Money" Then
                    SFilter += " And Stock_D.Money"
                ElseIf (T_NumRec = 12 Or T_NumRec = 49) And Field_List.Items(I) = "D_Date" Then
                    SFilter += " And Stock_D.Date"
                ElseIf T_NumRec = 13 And Field_List.Items(I) = "NumCode" Then
                    If DatabaseType = 1 Then
                        ' Code 0 maps to an empty string, and codes 1 to 3 map to ShiftType1(0) to
                        ' (2), so the array index is one less than the code. Values above 3 get
                        ' ShiftType1(3).
                        SFilter += " And (IIf ([NumCode] = 0, '', IIf([NumCode] = 1, '" & ShiftType1(0) & "', IIf([NumCode] = 2, '" & ShiftType1(1) & "', IIf([NumCode] = 3, '" & ShiftType1(2) & "', '" & ShiftType1(3) & "')))))"
                    Else
                        ' The CASE form keeps code 0 mapped to an empty string, so an equality
                        ' test with a non-empty value never matches those rows.
                        SFilter += " And (CASE [NumCode] WHEN 0 THEN '' WHEN 1 THEN '" & ShiftType1(0) & "' WHEN 2 THEN '" & ShiftType1(1) & "' WHEN 3 THEN '" & ShiftType1(2) & "' ELSE '" & ShiftType1(3) & "' END)"
                    End If
                ElseIf T_NumRec = 21 And Field_List.Items(I) = "SNumCode3" Then
                    If DatabaseType = 1 Then
                        ' Six labels: 0 to 4 map to DocumentStatus1(0) to (4), and any other value
                        ' maps to DocumentStatus1(5).
                        SFilter += " And (IIf ([NumCode3] = 0, '" & DocumentStatus1(0) & "', IIf([NumCode3] = 1, '" & DocumentStatus1(1) & "', IIf([NumCode3] = 2, '" & DocumentStatus1(2) & "', IIf([NumCode3] = 3, '" & DocumentStatus1(3) & "', IIf([NumCode3] = 4, '" & DocumentStatus1(4) & "', '" & DocumentStatus1(5) & "'))))))"
                    Else
                        SFilter += " And (CASE [NumCode3] WHEN 0 THEN '" & DocumentStatus1(0) & "' WHEN 1 THEN '" & DocumentStatus1(1) & "' WHEN 2 THEN '" & DocumentStatus1(2) & "' WHEN 3 THEN '" & DocumentStatus1(3) & "' WHEN 4 THEN '" & DocumentStatus1(4) & "' ELSE '" & DocumentStatus1(5) & "' END)"
                    End If
                ElseIf T_NumRec = 21 And Field_List.Items(I) = "Balance" Then
                    ' For T_NumRec 21 the balance is Amount minus SolPay, so Amount 1000 and
                    ' SolPay 250 are compared as 750.
                    SFilter += " And ([Amount] - [SolPay])"
                ElseIf T_NumRec = 37 And Field_List.Items(I) = "ACC_D_E.SendS" Then
                    If DatabaseType = 1 Then
                        ' Same two-label mapping as SendS, but qualified with ACC_D_E so Send is
                        ' read from that table for T_NumRec 37.
                        SFilter += " And (IIf (ACC_D_E.Send = True, '" & BalanceType1(0) & "', '" & BalanceType1(1) & "'))"
                    Else
                        SFilter += " And (CASE ACC_D_E.Send WHEN 'True' THEN '" & BalanceType1(0) & "' ELSE '" & BalanceType1(1) & "' END)"
                    End If
                ElseIf T_NumRec = 37 And Field_List.Items(I) = "ACC_D_E.Amount" Then
                    ' The amount is the sum of the two ACC_D_E columns, so a row with 40 in one
                    ' and 0 in the other is compared as 40.
                    SFilter += " And (ACC_D_E.E_Maden + ACC_D_E.E_Daen)"
                ElseIf (T_NumRec = 39 Or T_NumRec = 41) And Field_List.Items(I) = "Balance" Then
                    ' T_NumRec 39 and 41 subtract SolD instead of SolPay. They are absent from the
                    ' earlier Balance list, so this is the branch they reach.
                    SFilter += " And ([SolNet] - [SolD])"
                ElseIf (T_NumRec = 39 Or T_NumRec = 41) And Field_List.Items(I) = "DueDate" Then
                    If DatabaseType = 1 Then
                        ' Same date arithmetic as DueDate above, but the day count comes from
                        ' NumCode rather than PayTime.
                        SFilter += " And DateAdd('d', [NumCode], [Date])"
                    Else
                        SFilter += " And DateAdd(Day, [NumCode], [Date])"
                    End If
                ElseIf T_NumRec = 42 And Field_List.Items(I) = "ACC_B.SRMoney" Then
                    ' Placed before the T_NumRec 42 catch-all lower down, which would otherwise
                    ' append ACC_B.SRMoney unchanged.
                    SFilter += " And (Select [Name] from [ACC_A] AS X Where X.Code = ACC_B.Rmoney)"
                ElseIf T_NumRec = 43 And Field_List.Items(I) = "Ncustomer" Then
                    If DatabaseType = 1 Then
                        ' Ncustomer 0 and 1 map to DailyWorking1(0) and (1). Any other value gets
                        ' DailyWorking1(2).
                        SFilter += " And (IIf ([Ncustomer] = 0, '" & DailyWorking1(0) & "', IIf([Ncustomer] = 1, '" & DailyWorking1(1) & "', '" & DailyWorking1(2) & "')))"
                    Else
                        SFilter += " And (CASE [Ncustomer] WHEN 0 THEN '" & DailyWorking1(0) & "' WHEN 1 THEN '" & DailyWorking1(1) & "' ELSE '" & DailyWorking1(2) & "' END)"
                    End If
                ElseIf (T_NumRec = 46 Or T_NumRec = 47 Or T_NumRec = 48 Or T_NumRec = 53) And Field_List.Items(I) = "NumCodeI" Then
                    ' Uses the same five ProductStatus1 labels as Ssend, for NumCodeI codes 0 to 3
                    ' and the fallback.
                    SFilter += " And (IIf ([NumCodeI] = 0, '" & ProductStatus1(0) & "', IIf([NumCodeI] = 1, '" & ProductStatus1(1) & "', IIf([NumCodeI] = 2, '" & ProductStatus1(2) & "', IIf([NumCodeI] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "')))))"
                ElseIf T_NumRec = 49 And DatabaseType = 1 And Field_List.Items(I) = "Smaden" Then
                    ' For T_NumRec 49, Smaden yields E_Daen when Code lies between 1 and 5 and 0
                    ' otherwise, and Sdaen yields E_Maden under the same test. A DatabaseType
                    ' outside 0, 1 and 2 matches none of these four branches. It falls to the
                    ' plain [Smaden] or [Sdaen] column of the final Else.
                    SFilter += " And IIf ([Code] >= 1 And [Code] <= 5, E_Daen, 0)"
                ElseIf T_NumRec = 49 And DatabaseType = 1 And Field_List.Items(I) = "Sdaen" Then
                    SFilter += " And IIf ([Code] >= 1 And [Code] <= 5, E_Maden, 0)"
                ElseIf T_NumRec = 49 And (DatabaseType = 0 Or DatabaseType = 2) And Field_List.Items(I) = "Smaden" Then
                    ' CASE form for DatabaseType 0 and 2, which are tested by name rather than by
                    ' an Else.
                    SFilter += " And CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Daen ELSE 0 END"
                ElseIf T_NumRec = 49 And (DatabaseType = 0 Or DatabaseType = 2) And Field_List.Items(I) = "Sdaen" Then
                    SFilter += " And CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Maden ELSE 0 END"
                ElseIf (T_NumRec = 52 Or T_NumRec = 54 Or T_NumRec = 57 Or T_NumRec = 60) And Field_List.Items(I) = "G_NumCode" Then
                    If DatabaseType = 1 Then
                        ' Same five-label ProductStatus1 mapping, applied to G_NumCode for
                        ' T_NumRec 52, 54, 57 and 60.
                        SFilter += " And (IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "')))))"
                    Else
                        SFilter += " And (CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) & "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END)"
                    End If
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "SQtyIn" Then
                    ' Sum is an aggregate, and SQL does not accept aggregates in a WHERE
                    ' condition. These fields therefore go to SHaving and set G_Having so their
                    ' comparison follows them.
                    SHaving += " And Sum([QtyIn])"
                    G_Having = True
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "SQtyOut" Then
                    SHaving += " And Sum([QtyOut])"
                    G_Having = True
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "Ssdiscount" Then
                    ' The per-unit discount is multiplied by Qty before summing. Lines with
                    ' Sdiscount 2 and Qty 5, and Sdiscount 1 and Qty 3, sum to 13.
                    SHaving += " And Sum([Sdiscount] * [Qty])"
                    G_Having = True
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "SSVAT" Then
                    SHaving += " And Sum([SVAT] * [Qty])"
                    G_Having = True
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "Sothers" Then
                    SHaving += " And Sum([Others] * [Qty])"
                    G_Having = True
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "Scost" Then
                    ' Scost sums G_SolRet times Qty over the group.
                    SHaving += " And Sum([G_SolRet] * [Qty])"
                    G_Having = True
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "Sstotal" Then
                    ' STotal is summed as stored, without multiplying by Qty as the neighbouring
                    ' sums do.
                    SHaving += " And Sum([STotal])"
                    G_Having = True
                ElseIf (T_NumRec = 55 Or T_NumRec = 56) And Field_List.Items(I) = "Sprofit" Then
                    SHaving += " And Sum([Profit] * [Qty])"
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 60) And Field_List.Items(I) = "MaxName" Then
                    ' Max gives one name per group, which makes the name usable in a HAVING
                    ' comparison.
                    SHaving += " And Max([G_Name])"
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "Fqty" Then
                    If DatabaseType = 1 Then
                        ' Fqty sums QtyIn only for lines with CodeInv 10, and other lines add 0.
                        ' Lines with CodeInv 10, 10 and 4 and QtyIn 5, 3 and 7 give 8.
                        SHaving += " And Sum(IIf ([CodeInv] = 10, [QtyIn], 0))"
                    Else
                        SHaving += " And Sum(CASE WHEN [CodeInv] = 10 THEN [QtyIn] ELSE 0 END)"
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "SFQty" Then
                    If DatabaseType = 1 Then
                        ' Users_Check(33) switches between multiplying and dividing by SolM
                        ' throughout the money aggregates below. With NetTotal 100 and SolM 4, a
                        ' CodeInv 10 line adds 400 when the flag is set and 25 when it is not.
                        If Users_Check(33) Then
                            SHaving += " And Sum(IIf([CodeInv] = 10, [NetTotal] * [SolM], 0))"
                        Else
                            SHaving += " And Sum(IIf([CodeInv] = 10, [NetTotal] / [SolM], 0))"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] * [SolM] ELSE 0 END)"
                        Else
                            SHaving += " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "SQtyIn" Then
                    If DatabaseType = 1 Then
                        ' SQtyIn counts QtyIn only where CodeInv is not 10 and QtyOut is 0. It
                        ' never includes the CodeInv 10 lines counted by Fqty, so the two totals
                        ' share no line.
                        SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [QtyIn], 0))"
                    Else
                        SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [QtyIn] ELSE 0 END)"
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "SumIn1" Then
                    If DatabaseType = 1 Then
                        ' SumIn1 is the money counterpart of SQtyIn. It uses the same line test
                        ' and the same Users_Check(33) switch on SolM.
                        If Users_Check(33) Then
                            SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] * [SolM], 0))"
                        Else
                            SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] / [SolM], 0))"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END)"
                        Else
                            SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "SQtyOut" Then
                    If DatabaseType = 1 Then
                        ' SQtyOut mirrors SQtyIn: lines whose CodeInv is not 10 and whose QtyIn is
                        ' 0 add their QtyOut.
                        SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [QtyOut], 0))"
                    Else
                        SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END)"
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "SumIn2" Then
                    If DatabaseType = 1 Then
                        ' SumIn2 values outgoing lines at G_SolRet × NNoInv × Qty, then applies
                        ' SolM. G_SolRet 2, NNoInv 1, Qty 5 and SolM 4 give 40 with the flag set
                        ' and 2.5 without it.
                        If Users_Check(33) Then
                            SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0))"
                        Else
                            SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0))"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END)"
                        Else
                            SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "SumOut" Then
                    If DatabaseType = 1 Then
                        ' SumOut selects the same lines as SumIn2 but sums NetTotal instead of the
                        ' cost product.
                        If Users_Check(33) Then
                            SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [NetTotal] * [SolM], 0))"
                        Else
                            SHaving += " And Sum(IIf([CodeInv] <> 10 And [QtyIn] = 0, [NetTotal] / [SolM], 0))"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END)"
                        Else
                            SHaving += " And Sum(CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "QtyNow" Then
                    ' Net quantity per group. A line with QtyIn 10 and QtyOut 4 plus a line with
                    ' QtyIn 0 and QtyOut 3 give 3.
                    SHaving += " And Sum([QtyIn] - [QtyOut])"
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60) And Field_List.Items(I) = "SumIn3" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' SumIn3 combines three parts in one Sum: the SFQty part plus the
                            ' SumIn1 part minus the SumIn2 part. Lines worth 400 (CodeInv 10), 200
                            ' (incoming) and 150 (outgoing cost) give 450. The three parts must
                            ' stay identical to their separate branches for the totals to agree.
                            SHaving += " And Sum(IIf([CodeInv] = 10, [NetTotal] * [SolM], 0) + IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] * [SolM], 0) - IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0))"
                        Else
                            SHaving += " And Sum(IIf([CodeInv] = 10, [NetTotal] / [SolM], 0) + IIf([CodeInv] <> 10 And [QtyOut] = 0, [NetTotal] / [SolM], 0) - IIf([CodeInv] <> 10 And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0))"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] * [SolM] ELSE 0 END + CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END - CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END)"
                        Else
                            SHaving += " And Sum(CASE WHEN [CodeInv] = 10 THEN [NetTotal] / [SolM] ELSE 0 END + CASE WHEN [CodeInv] <> 10 And [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END - CASE WHEN [CodeInv] <> 10 And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END)"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 57 Or T_NumRec = 58 Or T_NumRec = 59 Or T_NumRec = 60 Or T_NumRec = 62 Or T_NumRec = 63) And Field_List.Items(I) = "Sprofit" Then
                    ' Uses Abs(QtyOut), so a line's sign comes from Profit and SolM, not from
                    ' QtyOut. T_NumRec 55 and 56 never reach this branch because their Sprofit
                    ' test above matches first.
                    If Users_Check(33) Then
                        SHaving += " And Sum([Profit] * Abs([QtyOut]) * [SolM])"
                    Else
                        SHaving += " And Sum([Profit] * Abs([QtyOut]) / [SolM])"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 61 And Field_List.Items(I) = "PSolRet" Then
                    If DatabaseType = 1 Then
                        ' Percentage of SolRet against Rased2 minus SolRet, with 100 returned
                        ' instead of dividing when the denominator is zero. Rased2 150 and SolRet
                        ' 50 give Abs(5000 / 100) = 50.
                        SFilter += " And IIf ([Rased2] - [SolRet] = 0, 100, Abs(([SolRet] * 100) / ([Rased2] - [SolRet])))"
                    Else
                        SFilter += " And CASE [Rased2] - [SolRet] WHEN 0 THEN 100 ELSE Abs(([SolRet] * 100) / ([Rased2] - [SolRet])) END"
                    End If
                ElseIf T_NumRec = 60 And Field_List.Items(I) = "VAT" Then
                    ' Count over the group, so VAT here compares the number of non-null Number
                    ' values in each group.
                    SHaving += " And Count([Number])"
                    G_Having = True
                ElseIf (T_NumRec = 62 Or T_NumRec = 63) And Field_List.Items(I) = "SumIn2" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' Restricts the sum to CodeInv 1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39
                            ' and 41, with TypeE not 'X' and QtyIn 0, then rounds to Users_Digits.
                            ' The IIf form spells the codes as Or tests and the CASE form as IN,
                            ' and the two lists must be kept identical.
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            ' IN list for the CASE dialect, holding the same twelve codes as the
                            ' IIf form above.
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & Users_Digits & ")"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec = 62 Or T_NumRec = 63) And Field_List.Items(I) = "SumOut" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' SumOut for T_NumRec 62 and 63 uses the same code list and line tests
                            ' as their SumIn2, summing NetTotal instead.
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 24, 26, 35, 37, 39, 41) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ")"
                        End If
                    End If
                    G_Having = True
                ElseIf T_NumRec = 64 And Field_List.Items(I) = "PSolRet" Then
                    If DatabaseType = 1 Then
                        ' Same percentage as for T_NumRec 61, but taken against SolNet. SolNet 250
                        ' and SolRet 50 give 25, and SolNet equal to SolRet gives 100.
                        SFilter += " And IIf ([SolNet] - [SolRet] = 0, 100, Abs(([SolRet] * 100) / ([SolNet] - [SolRet])))"
                    Else
                        SFilter += " And CASE [SolNet] - [SolRet] WHEN 0 THEN 100 ELSE Abs(([SolRet] * 100) / ([SolNet] - [SolRet])) END"
                    End If
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Sstock" Then
                    ' For T_NumRec 65 to 68, several Field_List names map to differently named
                    ' columns, such as Code to G_Code and Source to Stock_F_G.Code.
                    SFilter += " And [Stock]"
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "G_Sgroup" Then
                    SFilter += " And Stock_F_G.SGroup"
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Code" Then
                    SFilter += " And G_Code"
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "NameA" Then
                    ' NameA is an aggregate (Max) in this range, so it goes to SHaving.
                    SHaving += " And Max(G_Name)"
                    G_Having = True
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "G_Mensure" Then
                    SFilter += " And Stock_F_G.Mensure"
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "G_Color" Then
                    SFilter += " And Stock_F_G.Color"
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "SG_NumCode" Then
                    If DatabaseType = 1 Then
                        SFilter += " And (IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "')))))"
                    Else
                        SFilter += " And (CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) & "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END)"
                    End If
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Qty1" Then
                    If DatabaseType = 1 Then
                        ' Sums Stock_F_G.QtyOut only on lines whose Type equals Stock_A.Type1 and
                        ' whose QtyIn is 0. Qty2 and Qty3 do the same against Type2 and GCode.
                        ' These three round to 3 places, not to Users_Digits.
                        SHaving += " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Qty2" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Qty3" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Type1" Then
                    If DatabaseType = 1 Then
                        ' Yields Stock_A.Type1 when it matches the line's Type and an empty string
                        ' otherwise. An equality test with a non-empty value therefore keeps only
                        ' matching lines.
                        SFilter += " And IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
                    Else
                        SFilter += " And CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
                    End If
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Type2" Then
                    If DatabaseType = 1 Then
                        SFilter += " And IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
                    Else
                        SFilter += " And CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
                    End If
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Type3" Then
                    If DatabaseType = 1 Then
                        SFilter += " And IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
                    Else
                        SFilter += " And CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
                    End If
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Price1" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' Price1 sums NetTotal over CodeInv 1, 3, 5, 6, 7, 8 and 39, with
                            ' TypeE not 'X' and QtyIn 0. This seven-code list is shorter than the
                            ' twelve-code list used for T_NumRec 62 and 63.
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ")"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Price2" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' Price2 is the cost counterpart of Price1 over the same seven codes.
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] * [SolM], 0)), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [G_SolRet] * [NNoInv] * [Qty] / [SolM], 0)), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] * [SolM] ELSE 0 END), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [G_SolRet] * [NNoInv] * [Qty] / [SolM] ELSE 0 END), " & Users_Digits & ")"
                        End If
                    End If
                    G_Having = True
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Price3" Then
                    If Users_Check(33) Then
                        ' Price3 is the rounded profit sum, built like Sprofit above with
                        ' Abs(QtyOut) and the SolM switch.
                        SHaving += " And Round(Sum([Profit] * Abs([QtyOut]) * [SolM]), " & Users_Digits & ")"
                    Else
                        SHaving += " And Round(Sum([Profit] * Abs([QtyOut]) / [SolM]), " & Users_Digits & ")"
                    End If
                    G_Having = True
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Source" Then
                    ' Source and Quality read Stock_F_G.Code and Stock_F_G.Name.
                    SFilter += " And Stock_F_G.Code"
                ElseIf (T_NumRec >= 65 And T_NumRec <= 68) And Field_List.Items(I) = "Quality" Then
                    SFilter += " And Stock_F_G.Name"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Mensure" Then
                    ' For T_NumRec 69 the list names map to other columns: Mensure to SalesMan,
                    ' NoInv to Nationality, NoInvE to Fax and MaxName to the plain G_Name. The
                    ' Field_List names do not match the columns compared.
                    SFilter += " And [SalesMan]"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Sgroup" Then
                    SFilter += " And Stock_F_G.SGroup"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "G_Code" Then
                    SFilter += " And [G_Code]"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "MaxName" Then
                    SFilter += " And [G_Name]"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Code" Then
                    SFilter += " And Stock_F_G.Code"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Name" Then
                    SFilter += " And Stock_F_G.Name"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "NoInv" Then
                    SFilter += " And [Nationality]"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "NoInvE" Then
                    SFilter += " And [Fax]"
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Fqty" Then
                    If DatabaseType = 1 Then
                        ' T_NumRec 69 splits QtyOut into three kinds of line. The first is QtyOut
                        ' above 0 with a nonzero UPrice (Fqty, QtyNow, SSVAT). The second is
                        ' QtyOut below 0 with a nonzero UPrice (SQtyIn, Ssdiscount, Sothers). The
                        ' third is QtyIn 0 with UPrice 0 (SQtyOut, VAT, Scost). Within each kind,
                        ' the three names match Type1, Type2 and GCode in that order.
                        SHaving += " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "QtyNow" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "SSVAT" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut > 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "SQtyIn" Then
                    If DatabaseType = 1 Then
                        ' Only negative QtyOut values are summed, so these totals are zero or
                        ' below. Lines with -3 and -2 give -5.
                        SHaving += " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Ssdiscount" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Sothers" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyOut < 0 And Stock_F_G.UPrice <> 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "SQtyOut" Then
                    If DatabaseType = 1 Then
                        ' Third kind: lines with a zero UPrice and no QtyIn.
                        SHaving += " And Round(Sum(IIf(Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type1 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "VAT" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.Type2 = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Scost" Then
                    If DatabaseType = 1 Then
                        SHaving += " And Round(Sum(IIf(Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0, Stock_F_G.QtyOut, 0)), 3)"
                    Else
                        SHaving += " And Round(Sum(CASE WHEN Stock_A.GCode = Stock_F_G.Type And Stock_F_G.QtyIn = 0 And Stock_F_G.UPrice = 0 THEN Stock_F_G.QtyOut ELSE 0 END), 3)"
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Type" Then
                    If DatabaseType = 1 Then
                        ' Type, TypeE and NumOrder reuse the Type1, Type2 and Type3 expressions of
                        ' the 65 to 68 range.
                        SFilter += " And IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
                    Else
                        SFilter += " And CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
                    End If
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "TypeE" Then
                    If DatabaseType = 1 Then
                        SFilter += " And IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
                    Else
                        SFilter += " And CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
                    End If
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "NumOrder" Then
                    If DatabaseType = 1 Then
                        SFilter += " And IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
                    Else
                        SFilter += " And CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
                    End If
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "Sstotal" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' Sstotal sums NetTotal over the seven-code list, as Price1 does for
                            ' T_NumRec 65 to 68.
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ")"
                        End If
                    End If
                    G_Having = True
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "NumInv" Then
                    If DatabaseType = 1 Then
                        ' NumInv yields DocumentStatus1(0) when SolNet equals SolPay, and empty
                        ' text otherwise.
                        SFilter += " And IIf(Stock_F_G.SolNet = Stock_F_G.SolPay, '" & DocumentStatus1(0) & "', '')"
                    Else
                        SFilter += " And CASE WHEN Stock_F_G.SolNet = Stock_F_G.SolPay THEN '" & DocumentStatus1(0) & "' ELSE '' END"
                    End If
                ElseIf T_NumRec = 69 And Field_List.Items(I) = "SNetTotal" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' SNetTotal adds a SolNet = SolPay test to the Sstotal sum, so only
                            ' lines where those two are equal count.
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay, [NetTotal] * [SolM], 0)), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(IIf (([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay, [NetTotal] / [SolM], 0)), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay THEN [NetTotal] * [SolM] ELSE 0 END), " & Users_Digits & ")"
                        Else
                            SHaving += " And Round(Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 And Stock_F_G.SolNet = Stock_F_G.SolPay THEN [NetTotal] / [SolM] ELSE 0 END), " & Users_Digits & ")"
                        End If
                    End If
                    G_Having = True
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Code" Then
                    ' T_NumRec 70 qualifies these names with Stock_F, instead of the bracketed
                    ' name the final Else would produce.
                    SFilter += " And Stock_F.Code"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Name" Then
                    SFilter += " And Stock_F.Name"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Note" Then
                    SFilter += " And Stock_F.Note"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Money" Then
                    SFilter += " And Stock_F.Money"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "SalesMan" Then
                    SFilter += " And Stock_F.SalesMan"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "TPayE" Then
                    SFilter += " And Stock_F.TPayE"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Date" Then
                    SFilter += " And Stock_F.Date"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "UserName" Then
                    SFilter += " And Stock_F.UserName"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "LastDate" Then
                    SFilter += " And Stock_F.LastDate"
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Identity" Then
                    If DatabaseType = 1 Then
                        ' Identity comes from ACC_A when it is non-empty and from ACC_B otherwise.
                        ' A null ACC_A.[Identity] fails the <> '' test and also falls back to
                        ' ACC_B.
                        SFilter += " And IIF(ACC_A.[Identity] <> '', ACC_A.[Identity], ACC_B.[Identity])"
                    Else
                        SFilter += " And (CASE WHEN ACC_A.[Identity] <> '' THEN ACC_A.[Identity] ELSE ACC_B.[Identity] END)"
                    End If
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Total1" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' Total1 converts SolNet by SolM and flips the sign for CodeInv 2, 3,
                            ' 6, 8, 13, 25, 26, 29, 36 and 37. SolNet 50, SolM 2, Users_Check(33)
                            ' set and CodeInv 3 give -100, while CodeInv 1 gives 100.
                            SFilter += " And Round(([SolNet] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ")"
                        Else
                            SFilter += " And Round(([SolNet] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SFilter += " And Round(([SolNet] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ")"
                        Else
                            SFilter += " And Round(([SolNet] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ")"
                        End If
                    End If
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "Total2" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' Total2 applies the same conversion and sign to SolNet minus MVAT.
                            ' SolNet 120, MVAT 20, SolM 2, flag set and CodeInv 1 give 200.
                            SFilter += " And Round((([SolNet] - [MVAT]) * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ")"
                        Else
                            SFilter += " And Round((([SolNet] - [MVAT]) / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SFilter += " And Round((([SolNet] - [MVAT]) * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ")"
                        Else
                            SFilter += " And Round((([SolNet] - [MVAT]) / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ")"
                        End If
                    End If
                ElseIf T_NumRec = 70 And Field_List.Items(I) = "MVAT" Then
                    If DatabaseType = 1 Then
                        If Users_Check(33) Then
                            ' MVAT alone, with the same SolM conversion and sign rule.
                            SFilter += " And Round(([MVAT] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ")"
                        Else
                            SFilter += " And Round(([MVAT] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1), " & Users_Digits & ")"
                        End If
                    Else
                        If Users_Check(33) Then
                            SFilter += " And Round(([MVAT] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ")"
                        Else
                            SFilter += " And Round(([MVAT] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END, " & Users_Digits & ")"
                        End If
                    End If
                ElseIf (T_NumRec = 72 Or T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "Smaden" Then
                    ' For T_NumRec 72, 75 and 81 these totals are rounded to Users_Digits after
                    ' summing.
                    SHaving += " And Round(Sum([Maden]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 72 Or T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "Sdaen" Then
                    SHaving += " And Round(Sum([Daen]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 72 Or T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "Srmaden" Then
                    ' Keeps only the positive side of the difference. Maden 300 and Daen 120 give
                    ' 180 here and 0 for Srdaen, so at most one of the pair is nonzero in a group.
                    SHaving += " And Round(IIF(Sum([Maden]) - Sum([Daen]) > 0, Sum([Maden]) - Sum([Daen]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 72 Or T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "Srdaen" Then
                    SHaving += " And Round(IIF(Sum([Daen]) - Sum([Maden]) > 0, Sum([Daen]) - Sum([Maden]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden1" Then
                    ' Numbered pairs 1 to 12 repeat the four patterns above on Maden1/Daen1
                    ' through Maden12/Daen12, for T_NumRec 75 and 81 only. The patterns are the
                    ' Maden sum, the Daen sum, positive Maden minus Daen and positive Daen minus
                    ' Maden.
                    SHaving += " And Round(Sum([Maden1]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen1" Then
                    SHaving += " And Round(Sum([Daen1]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden1" Then
                    SHaving += " And Round(IIF(Sum([Maden1]) - Sum([Daen1]) > 0, Sum([Maden1]) - Sum([Daen1]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen1" Then
                    SHaving += " And Round(IIF(Sum([Daen1]) - Sum([Maden1]) > 0, Sum([Daen1]) - Sum([Maden1]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden2" Then
                    SHaving += " And Round(Sum([Maden2]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen2" Then
                    SHaving += " And Round(Sum([Daen2]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden2" Then
                    SHaving += " And Round(IIF(Sum([Maden2]) - Sum([Daen2]) > 0, Sum([Maden2]) - Sum([Daen2]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen2" Then
                    SHaving += " And Round(IIF(Sum([Daen2]) - Sum([Maden2]) > 0, Sum([Daen2]) - Sum([Maden2]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden3" Then
                    SHaving += " And Round(Sum([Maden3]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen3" Then
                    SHaving += " And Round(Sum([Daen3]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden3" Then
                    ' Pair 3 follows the same positive-difference rule: Maden3 50 and Daen3 80
                    ' give 0 here and 30 for SRdaen3.
                    SHaving += " And Round(IIF(Sum([Maden3]) - Sum([Daen3]) > 0, Sum([Maden3]) - Sum([Daen3]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen3" Then
                    SHaving += " And Round(IIF(Sum([Daen3]) - Sum([Maden3]) > 0, Sum([Daen3]) - Sum([Maden3]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden4" Then
                    SHaving += " And Round(Sum([Maden4]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen4" Then
                    SHaving += " And Round(Sum([Daen4]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden4" Then
                    SHaving += " And Round(IIF(Sum([Maden4]) - Sum([Daen4]) > 0, Sum([Maden4]) - Sum([Daen4]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen4" Then
                    SHaving += " And Round(IIF(Sum([Daen4]) - Sum([Maden4]) > 0, Sum([Daen4]) - Sum([Maden4]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden5" Then
                    SHaving += " And Round(Sum([Maden5]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen5" Then
                    SHaving += " And Round(Sum([Daen5]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden5" Then
                    SHaving += " And Round(IIF(Sum([Maden5]) - Sum([Daen5]) > 0, Sum([Maden5]) - Sum([Daen5]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen5" Then
                    SHaving += " And Round(IIF(Sum([Daen5]) - Sum([Maden5]) > 0, Sum([Daen5]) - Sum([Maden5]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden6" Then
                    SHaving += " And Round(Sum([Maden6]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen6" Then
                    SHaving += " And Round(Sum([Daen6]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden6" Then
                    ' Pair 6 uses the same rounding to Users_Digits after the subtraction, not
                    ' before it.
                    SHaving += " And Round(IIF(Sum([Maden6]) - Sum([Daen6]) > 0, Sum([Maden6]) - Sum([Daen6]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen6" Then
                    SHaving += " And Round(IIF(Sum([Daen6]) - Sum([Maden6]) > 0, Sum([Daen6]) - Sum([Maden6]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden7" Then
                    SHaving += " And Round(Sum([Maden7]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen7" Then
                    SHaving += " And Round(Sum([Daen7]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden7" Then
                    SHaving += " And Round(IIF(Sum([Maden7]) - Sum([Daen7]) > 0, Sum([Maden7]) - Sum([Daen7]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen7" Then
                    SHaving += " And Round(IIF(Sum([Daen7]) - Sum([Maden7]) > 0, Sum([Daen7]) - Sum([Maden7]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden8" Then
                    SHaving += " And Round(Sum([Maden8]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen8" Then
                    SHaving += " And Round(Sum([Daen8]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden8" Then
                    SHaving += " And Round(IIF(Sum([Maden8]) - Sum([Daen8]) > 0, Sum([Maden8]) - Sum([Daen8]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen8" Then
                    SHaving += " And Round(IIF(Sum([Daen8]) - Sum([Maden8]) > 0, Sum([Daen8]) - Sum([Maden8]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden9" Then
                    SHaving += " And Round(Sum([Maden9]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen9" Then
                    SHaving += " And Round(Sum([Daen9]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden9" Then
                    ' Pair 9: equal Maden9 and Daen9 sums give 0 for both SRmaden9 and SRdaen9.
                    SHaving += " And Round(IIF(Sum([Maden9]) - Sum([Daen9]) > 0, Sum([Maden9]) - Sum([Daen9]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen9" Then
                    SHaving += " And Round(IIF(Sum([Daen9]) - Sum([Maden9]) > 0, Sum([Daen9]) - Sum([Maden9]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden10" Then
                    SHaving += " And Round(Sum([Maden10]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen10" Then
                    SHaving += " And Round(Sum([Daen10]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden10" Then
                    SHaving += " And Round(IIF(Sum([Maden10]) - Sum([Daen10]) > 0, Sum([Maden10]) - Sum([Daen10]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen10" Then
                    SHaving += " And Round(IIF(Sum([Daen10]) - Sum([Maden10]) > 0, Sum([Daen10]) - Sum([Maden10]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden11" Then
                    SHaving += " And Round(Sum([Maden11]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen11" Then
                    SHaving += " And Round(Sum([Daen11]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden11" Then
                    SHaving += " And Round(IIF(Sum([Maden11]) - Sum([Daen11]) > 0, Sum([Maden11]) - Sum([Daen11]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen11" Then
                    SHaving += " And Round(IIF(Sum([Daen11]) - Sum([Maden11]) > 0, Sum([Daen11]) - Sum([Maden11]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SMaden12" Then
                    SHaving += " And Round(Sum([Maden12]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SDaen12" Then
                    SHaving += " And Round(Sum([Daen12]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRmaden12" Then
                    ' Pair 12 is the last numbered pair. Any name beyond it falls to the final
                    ' Else as a plain bracketed column.
                    SHaving += " And Round(IIF(Sum([Maden12]) - Sum([Daen12]) > 0, Sum([Maden12]) - Sum([Daen12]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf (T_NumRec = 75 Or T_NumRec = 81) And Field_List.Items(I) = "SRdaen12" Then
                    SHaving += " And Round(IIF(Sum([Daen12]) - Sum([Maden12]) > 0, Sum([Daen12]) - Sum([Maden12]), 0), " & Users_Digits & ")"
                    G_Having = True
                ElseIf T_NumRec = 76 And Field_List.Items(I) = "Discount" And AAA41 = True Then
                    If DatabaseType = 1 Then
                        ' With AAA41 True, a negative Bak adds its absolute value. Rased 200,
                        ' PayPer 10 and Bak -5 give 20 + 5 = 25, and Bak of 0 or above gives 20.
                        SFilter += " And Round(IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100) + ABS([Bak])), " & Users_Digits & ")"
                    Else
                        SFilter += " And Round(CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) + ABS([Bak]) END, " & Users_Digits & ")"
                    End If
                ElseIf T_NumRec = 76 And Field_List.Items(I) = "Discount" And AAA41 = False Then
                    If DatabaseType = 1 Then
                        ' With AAA41 False the Bak term is dropped, so the same row gives 20
                        ' whatever the sign of Bak.
                        SFilter += " And Round(IIf([Bak] >= 0, [Rased] * [PayPer] / 100, ABS([Rased] * [PayPer] / 100)), " & Users_Digits & ")"
                    Else
                        SFilter += " And Round(CASE WHEN [Bak] >= 0 THEN [Rased] * [PayPer] / 100 ELSE ABS([Rased] * [PayPer] / 100) END, " & Users_Digits & ")"
                    End If
                ElseIf T_NumRec = 77 And Field_List.Items(I) = "Discount" Then
                    If DatabaseType = 1 Then
                        ' Discount for T_NumRec 77 is Rased less STable2.SPayment when the payment
                        ' is smaller, and the full Rased otherwise. Rased 100 with SPayment 30
                        ' gives 70, and SPayment 120 gives 100.
                        SFilter += " And IIf(STable2.SPayment < [Rased], [Rased] - STable2.SPayment, [Rased])"
                    Else
                        SFilter += " And CASE WHEN STable2.SPayment < [Rased] THEN [Rased] - STable2.SPayment ELSE [Rased] END"
                    End If
                ElseIf T_NumRec = 85 And Field_List.Items(I) = "Smaden" Then
                    ' Smaden counts Maden when NoName is set or Code is empty, and Maden counts it
                    ' only when NoName is not set. A row with NoName unset and an empty Code is
                    ' counted by both.
                    SFilter += " And Round(IIf([NoName] Or [Code] = '', [Maden], 0), " & Users_Digits & ")"
                ElseIf T_NumRec = 85 And Field_List.Items(I) = "Maden" Then
                    SFilter += " And Round(IIf([NoName], 0, [Maden]), " & Users_Digits & ")"
                ElseIf T_NumRec = 85 And Field_List.Items(I) = "Sdaen" Then
                    SFilter += " And Round(IIf([NoName] Or [Code] = '', [Daen], 0), " & Users_Digits & ")"
                ElseIf T_NumRec = 85 And Field_List.Items(I) = "Daen" Then
                    SFilter += " And Round(IIf([NoName], 0, [Daen]), " & Users_Digits & ")"
                ElseIf T_NumRec = 86 And Field_List.Items(I) = "Srmaden" Then
                    ' T_NumRec 86 applies the same split to Rmaden and Rdaen.
                    SFilter += " And Round(IIf([NoName] Or [Code] = '', [Rmaden], 0), " & Users_Digits & ")"
                ElseIf T_NumRec = 86 And Field_List.Items(I) = "Rmaden" Then
                    SFilter += " And Round(IIf([NoName], 0, [Rmaden]), " & Users_Digits & ")"
                ElseIf T_NumRec = 86 And Field_List.Items(I) = "Srdaen" Then
                    SFilter += " And Round(IIf([NoName] Or [Code] = '', [Rdaen], 0), " & Users_Digits & ")"
                ElseIf T_NumRec = 86 And Field_List.Items(I) = "Rdaen" Then
                    SFilter += " And Round(IIf([NoName], 0, [Rdaen]), " & Users_Digits & ")"
                ElseIf T_NumRec = 87 And Field_List.Items(I) = "Smaden" Then
                    ' T_NumRec 87 and 88 total the columns per group, rounded to Users_Digits, in
                    ' SHaving.
                    SHaving += " And Round(Sum([Maden]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf T_NumRec = 87 And Field_List.Items(I) = "Sdaen" Then
                    SHaving += " And Round(Sum([Daen]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf T_NumRec = 88 And Field_List.Items(I) = "Srmaden" Then
                    SHaving += " And Round(Sum([RMaden]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf T_NumRec = 88 And Field_List.Items(I) = "Srdaen" Then
                    SHaving += " And Round(Sum([RDaen]), " & Users_Digits & ")"
                    G_Having = True
                ElseIf T_NumRec = 37 Or T_NumRec = 42 Then
                    ' Catch-all for T_NumRec 37 and 42: the list entry is appended unbracketed, so
                    ' table-qualified names pass through as written. The specific 37 and 42 names
                    ' are handled by earlier branches.
                    SFilter = SFilter & " And " & Field_List.Items(I)
                ElseIf (T_NumRec = 20 And (Field_List.Items(I) = "Qty1" Or Field_List.Items(I) = "Qty2" Or Field_List.Items(I) = "Qty3" Or Field_List.Items(I) = "Total")) Then
                    ' T_NumRec 20 sends Qty1, Qty2, Qty3 and Total to SHaving as bracketed names,
                    ' without wrapping them in an aggregate.
                    SHaving += " And [" & Field_List.Items(I) & "]"
                    G_Having = True
                Else
                    ' Default branch: the list entry becomes a bracketed column name, so Price
                    ' becomes [Price].
                    SFilter += " And [" & Field_List.Items(I) & "]"
                End If

                ' The value is formatted by its type code: N and Q as numbers, D as a date, B as a
                ' Boolean and anything else as text.
                If Types_List.Items(I) = "N" Or Types_List.Items(I) = "Q" Then
                    ' Val reads the leading number and ignores the rest, so '12.5kg' becomes 12.5
                    ' and non-numeric text becomes 0. The invariant culture writes a '.' decimal
                    ' point whatever the machine's locale.
                    SValue = Val(Value_List.Items(I)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                ElseIf Types_List.Items(I) = "D" And DatabaseType <> 1 Then
                    ' CDate parses the entry and throws if it is not a date. Format then writes it
                    ' with MdlConnection.R_Date, in quotes for DatabaseType other than 1 and
                    ' between # signs for DatabaseType 1.
                    SValue = "'" & Format(CDate(Value_List.Items(I)), MdlConnection.R_Date) & "'"
                ElseIf Types_List.Items(I) = "D" And DatabaseType = 1 Then
                    SValue = "#" & Format(CDate(Value_List.Items(I)), MdlConnection.R_Date) & "#"
                ElseIf Types_List.Items(I) = "B" And DatabaseType <> 1 Then
                    ' Concatenating a Boolean gives True or False. It is quoted here to match the
                    ' 'True' string comparisons in the CASE expressions above.
                    SValue = "'" & CBool(Value_List.Items(I)) & "'"
                ElseIf Types_List.Items(I) = "B" And DatabaseType = 1 Then
                    ' Assigning the Boolean to the String gives an unquoted True or False,
                    ' matching the IIf comparisons with True.
                    SValue = CBool(Value_List.Items(I))
                Else
                    ' The Like choice is TAdditional02(9), the same element the operator switch
                    ' below maps to Like, so wildcards are added exactly when Like is used.
                    If Equality_List.Items(I) = TAdditional02(9) Then
                        ' Single quotes are doubled before quoting, and % wildcards surround the
                        ' text, so it's becomes '%it''s%'.
                        SValue = "'%" & Replace(CStr(Value_List.Items(I)), "'", "''") & "%'"
                    Else
                        SValue = "'" & Replace(CStr(Value_List.Items(I)), "'", "''") & "'"
                    End If
                End If

                ' The operator goes to the same string that received the row's expression, which
                ' keeps each comparison whole within one string.
                If G_Having = True Then
                    ' Equality_List entries are matched against TAdditional02(3) to (9) for =, <>,
                    ' >, <, >=, <= and Like. An entry matching none of these adds no operator or
                    ' value.
                    Select Case Equality_List.Items(I)
                        Case TAdditional02(3)
                            SHaving += " = " & SValue
                        Case TAdditional02(4)
                            SHaving += " <> " & SValue
                        Case TAdditional02(5)
                            SHaving += " > " & SValue
                        Case TAdditional02(6)
                            SHaving += " < " & SValue
                        Case TAdditional02(7)
                            SHaving += " >= " & SValue
                        Case TAdditional02(8)
                            SHaving += " <= " & SValue
                        Case TAdditional02(9)
                            ' Like on an aggregate uses the %-wrapped text literal built above.
                            SHaving += " Like " & SValue
                    End Select
                Else
                    ' Same mapping for SFilter. For T_NumRec 5 with Price1, SPrice1 P,
                    ' Users_Digits 2, type N, value 12.5 and TAdditional02(5), SFilter gains ' And
                    ' Round([P], 2) > 12.5'.
                    Select Case Equality_List.Items(I)
                        Case TAdditional02(3)
                            SFilter += " = " & SValue
                        Case TAdditional02(4)
                            SFilter += " <> " & SValue
                        Case TAdditional02(5)
                            SFilter += " > " & SValue
                        Case TAdditional02(6)
                            SFilter += " < " & SValue
                        Case TAdditional02(7)
                            SFilter += " >= " & SValue
                        Case TAdditional02(8)
                            SFilter += " <= " & SValue
                        Case TAdditional02(9)
                            SFilter += " Like " & SValue
                    End Select
                End If
            End If

        Next I
        ' The form closes as soon as the strings are built. A CDate or CBool failure on a checked
        ' row raises before Close is reached.
        Close()
    End Sub

End Class
