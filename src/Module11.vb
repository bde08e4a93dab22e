''' <summary>
''' Keeps stored account and stock totals in step with posted amounts. Str_Make_HR and Str_Make_HRA
''' walk an account chain in ACC_A or ACC_B by following each row's CodeR, adding converted amounts
''' to every row on the way. Str_Ins_To_Pay moves a payment onto one document in Stock_F, ACC_K or
''' Stock_L. Str_UpDate_Stock_AB with Ok False folds one line of a DataTable into shared Stock_A_*,
''' Stock_B_*, purchase and sale variables and then calls UpDate_Stock_A_B; with Ok True it writes
''' those counters to Stock_A and Stock_B. Str_Add_Items_Balance adds a pre-summed row and then
''' takes that Ok True path. Every method runs under On Error Resume Next, so a statement that
''' throws is skipped and the next one runs.
''' </summary>
Module Module11
    ''' <summary>
    ''' One DataSet is shared by the first four methods; each reads into a table named after its
    ''' source table and clears that table once it has taken what it needs, so later reads of the
    ''' same name start from an empty table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Used only by Str_UpDate_Stock_AB: RR holds the line's CPrice times MSolM, R2 is the inbound
    ''' quantity that Pur04, Pur14 or B_Pur04 are divided by, and R1 is the outbound quantity that
    ''' ASale1, ASale2 or B_ASale1 are divided by.
    ''' </summary>
    Private R1, R2, RR As Double

    ''' <summary>
    ''' Starts at SCode and climbs through CodeR links in ACC_A, adding SMaden and SDaen (converted
    ''' when a row's Money differs from Money) to each row's Maden and Daen, then rewrites Rased,
    ''' the SRased/SRasedE labels and Bak. The loop ends only when CodeR is empty or names no ACC_A
    ''' row, so every ancestor of SCode receives the same amounts.
    ''' </summary>
    Public Sub Str_Make_HR(SMaden As Double, SDaen As Double, SCode As String, Money As String, Y_SolM As Double)
        On Error Resume Next
        Dim S, i, j As String
        S = SCode
        While S <> ""
            ' Single quotes are doubled so a code containing an apostrophe stays inside the SQL
            ' string literal.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(S, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim Maden, Daen, Rased, Bak As Double
                ' Bak starts from the Sol column, not from the stored Bak, so each call recomputes
                ' Bak from Sol and the new Rased instead of building on the last written Bak.
                Bak = DS.Tables("ACC_A").Rows(0)("Sol").ToString
                Daen = DS.Tables("ACC_A").Rows(0)("Daen").ToString
                Maden = DS.Tables("ACC_A").Rows(0)("Maden").ToString
                ' Only a row kept in a different currency from the posted amount needs its SolM
                ' rate from ACC_Y; a same-currency row takes the amounts as they are.
                If DS.Tables("ACC_A").Rows(0)("Money").ToString <> Money Then
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        ' MSolM is not declared in this method, so the rate read here stays in
                        ' that variable after the call; a currency with no ACC_Y row gets 1, which
                        ' leaves the amounts scaled only by Y_SolM.
                        MSolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    Else
                        MSolM = 1
                    End If
                    DS.Tables("ACC_Y").Clear()
                    ' Users_Check(33) picks the direction of the rate. With Y_SolM 1500, MSolM 1
                    ' and SMaden 2, the true branch adds 2 × 1500 = 3000 to Maden, while the false
                    ' branch adds 2 / 1500, about 0.0013 before rounding to Users_Digits.
                    If Users_Check(33) Then
                        Maden = Math.Round(Maden + SMaden * (Y_SolM / MSolM), Users_Digits)
                        Daen = Math.Round(Daen + SDaen * (Y_SolM / MSolM), Users_Digits)
                    Else
                        Maden = Math.Round(Maden + SMaden * (MSolM / Y_SolM), Users_Digits)
                        Daen = Math.Round(Daen + SDaen * (MSolM / Y_SolM), Users_Digits)
                    End If
                Else
                    Maden = Math.Round(Maden + SMaden, Users_Digits)
                    Daen = Math.Round(Daen + SDaen, Users_Digits)
                End If
                ' Rased is kept non-negative and the side is carried by the labels: index 2 of
                ' BalanceType1/BalanceType2 when Maden is larger, index 3 when Daen is larger,
                ' empty strings when equal. Example: Maden 500 and Daen 200 give Rased 300 with
                ' the index 2 labels.
                If Maden > Daen Then
                    Rased = Math.Round(Maden - Daen, Users_Digits)
                    i = BalanceType1(2)
                    j = BalanceType2(2)
                Else
                    If Maden < Daen Then
                        Rased = Math.Round(Daen - Maden, Users_Digits)
                        i = BalanceType1(3)
                        j = BalanceType2(3)
                    Else
                        Rased = 0
                        i = ""
                        j = ""
                    End If
                End If
                ' Bak moves toward or away from zero by Rased depending on its sign and which side
                ' is larger. With Rased 300: Sol 1000 and Maden larger gives 700; Sol 1000 and
                ' Daen larger gives 1300; Sol -1000 and Maden larger gives -700; Sol -1000 and
                ' Daen larger gives 700. Equal sides give the absolute Sol; a Sol of exactly 0
                ' with unequal sides falls to the last branch and gives 0.
                If Maden > Daen And Bak > 0 Then
                    Bak = Math.Round(Math.Abs(Bak) - Rased, Users_Digits)
                ElseIf Maden < Daen And Bak > 0 Then
                    Bak = Math.Round(Bak + Rased, Users_Digits)
                ElseIf Maden > Daen And Bak < 0 Then
                    Bak = Math.Round(Bak + Rased, Users_Digits)
                ElseIf Maden < Daen And Bak < 0 Then
                    Bak = Math.Round(Math.Abs(Bak) - Rased, Users_Digits)
                ElseIf Rased = 0 Then
                    Bak = Math.Round(Math.Abs(Bak), Users_Digits)
                Else
                    Bak = 0
                End If
                ' All rewritten figures for the current code go back in one update, keyed by S
                ' before S moves on to the parent.
                UpDateData("ACC_A", "[Bak] = " & Bak & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased & ", [SRased] = '" & i & "', [SRasedE] = '" & j & "'", " Where [Code] = '" & Replace(S, "'", "''") & "'")
                ' The parent code has to be read before the Clear below, because clearing empties
                ' Rows and Rows(0) would no longer exist.
                S = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
                DS.Tables("ACC_A").Clear()
            Else
                ' A code with no ACC_A row ends the walk; the table is cleared first so the next
                ' call starts empty.
                DS.Tables("ACC_A").Clear()
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Same upward walk as Str_Make_HR, but over ACC_B: amounts are converted and added the same
    ''' way, then Rased is signed as FRased + Maden - Daen and no Bak is kept. Rows are updated one
    ''' by one along the CodeR chain until CodeR is empty or not found.
    ''' </summary>
    Public Sub Str_Make_HRA(SMaden As Double, SDaen As Double, SCode As String, Money As String, Y_SolM As Double)
        On Error Resume Next
        Dim S, i, j As String
        S = SCode
        While S <> ""
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(S, "'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim Maden, Daen, Frased, Rased As Double
                Daen = DS.Tables("ACC_B").Rows(0)("Daen").ToString
                Maden = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                ' FRased is an opening figure that enters the balance but is not itself changed by
                ' this method.
                Frased = DS.Tables("ACC_B").Rows(0)("FRased").ToString
                If DS.Tables("ACC_B").Rows(0)("Money").ToString <> Money Then
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_B").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    Else
                        MSolM = 1
                    End If
                    DS.Tables("ACC_Y").Clear()
                    If Users_Check(33) Then
                        Maden = Math.Round(Maden + SMaden * (Y_SolM / MSolM), Users_Digits)
                        Daen = Math.Round(Daen + SDaen * (Y_SolM / MSolM), Users_Digits)
                    Else
                        Maden = Math.Round(Maden + SMaden * (MSolM / Y_SolM), Users_Digits)
                        Daen = Math.Round(Daen + SDaen * (MSolM / Y_SolM), Users_Digits)
                    End If
                Else
                    Maden = Math.Round(Maden + SMaden, Users_Digits)
                    Daen = Math.Round(Daen + SDaen, Users_Digits)
                End If
                ' Here Rased keeps its sign. Example: FRased 100, Maden 50, Daen 200 give Rased
                ' -50 and the index 3 labels; FRased 100, Maden 250, Daen 200 give 150 with the
                ' index 2 labels.
                Rased = Math.Round((Frased + Maden) - Daen, Users_Digits)
                If Math.Round((Frased + Maden) - Daen, Users_Digits) > 0 Then
                    i = BalanceType1(2)
                    j = BalanceType2(2)
                ElseIf Math.Round((Frased + Maden) - Daen, Users_Digits) < 0 Then
                    i = BalanceType1(3)
                    j = BalanceType2(3)
                Else
                    ' When the rounded result is exactly zero the labels are blanked along with
                    ' Rased.
                    Rased = 0
                    i = ""
                    j = ""
                End If
                ' Only Maden, Daen, Rased and the labels are written; FRased keeps its stored
                ' value.
                UpDateData("ACC_B", "[Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased & ", [SRased] = '" & i & "', [SRasedE] = '" & j & "'", " Where [Code] = '" & Replace(S, "'", "''") & "'")
                ' The parent code is taken before the table is cleared, for the same reason as in
                ' Str_Make_HR.
                S = DS.Tables("ACC_B").Rows(0)("CodeR").ToString
                DS.Tables("ACC_B").Clear()
            Else
                DS.Tables("ACC_B").Clear()
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Applies a payment Amount to the document whose UUID is NumDoc, converted by the document's
    ''' own SolM rate and multiplied by PP, as a signed change to SolPay (SType 0 and 1) or SolD
    ''' (SType 2). For SType 0 the new paid total is then spread over the document's Stock_J rows;
    ''' for SType 1 the payment date and receipt id are stamped and UpDate_Doc_Balance runs. An
    ''' empty NumDoc or a zero Amount does nothing.
    ''' </summary>
    Public Sub Str_Ins_To_Pay(Amount As Double, SType As Byte, NumDoc As String, Cod As Boolean, SolM As Double, D_UUID As String, SDate As DateTime, LData As String, PP As Integer)
        On Error Resume Next
        Dim Shi, SNum, SNum1, SS2 As String
        Dim Ok As Boolean

        If NumDoc <> "" And Amount <> 0 Then

            Shi = ""
            SNum = ""
            SNum1 = ""
            SS2 = ""
            Ok = False

            ' SType picks the table that holds the document: 0 is Stock_F, 1 is ACC_K, 2 is
            ' Stock_L.
            If SType = 0 Then
                Shi = "Stock_F"
            ElseIf SType = 1 Then
                Shi = "ACC_K"
            ElseIf SType = 2 Then
                Shi = "Stock_L"
            End If
            ' When LData differs from the current DataName, Check_DatabaseName is called before
            ' the read and Ok records that it must be called again with LData at the end; the two
            ' calls bracket all the reads and updates below.
            If LData <> DataName Then
                Check_DatabaseName("", False)
                Ok = True
            End If
            Read_To_DataSet("SELECT * FROM [" & Shi & "] Where [UUID] = '" & Replace(NumDoc, "'", "''") & "'", Shi, DS)
            If DS.Tables(Shi).Rows.Count > 0 Then
                If SType = 1 Then
                    SNum1 = DS.Tables(Shi).Rows(0)("NumDoc").ToString
                Else
                    SNum1 = DS.Tables(Shi).Rows(0)("NumInv").ToString
                End If
                SNum = DS.Tables(Shi).Rows(0)("NoInv").ToString
                ' The incoming SolM is turned into a factor against the document's SolM, in the
                ' direction Users_Check(33) selects. Example: incoming 1500, document 1, Amount
                ' 100, PP 1 give a factor 1500 and Amount 150000 under the true branch, or 1/1500
                ' and about 0.07 under the false branch. PP -1 flips every signed update below.
                If Users_Check(33) Then
                    SolM = SolM / Val(DS.Tables(Shi).Rows(0)("SolM").ToString)
                Else
                    SolM = Val(DS.Tables(Shi).Rows(0)("SolM").ToString) / SolM
                End If
                Amount = Math.Round(Amount * SolM * PP, Users_Digits)

                Select Case SType
                    Case 0
                        ' The document's CodeInv decides whether Cod adds to or subtracts from
                        ' SolPay; the two lists take opposite signs for the same Cod. The string
                        ' is matched against numeric cases, so "5" selects the first list.
                        Select Case DS.Tables(Shi).Rows(0)("CodeInv").ToString
                            Case 1, 2, 5, 7, 24, 25, 32, 35, 36
                                If Cod Then
                                    ' DatabaseType 1 rounds in SQL with Round; other databases
                                    ' CAST to DECIMAL(12, Users_Digits), which with Users_Digits 2
                                    ' leaves room for ten digits before the point.
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                            Case 0, 3, 4, 6, 8, 23, 26, 33, 34, 37
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                        End Select
                        ' The change is applied in SQL against the stored SolPay rather than from
                        ' the value read above, so the database does the addition on its current
                        ' value.
                        UpDateData(Shi, SS2, " Where [UUID] = '" & Replace(NumDoc, "'", "''") & "'")
                        ' NumCode ordering makes the paid pool fill installments from the first
                        ' row onward.
                        Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & Replace(NumDoc, "'", "''") & "' Order By [NumCode]", "Stock_J", DS)
                        If DS.Tables("Stock_J").Rows.Count > 0 Then
                            Dim Y_SolPay As Double = 0
                            ' The document is read again so the pool uses SolPay after the update
                            ' just written.
                            Read_To_DataSet("SELECT * FROM [" & Shi & "] Where [UUID] = '" & Replace(NumDoc, "'", "''") & "'", Shi, DS)
                            ' The pool to distribute is SolPay minus SolD, rounded to
                            ' Users_Digits.
                            Y_SolPay = Math.Round(Val(DS.Tables(Shi).Rows(0)("SolPay").ToString) - Val(DS.Tables(Shi).Rows(0)("SolD").ToString), Users_Digits)
                            ' Each installment takes as much of the pool as it can. Pool 250 over
                            ' three payments of 100: row one gets CCode 100 with NumDoc 0 (pool
                            ' 150), row two the same (pool 50), row three gets CCode 50 with
                            ' NumDoc 2 (pool 0), and any further row gets CCode 0 with NumDoc 4. A
                            ' row whose Payment is 0 meets the >= test even with an empty pool and
                            ' gets NumDoc 0.
                            For I As Integer = 0 To DS.Tables("Stock_J").Rows.Count - 1
                                If Y_SolPay < Val(DS.Tables("Stock_J").Rows(I)("Payment").ToString) And Y_SolPay > 0 Then
                                    SS2 = "[CCode] = '" & Y_SolPay & "', [NumDoc] = 2"
                                    Y_SolPay = 0
                                ElseIf Y_SolPay >= Val(DS.Tables("Stock_J").Rows(I)("Payment").ToString) Then
                                    SS2 = "[CCode] = '" & Val(DS.Tables("Stock_J").Rows(I)("Payment").ToString) & "', [NumDoc] = 0"
                                    Y_SolPay = Y_SolPay - Val(DS.Tables("Stock_J").Rows(I)("Payment").ToString)
                                Else
                                    SS2 = "[CCode] = '0', [NumDoc] = 4"
                                End If
                                ' NumCode is placed unquoted, so the update matches it as a number
                                ' alongside the quoted NumInv.
                                UpDateData("Stock_J", SS2, " Where [NumInv] = '" & Replace(NumDoc, "'", "''") & "' And [NumCode] = " & DS.Tables("Stock_J").Rows(I)("NumCode").ToString)
                            Next
                        End If
                        DS.Tables("Stock_J").Clear()

                    ' For ACC_K documents NCustomer, not CodeInv, chooses the sign: NCustomer 0
                    ' adds Amount to SolPay when Cod is True, NCustomer 1 subtracts it.
                    Case 1
                        Select Case DS.Tables(Shi).Rows(0)("NCustomer").ToString
                            Case 0
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                            Case 1
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                        End Select
                        ' PP 1 stamps PDate (formatted with S_Date) and NumRec2 with D_UUID; any
                        ' other PP, such as -1, blanks both fields.
                        If PP = 1 Then
                            SS2 = SS2 & ", [PDate] = '" & Format(SDate, S_Date) & "', [NumRec2] = '" & Replace(D_UUID, "'", "''") & "'"
                        Else
                            SS2 = SS2 & ", [PDate] = '', [NumRec2] = ''"
                        End If
                        UpDateData(Shi, SS2, " Where [UUID] = '" & Replace(NumDoc, "'", "''") & "'")
                        ' UpDate_Doc_Balance runs only after SolPay has been written, so it works
                        ' on the updated document.
                        UpDate_Doc_Balance(NumDoc)
                    ' For Stock_L documents the change goes to SolD, and the signs are the reverse
                    ' of the ACC_K case: NCustomer 0 with Cod True subtracts.
                    Case 2
                        Select Case DS.Tables(Shi).Rows(0)("NCustomer").ToString
                            Case 0
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolD] = Round([SolD] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolD] = CAST([SolD] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolD] = Round([SolD] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolD] = CAST([SolD] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                            Case 1
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolD] = Round([SolD] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolD] = CAST([SolD] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        SS2 = "[SolD] = Round([SolD] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        SS2 = "[SolD] = CAST([SolD] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                        End Select
                        UpDateData(Shi, SS2, " Where [UUID] = '" & Replace(NumDoc, "'", "''") & "'")
                End Select
            End If
            ' The document table is cleared for every SType, including after the SType 0
            ' installment pass.
            DS.Tables(Shi).Clear()
            ' Only when the switch at the start happened is Check_DatabaseName called again with
            ' LData.
            If Ok Then
                Check_DatabaseName(LData, True)
            End If

        End If

    End Sub

    ''' <summary>
    ''' With Ok True it writes the shared Stock_A_* and Stock_B_* counters for SCode to Stock_A and
    ''' Stock_B and ignores X and DT3. With Ok False it folds row X of DT3 into those counters and
    ''' into the purchase (Pur*, B_Pur*) and sale (*Sale*) slots across three unit levels tied by
    ''' NumType1 and NumType2, returns SolRet, and hands over to UpDate_Stock_A_B. Example of the
    ''' level link: NumType1 12 and NumType2 10 make 2 level-one units equal 24 level-two and 240
    ''' level-three units.
    ''' </summary>
    Public Sub Str_UpDate_Stock_AB(SCode As String, Ok As Boolean, X As Integer, DT3 As DataTable, ByRef SolRet As Double)
        On Error Resume Next
        Dim S, S1 As String
        If Ok Then
            S = ""
            S1 = ""
            ' An empty Stock_A_Type2 makes the Stock_A update also zero its listed level-two price
            ' columns; an empty Stock_A_Type3 makes the Stock_B update zero its own listed
            ' columns.
            If Stock_A_Type2 = "" Then
                S = ", [LSale2] = 0, [OSale2] = 0, [WSale2] = 0, [ASale2] = 0, [PurF22] = 0, [Pur11] = 0, [Pur12] = 0, [Pur13] = 0, [Pur14] = 0, [Pur15] = 0, [Pur16] = 0"
            End If
            If Stock_A_Type3 = "" Then
                S1 = ", [LSale1] = 0, [OSale1] = 0, [WSale1] = 0, [ASale1] = 0, [PurF12] = 0, [Pur01] = 0, [Pur02] = 0, [Pur03] = 0, [Pur04] = 0, [Pur05] = 0, [Pur06] = 0"
            End If
            ' Stock_A receives the level-one and level-two counters plus Rased1 and Rased2, and
            ' Stock_B receives the level-three counters, which are held in the Stock_B_*1
            ' variables; no price slot other than the zeroed ones is written here.
            UpDateData("Stock_A", "[FNum1] = " & Stock_A_FNum1 & ", [FNum2] = " & Stock_A_FNum2 & ", [NumIn1] = " & Stock_A_NumIn1 & ", [NumIn2] = " & Stock_A_NumIn2 & ", [NumOut1] = " & Stock_A_NumOut1 & ", [NumOut2] = " & Stock_A_NumOut2 & ", [NumNow1] = " & Stock_A_NumNow1 & ", [NumNow2] = " & Stock_A_NumNow2 & ", [UFNum1] = " & Stock_A_UFNum1 & ", [UFNum2] = " & Stock_A_UFNum2 & ", [UNumIn1] = " & Stock_A_UNumIn1 & ", [UNumIn2] = " & Stock_A_UNumIn2 & ", [UNumOut1] = " & Stock_A_UNumOut1 & ", [UNumOut2] = " & Stock_A_UNumOut2 & ", [UNumNow1] = " & Stock_A_UNumNow1 & ", [UNumNow2] = " & Stock_A_UNumNow2 & ", [Rased1] = " & Stock_A_Rased1 & ", [Rased2] = " & Stock_A_Rased2 & S, " Where [Code] = '" & Replace(SCode, "'", "''") & "'")
            UpDateData("Stock_B", "[FNum1] = " & Stock_B_FNum1 & ", [NumIn1] = " & Stock_B_NumIn1 & ", [NumOut1] = " & Stock_B_NumOut1 & ", [NumNow1] = " & Stock_B_NumNow1 & ", [UFNum1] = " & Stock_B_UFNum1 & ", [UNumIn1] = " & Stock_B_UNumIn1 & ", [UNumOut1] = " & Stock_B_UNumOut1 & ", [UNumNow1] = " & Stock_B_UNumNow1 & S1, " Where [Code] = '" & Replace(SCode, "'", "''") & "'")
        Else
            Dim Vat As Integer = CInt(Val(DT3.Rows(X)("VAT").ToString))
            Dim CodeInv As Integer = CInt(Val(DT3.Rows(X)("CodeInv").ToString))
            ' Qty and Serial each add three columns of the line. Example: FQty 0, SQtyIn 5,
            ' SQtyOut 0 give Qty 5.
            Dim Qty As Double = Val(DT3.Rows(X)("FQty").ToString) + Val(DT3.Rows(X)("SQtyIn").ToString) + Val(DT3.Rows(X)("SQtyOut").ToString)
            Dim Serial As Double = Val(DT3.Rows(X)("FSerial").ToString) + Val(DT3.Rows(X)("SSerialIn").ToString) + Val(DT3.Rows(X)("SSerialOut").ToString)
            ' The StockAB row for SCode supplies RMoney, which chooses the price slot for
            ' CostPrice and for SolRet below.
            Read_To_DataSet("SELECT * FROM StockAB Where [Code] = '" & Replace(SCode, "'", "''") & "'", "StockAB", DS)
            ' MSolM is 1 when the line's Money equals E_Money; otherwise it is the E_SolM/D_SolM
            ' ratio in the direction Users_Check(33) selects. Example: E_SolM 1500 and D_SolM 1
            ' give 1500 under the true branch and 1/1500 under the false one.
            If DT3.Rows(X)("Money").ToString = DT3.Rows(X)("E_Money").ToString Then
                MSolM = 1
            Else
                If Users_Check(33) Then
                    MSolM = Val(DT3.Rows(X)("E_SolM").ToString) / Val(DT3.Rows(X)("D_SolM").ToString)
                Else
                    MSolM = Val(DT3.Rows(X)("D_SolM").ToString) / Val(DT3.Rows(X)("E_SolM").ToString)
                End If
            End If
            ' Read_StockAB runs after StockAB has been loaded into DS and before any price slot is
            ' read below.
            Read_StockAB(DS)
            ' SolRet starts at 0, so any path that does not set it hands back 0 to the caller.
            SolRet = 0
            ' RR is the line's CPrice in MSolM terms; it feeds the purchase slots and the SolRet
            ' margin.
            RR = Math.Round(Val(DT3.Rows(X)("CPrice").ToString) * MSolM, Users_Digits)
            ' CostPrice is not local to this method. It is UPrice for CodeInv 18 and 20 to 22, and
            ' 0 for the listed codes. Otherwise it is the slot picked by the item's RMoney (0 to 4
            ' map to 02 to 06), divided by MSolM. An RMoney outside 0 to 4 leaves CostPrice at 0.
            CostPrice = 0
            If (CodeInv >= 20 And CodeInv <= 22) Or CodeInv = 18 Then
                CostPrice = DT3.Rows(X)("UPrice").ToString
            ElseIf CodeInv = 0 Or CodeInv = 2 Or CodeInv = 4 Or CodeInv = 8 Or CodeInv = 10 Or CodeInv = 38 Or (CodeInv = 16 And Vat = 1) Or (CodeInv = 17 And Vat = 0) Or (DT3.Rows(X)("TypeE").ToString = "X" And CBool(DT3.Rows(X)("Gather").ToString)) Then
                CostPrice = 0
            ElseIf Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then 'MBase = A
                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                    CostPrice = Math.Round(Pur02 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                    CostPrice = Math.Round(Pur03 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                    CostPrice = Math.Round(Pur04 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                    CostPrice = Math.Round(Pur05 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                    CostPrice = Math.Round(Pur06 / MSolM, Users_Digits)
                End If
            ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then 'MBase = B
                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                    CostPrice = Math.Round(Pur12 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                    CostPrice = Math.Round(Pur13 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                    CostPrice = Math.Round(Pur14 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                    CostPrice = Math.Round(Pur15 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                    CostPrice = Math.Round(Pur16 / MSolM, Users_Digits)
                End If
            ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then 'MBase = C
                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                    CostPrice = Math.Round(B_Pur02 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                    CostPrice = Math.Round(B_Pur03 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                    CostPrice = Math.Round(B_Pur04 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                    CostPrice = Math.Round(B_Pur05 / MSolM, Users_Digits)
                ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                    CostPrice = Math.Round(B_Pur06 / MSolM, Users_Digits)
                End If
            End If
            ' And binds tighter than Or, so this inbound branch is taken for the first code list
            ' with TypeE other than X, or for the second list when TypeE is X and Gather is True.
            ' Codes 16 and 17 switch between inbound and outbound by Vat.
            If (CodeInv = 0 Or CodeInv = 2 Or CodeInv = 4 Or CodeInv = 10 Or CodeInv = 38 Or (CodeInv = 16 And Vat = 1) Or (CodeInv = 17 And Vat = 0)) And DT3.Rows(X)("TypeE").ToString <> "X" Or ((CodeInv = 1 Or CodeInv = 3 Or CodeInv = 5 Or CodeInv = 6 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 16 Or CodeInv = 39) And DT3.Rows(X)("TypeE").ToString = "X" And CBool(DT3.Rows(X)("Gather").ToString)) Then
                ' Send gates the booked counters and price slots; the U* counters after this block
                ' move whether or not Send is True.
                If DT3.Rows(X)("Send").ToString Then
                    ' Rased1 grows by (SFQty + SumIn) × MSolM and later serves as the numerator of
                    ' the weighted purchase price.
                    Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Val(DT3.Rows(X)("SFQty").ToString) + Val(DT3.Rows(X)("SumIn").ToString)) * MSolM, Users_Digits)
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then 'MBase = A
                        ' With Users_Check(11) True only the line's own level is counted, and R2
                        ' converts the other levels into level-one units. Example with NumType1 12
                        ' and NumType2 10: NumIn1 3, NumIn2 24 and all other counters 0 give R2 =
                        ' 3 + 24/12 = 5.
                        If Users_Check(11) Then
                            ' CodeInv 10 books into the FNum counters; every other inbound code
                            ' books into NumIn.
                            If CodeInv = 10 Then
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Qty, 3)
                            Else
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                            End If
                            R2 = Stock_A_NumIn1 + Stock_A_FNum1 + Stock_A_NumIn2 / Stock_A_NumType1 + Stock_A_FNum2 / Stock_A_NumType1 + Stock_B_NumIn1 / (Stock_A_NumType1 * Stock_A_NumType2) + Stock_B_FNum1 / (Stock_A_NumType1 * Stock_A_NumType2)
                        Else
                            If CodeInv = 10 Then
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Qty, 3)
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            Else
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            End If
                            R2 = Stock_A_NumIn1 + Stock_A_FNum1
                        End If
                        ' Purchase slots move only when UPrice is nonzero and CodeInv is none of
                        ' 2, 3, 6 or 8.
                        If Val(DT3.Rows(X)("UPrice").ToString) <> 0 And Not (CodeInv = 2 Or CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8) Then
                            ' Pur03 keeps the highest RR seen and Pur05 (below) the lowest, with 0
                            ' treated as unset. Example: Pur03 40 and RR 45 set Pur03 to 45, while
                            ' Pur05 40 stays 40.
                            If Pur03 <= RR Then
                                Pur03 = RR
                            End If
                            ' Mid counts from 1, so this checks the sixth character of the line's
                            ' RMoney; a shorter value yields an empty string and no slot is set.
                            ' Pur01 takes UPrice × MSolM, not RR.
                            If Not (CodeInv = 10) And Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                Pur01 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If CodeInv = 10 And Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                PurF12 = Math.Round(RR, Users_Digits)
                            End If
                            If Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                Pur02 = Math.Round(RR, Users_Digits)
                            End If
                            ' Pur04 is Rased1 over R2. Example: Rased1 600 and R2 5 give 120; R2 0
                            ' sets it to 0.
                            If R2 <> 0 Then
                                Pur04 = Math.Round(Stock_A_Rased1 / R2, Users_Digits)
                            Else
                                Pur04 = 0
                            End If
                            If Pur05 >= RR Or Pur05 = 0 Then
                                Pur05 = RR
                            End If
                            ' The other two levels are derived by dividing by NumType1 and then
                            ' NumType2. Example: Pur02 120 with NumType1 12 gives Pur12 10, and
                            ' NumType2 10 gives B_Pur02 1. The *06 slots are not touched here.
                            Pur11 = Math.Round(Pur01 / Stock_A_NumType1, Users_Digits)
                            Pur12 = Math.Round(Pur02 / Stock_A_NumType1, Users_Digits)
                            Pur13 = Math.Round(Pur03 / Stock_A_NumType1, Users_Digits)
                            Pur14 = Math.Round(Pur04 / Stock_A_NumType1, Users_Digits)
                            Pur15 = Math.Round(Pur05 / Stock_A_NumType1, Users_Digits)
                            If CodeInv = 10 Then
                                PurF22 = Math.Round(PurF12 / Stock_A_NumType1, Users_Digits)
                            End If
                            B_Pur01 = Math.Round(Pur11 / Stock_A_NumType2, Users_Digits)
                            B_Pur02 = Math.Round(Pur12 / Stock_A_NumType2, Users_Digits)
                            B_Pur03 = Math.Round(Pur13 / Stock_A_NumType2, Users_Digits)
                            B_Pur04 = Math.Round(Pur14 / Stock_A_NumType2, Users_Digits)
                            B_Pur05 = Math.Round(Pur15 / Stock_A_NumType2, Users_Digits)
                            If CodeInv = 10 Then
                                B_PurF12 = Math.Round(PurF22 / Stock_A_NumType2, Users_Digits)
                            End If
                        End If
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then 'MBase = B
                        ' For a level-two line R2 is in level-two units: level-one counters are
                        ' multiplied by NumType1 and level-three counters divided by NumType2.
                        If Users_Check(11) Then
                            If CodeInv = 10 Then
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Qty, 3)
                            Else
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                            End If
                            R2 = Stock_A_NumIn2 + Stock_A_FNum2 + Stock_A_NumIn1 * Stock_A_NumType1 + Stock_A_FNum1 * Stock_A_NumType1 + Stock_B_NumIn1 / Stock_A_NumType2 + Stock_B_FNum1 / Stock_A_NumType2
                        Else
                            If CodeInv = 10 Then
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Qty, 3)
                                ' Level one takes the line's Serial column rather than Qty divided
                                ' by NumType1, while level three takes Qty × NumType2.
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Serial, 3)
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + (Qty * Stock_A_NumType2), 3)
                            Else
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * Stock_A_NumType2), 3)
                            End If
                            R2 = Stock_A_NumIn2 + Stock_A_FNum2
                        End If
                        ' Same rules as the level-one case, but the level-two slots are set first;
                        ' Pur14 divides Rased1 by the level-two R2.
                        If Val(DT3.Rows(X)("UPrice").ToString) <> 0 And Not (CodeInv = 2 Or CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8) Then
                            If Pur13 <= RR Then
                                Pur13 = RR
                            End If
                            If Not (CodeInv = 10) And Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                Pur11 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If CodeInv = 10 And Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                PurF22 = Math.Round(RR, Users_Digits)
                            End If
                            If Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                Pur12 = Math.Round(RR, Users_Digits)
                            End If
                            If R2 <> 0 Then
                                Pur14 = Math.Round(Stock_A_Rased1 / R2, Users_Digits)
                            Else
                                Pur14 = 0
                            End If
                            If Pur15 >= RR Or Pur15 = 0 Then
                                Pur15 = RR
                            End If
                            ' Level one is derived by multiplying by NumType1 and level three by
                            ' dividing by NumType2. Example: Pur12 10 with NumType1 12 gives Pur02
                            ' 120.
                            Pur01 = Math.Round(Pur11 * Stock_A_NumType1, Users_Digits)
                            Pur02 = Math.Round(Pur12 * Stock_A_NumType1, Users_Digits)
                            Pur03 = Math.Round(Pur13 * Stock_A_NumType1, Users_Digits)
                            Pur04 = Math.Round(Pur14 * Stock_A_NumType1, Users_Digits)
                            Pur05 = Math.Round(Pur15 * Stock_A_NumType1, Users_Digits)
                            If CodeInv = 10 Then
                                PurF12 = Math.Round(PurF22 * Stock_A_NumType1, Users_Digits)
                            End If
                            B_Pur01 = Math.Round(Pur11 / Stock_A_NumType2, Users_Digits)
                            B_Pur02 = Math.Round(Pur12 / Stock_A_NumType2, Users_Digits)
                            B_Pur03 = Math.Round(Pur13 / Stock_A_NumType2, Users_Digits)
                            B_Pur04 = Math.Round(Pur14 / Stock_A_NumType2, Users_Digits)
                            B_Pur05 = Math.Round(Pur15 / Stock_A_NumType2, Users_Digits)
                            If CodeInv = 10 Then
                                B_PurF12 = Math.Round(PurF22 / Stock_A_NumType2, Users_Digits)
                            End If
                        End If
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then 'MBase = C
                        ' For a level-three line R2 is in level-three units, multiplying level-two
                        ' counters by NumType2 and level-one counters by NumType1 × NumType2.
                        If Users_Check(11) Then
                            If CodeInv = 10 Then
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Qty, 3)
                            Else
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                            End If
                            R2 = Stock_B_NumIn1 + Stock_B_FNum1 + Stock_A_NumIn2 * Stock_A_NumType2 + Stock_A_FNum2 * Stock_A_NumType2 + Stock_A_NumIn1 * Stock_A_NumType1 * Stock_A_NumType2 + Stock_A_FNum1 * Stock_A_NumType1 * Stock_A_NumType2
                        Else
                            If CodeInv = 10 Then
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Qty, 3)
                                ' Level two takes Serial and level one takes Serial divided by
                                ' NumType1.
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Serial, 3)
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Serial / Stock_A_NumType1, 3)
                            Else
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Serial / Stock_A_NumType1, 3)
                            End If
                            R2 = Stock_B_NumIn1 + Stock_B_FNum1
                        End If
                        ' The B_Pur slots are set first and the upper levels derived by
                        ' multiplying by NumType2 and then NumType1.
                        If Val(DT3.Rows(X)("UPrice").ToString) <> 0 And Not (CodeInv = 2 Or CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8) Then
                            If B_Pur03 <= RR Then
                                B_Pur03 = RR
                            End If
                            If Not (CodeInv = 10) And Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                B_Pur01 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If CodeInv = 10 And Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                B_PurF12 = Math.Round(RR, Users_Digits)
                            End If
                            If Mid(DT3.Rows(X)("RMoney").ToString, 6, 1) = "1" Then
                                B_Pur02 = Math.Round(RR, Users_Digits)
                            End If
                            If R2 <> 0 Then
                                B_Pur04 = Math.Round(Stock_A_Rased1 / R2, Users_Digits)
                            Else
                                B_Pur04 = 0
                            End If
                            If B_Pur05 >= RR Or B_Pur05 = 0 Then
                                B_Pur05 = RR
                            End If
                            Pur11 = Math.Round(B_Pur01 * Stock_A_NumType2, Users_Digits)
                            Pur12 = Math.Round(B_Pur02 * Stock_A_NumType2, Users_Digits)
                            Pur13 = Math.Round(B_Pur03 * Stock_A_NumType2, Users_Digits)
                            Pur14 = Math.Round(B_Pur04 * Stock_A_NumType2, Users_Digits)
                            Pur15 = Math.Round(B_Pur05 * Stock_A_NumType2, Users_Digits)
                            If CodeInv = 10 Then
                                PurF22 = Math.Round(B_PurF12 * Stock_A_NumType2, Users_Digits)
                            End If
                            Pur01 = Math.Round(Pur11 * Stock_A_NumType1, Users_Digits)
                            Pur02 = Math.Round(Pur12 * Stock_A_NumType1, Users_Digits)
                            Pur03 = Math.Round(Pur13 * Stock_A_NumType1, Users_Digits)
                            Pur04 = Math.Round(Pur14 * Stock_A_NumType1, Users_Digits)
                            Pur05 = Math.Round(Pur15 * Stock_A_NumType1, Users_Digits)
                            If CodeInv = 10 Then
                                PurF12 = Math.Round(PurF22 * Stock_A_NumType1, Users_Digits)
                            End If
                        End If
                    End If
                End If
                ' Under Users_Check(11) True only the line's level moves; the order of tests sends
                ' CodeInv 10 to the UF counters and other codes to UNumIn.
                If Users_Check(11) Then
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString And CodeInv <> 10 Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString And CodeInv <> 10 Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString And CodeInv <> 10 Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                    ElseIf Stock_A_Type1 = DT3.Rows(X)("Type").ToString And CodeInv = 10 Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Qty, 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString And CodeInv = 10 Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Qty, 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString And CodeInv = 10 Then
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Qty, 3)
                    End If
                Else
                    ' Under Users_Check(11) False the U counters mirror the booked ones across all
                    ' three levels using the same NumType and Serial conversions.
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString And CodeInv <> 10 Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + (Qty * Stock_A_NumType1), 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString And CodeInv <> 10 Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Serial, 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString And CodeInv <> 10 Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Serial, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Serial / Stock_A_NumType1, 3)
                    ElseIf Stock_A_Type1 = DT3.Rows(X)("Type").ToString And CodeInv = 10 Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Qty, 3)
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + (Qty * Stock_A_NumType1), 3)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString And CodeInv = 10 Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Qty, 3)
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Serial, 3)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString And CodeInv = 10 Then
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Qty, 3)
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Serial, 3)
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Serial / Stock_A_NumType1, 3)
                    End If
                End If
            ElseIf (CodeInv = 1 Or CodeInv = 3 Or CodeInv = 5 Or CodeInv = 6 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 39 Or (CodeInv = 16 And Vat = 0) Or (CodeInv = 17 And Vat = 1)) And DT3.Rows(X)("TypeE").ToString <> "X" Or ((CodeInv = 1 Or CodeInv = 3 Or CodeInv = 5 Or CodeInv = 6 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 16 Or CodeInv = 39) And DT3.Rows(X)("TypeE").ToString = "X" And Not CBool(DT3.Rows(X)("Gather").ToString)) Then
                If DT3.Rows(X)("Send").ToString Then
                    ' Rased2 grows by SumOut × MSolM and is the numerator of the average sale
                    ' slot.
                    Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Val(DT3.Rows(X)("SumOut").ToString) * MSolM, Users_Digits)
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then 'MBase = A
                        If Users_Check(11) Then
                            ' Outbound quantities have no FNum split; R1 converts the other levels
                            ' into level-one units when only the own level is counted.
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                            R1 = Stock_A_NumOut1 + Stock_A_NumOut2 / Stock_A_NumType1 + Stock_B_NumOut1 / (Stock_A_NumType1 * Stock_A_NumType2)
                        Else
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + (Qty * Stock_A_NumType1), 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            R1 = Stock_A_NumOut1
                        End If
                        ' Sale slots move only for a nonzero UPrice, CodeInv none of 3, 6, 8, 16
                        ' or 17, and TypeE other than X. LSale1 is the last price, OSale1 the
                        ' highest, WSale1 the lowest with 0 as unset, and ASale1 is Rased2 over
                        ' R1; the tests compare against the unrounded product while the stored
                        ' value is rounded.
                        If Val(DT3.Rows(X)("UPrice").ToString) <> 0 And Not (CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8 Or CodeInv = 16 Or CodeInv = 17) And DT3.Rows(X)("TypeE").ToString <> "X" Then
                            LSale1 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            If OSale1 <= (Val(DT3.Rows(X)("UPrice").ToString) * MSolM) Then
                                OSale1 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If WSale1 >= (Val(DT3.Rows(X)("UPrice").ToString) * MSolM) Or WSale1 = 0 Then
                                WSale1 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If R1 <> 0 Then
                                ASale1 = Math.Round(Stock_A_Rased2 / R1, Users_Digits)
                            Else
                                ASale1 = 0
                            End If
                            ' Level-two and level-three sale slots are derived by dividing by
                            ' NumType1 and then NumType2.
                            LSale2 = Math.Round(LSale1 / Stock_A_NumType1, Users_Digits)
                            OSale2 = Math.Round(OSale1 / Stock_A_NumType1, Users_Digits)
                            WSale2 = Math.Round(WSale1 / Stock_A_NumType1, Users_Digits)
                            ASale2 = Math.Round(ASale1 / Stock_A_NumType1, Users_Digits)
                            B_LSale1 = Math.Round(LSale2 / Stock_A_NumType2, Users_Digits)
                            B_OSale1 = Math.Round(OSale2 / Stock_A_NumType2, Users_Digits)
                            B_WSale1 = Math.Round(WSale2 / Stock_A_NumType2, Users_Digits)
                            B_ASale1 = Math.Round(ASale2 / Stock_A_NumType2, Users_Digits)
                        End If
                        ' SolRet is (RR minus the cost slot chosen by RMoney) × Qty, divided by
                        ' MSolM. Example: RR 150, Pur02 120, Qty 2, MSolM 1 give 60. This branch
                        ' does not change the Pur slots, so the cost is the slot as it stood
                        ' before this line; an RMoney outside "0" to "4" leaves SolRet at 0.
                        If Not ((CodeInv = 16) Or (CodeInv = 17)) And DT3.Rows(X)("TypeE").ToString <> "X" Then
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = Math.Round(((RR - Pur02) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                SolRet = Math.Round(((RR - Pur03) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                SolRet = Math.Round(((RR - Pur04) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                SolRet = Math.Round(((RR - Pur05) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                SolRet = Math.Round(((RR - Pur06) * Qty) / MSolM, Users_Digits)
                            End If
                        End If
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then 'MBase = B
                        If Users_Check(11) Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                            ' For a level-two line R1 is in level-two units.
                            R1 = Stock_A_NumOut2 + Stock_A_NumOut1 * Stock_A_NumType1 + Stock_B_NumOut1 / Stock_A_NumType2
                        Else
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Serial, 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * Stock_A_NumType2), 3)
                            R1 = Stock_A_NumOut2
                        End If
                        ' Level-two sale slots are set first, then level one multiplies by
                        ' NumType1 and level three divides by NumType2.
                        If Val(DT3.Rows(X)("UPrice").ToString) <> 0 And Not (CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8 Or CodeInv = 16 Or CodeInv = 17) And DT3.Rows(X)("TypeE").ToString <> "X" Then
                            LSale2 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            If OSale2 <= (Val(DT3.Rows(X)("UPrice").ToString) * MSolM) Then
                                OSale2 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If WSale2 >= (Val(DT3.Rows(X)("UPrice").ToString) * MSolM) Or WSale2 = 0 Then
                                WSale2 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If R1 <> 0 Then
                                ASale2 = Math.Round(Stock_A_Rased2 / R1, Users_Digits)
                            Else
                                ASale2 = 0
                            End If
                            LSale1 = Math.Round(LSale2 * Stock_A_NumType1, Users_Digits)
                            OSale1 = Math.Round(OSale2 * Stock_A_NumType1, Users_Digits)
                            WSale1 = Math.Round(WSale2 * Stock_A_NumType1, Users_Digits)
                            ASale1 = Math.Round(ASale2 * Stock_A_NumType1, Users_Digits)
                            B_LSale1 = Math.Round(LSale2 / Stock_A_NumType2, Users_Digits)
                            B_OSale1 = Math.Round(OSale2 / Stock_A_NumType2, Users_Digits)
                            B_WSale1 = Math.Round(WSale2 / Stock_A_NumType2, Users_Digits)
                            B_ASale1 = Math.Round(ASale2 / Stock_A_NumType2, Users_Digits)
                        End If
                        ' The same margin as the level-one case, measured against the level-two
                        ' purchase slots.
                        If Not ((CodeInv = 16) Or (CodeInv = 17)) And DT3.Rows(X)("TypeE").ToString <> "X" Then
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = Math.Round(((RR - Pur12) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                SolRet = Math.Round(((RR - Pur13) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                SolRet = Math.Round(((RR - Pur14) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                SolRet = Math.Round(((RR - Pur15) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                SolRet = Math.Round(((RR - Pur16) * Qty) / MSolM, Users_Digits)
                            End If
                        End If
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then 'MBase = C
                        If Users_Check(11) Then
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                            ' For a level-three line R1 is in level-three units.
                            R1 = Stock_B_NumOut1 + Stock_A_NumOut2 * Stock_A_NumType2 + Stock_A_NumOut1 * Stock_A_NumType1 * Stock_A_NumType2
                        Else
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Serial, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Serial / Stock_A_NumType1, 3)
                            R1 = Stock_B_NumOut1
                        End If
                        ' The B_ sale slots are set first and the upper levels derived by
                        ' multiplying by NumType2 and then NumType1.
                        If Val(DT3.Rows(X)("UPrice").ToString) <> 0 And Not (CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8 Or CodeInv = 16 Or CodeInv = 17) And DT3.Rows(X)("TypeE").ToString <> "X" Then
                            B_LSale1 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            If B_OSale1 <= (Val(DT3.Rows(X)("UPrice").ToString) * MSolM) Then
                                B_OSale1 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If B_WSale1 >= (Val(DT3.Rows(X)("UPrice").ToString) * MSolM) Or B_WSale1 = 0 Then
                                B_WSale1 = Math.Round(Val(DT3.Rows(X)("UPrice").ToString) * MSolM, Users_Digits)
                            End If
                            If R1 <> 0 Then
                                B_ASale1 = Math.Round(Stock_A_Rased2 / R1, Users_Digits)
                            Else
                                B_ASale1 = 0
                            End If
                            LSale2 = Math.Round(B_LSale1 * Stock_A_NumType2, Users_Digits)
                            OSale2 = Math.Round(B_OSale1 * Stock_A_NumType2, Users_Digits)
                            WSale2 = Math.Round(B_WSale1 * Stock_A_NumType2, Users_Digits)
                            ASale2 = Math.Round(B_ASale1 * Stock_A_NumType2, Users_Digits)
                            LSale1 = Math.Round(LSale2 * Stock_A_NumType1, Users_Digits)
                            OSale1 = Math.Round(OSale2 * Stock_A_NumType1, Users_Digits)
                            WSale1 = Math.Round(WSale2 * Stock_A_NumType1, Users_Digits)
                            ASale1 = Math.Round(ASale2 * Stock_A_NumType1, Users_Digits)
                        End If
                        ' The same margin measured against the B_Pur slots.
                        If Not ((CodeInv = 16) Or (CodeInv = 17)) And DT3.Rows(X)("TypeE").ToString <> "X" Then
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = Math.Round(((RR - B_Pur02) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                SolRet = Math.Round(((RR - B_Pur03) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                SolRet = Math.Round(((RR - B_Pur04) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                SolRet = Math.Round(((RR - B_Pur05) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                SolRet = Math.Round(((RR - B_Pur06) * Qty) / MSolM, Users_Digits)
                            End If
                        End If
                    End If
                End If
                ' The U out counters move regardless of Send; unlike the inbound case there is no
                ' CodeInv 10 split.
                If Users_Check(11) Then
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                    End If
                Else
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + (Qty * Stock_A_NumType1), 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Serial, 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Serial, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Serial / Stock_A_NumType1, 3)
                    End If
                End If
            ElseIf CodeInv = 18 Then
                If DT3.Rows(X)("Send").ToString Then
                    If Qty > 0 Then
                        If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                        ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                        ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                        End If
                    ElseIf Qty < 0 Then
                        If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Math.Abs(Qty), 3)
                        ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Math.Abs(Qty), 3)
                        ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Math.Abs(Qty), 3)
                        End If
                    End If
                End If
                ' The matching U counter takes the same adjustment whether or not Send is True.
                If Qty > 0 Then
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                    End If
                ElseIf Qty < 0 Then
                    If Stock_A_Type1 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Math.Abs(Qty), 3)
                    ElseIf Stock_A_Type2 = DT3.Rows(X)("Type").ToString Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Math.Abs(Qty), 3)
                    ElseIf Stock_A_Type3 = DT3.Rows(X)("Type").ToString Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Math.Abs(Qty), 3)
                    End If
                End If
            End If
            ' With Send, the margin is put back into MSolM terms before being added to
            ' Stock_A_SolRet, and each level's stock on hand is recomputed as In + F - Out.
            ' Example: NumIn1 10, FNum1 5, NumOut1 4 give NumNow1 11.
            If DT3.Rows(X)("Send").ToString Then
                Stock_A_SolRet = Math.Round(Stock_A_SolRet + (SolRet * MSolM), Users_Digits)
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
            End If
            ' The U on-hand figures are recomputed for every line, since their counters move
            ' whether or not Send is True.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
            ' DS.Clear empties every table in the shared DataSet, not just StockAB.
            DS.Clear()
            ' The updated totals are handed to UpDate_Stock_A_B only at the end, after every
            ' counter and slot for this line has been set.
            UpDate_Stock_A_B(SCode)
        End If
    End Sub

    ''' <summary>
    ''' Adds the pre-summed S_* columns of row X of DT2 to the shared counters, picking the level by
    ''' comparing the row's Type with its own Type1, Type2 and Type3 columns, recomputes on-hand
    ''' figures and writes them through Str_UpDate_Stock_AB with Ok True. The literal 0 passed for
    ''' the ByRef SolRet receives nothing back, since the Ok True path never sets it.
    ''' </summary>
    Public Sub Str_Add_Items_Balance(SCode As String, X As Integer, DT2 As DataTable)
        On Error Resume Next
        ' Rased1 and Rased2 take the summed money columns as stored, without the MSolM factor that
        ' Str_UpDate_Stock_AB applies per line.
        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Val(DT2.Rows(X)("S_SFQty").ToString), Users_Digits)
        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Val(DT2.Rows(X)("S_SumIn").ToString), Users_Digits)
        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Val(DT2.Rows(X)("S_SumOut").ToString), Users_Digits)
        ' The level is chosen by DT2's own Type1 to Type3 columns, not by the Stock_A_Type
        ' variables used in Str_UpDate_Stock_AB.
        If DT2.Rows(X)("Type").ToString = DT2.Rows(X)("Type1").ToString Then
            ' With Users_Check(11) True only the matching level's six counters move.
            If Users_Check(11) Then
                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Val(DT2.Rows(X)("S_FQty").ToString), 3)
                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Val(DT2.Rows(X)("S_SQtyIn").ToString), 3)
                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Val(DT2.Rows(X)("S_SQtyOut").ToString), 3)
                Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Val(DT2.Rows(X)("S_UFQty").ToString), 3)
                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Val(DT2.Rows(X)("S_USQtyIn").ToString), 3)
                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Val(DT2.Rows(X)("S_USQtyOut").ToString), 3)
            Else
                ' With Users_Check(11) False each level-one sum is mirrored to level two ×
                ' NumType1 and level three × NumType1 × NumType2. Example: S_SQtyIn 2 with
                ' NumType1 12 and NumType2 10 adds 2, 24 and 240.
                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Val(DT2.Rows(X)("S_FQty").ToString), 3)
                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + (Val(DT2.Rows(X)("S_FQty").ToString) * Stock_A_NumType1), 3)
                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + (Val(DT2.Rows(X)("S_FQty").ToString) * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Val(DT2.Rows(X)("S_SQtyIn").ToString), 3)
                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Val(DT2.Rows(X)("S_SQtyIn").ToString) * Stock_A_NumType1), 3)
                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Val(DT2.Rows(X)("S_SQtyIn").ToString) * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Val(DT2.Rows(X)("S_SQtyOut").ToString), 3)
                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + (Val(DT2.Rows(X)("S_SQtyOut").ToString) * Stock_A_NumType1), 3)
                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Val(DT2.Rows(X)("S_SQtyOut").ToString) * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Val(DT2.Rows(X)("S_UFQty").ToString), 3)
                Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + (Val(DT2.Rows(X)("S_UFQty").ToString) * Stock_A_NumType1), 3)
                Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + (Val(DT2.Rows(X)("S_UFQty").ToString) * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Val(DT2.Rows(X)("S_USQtyIn").ToString), 3)
                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + (Val(DT2.Rows(X)("S_USQtyIn").ToString) * Stock_A_NumType1), 3)
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Val(DT2.Rows(X)("S_USQtyIn").ToString) * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Val(DT2.Rows(X)("S_USQtyOut").ToString), 3)
                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + (Val(DT2.Rows(X)("S_USQtyOut").ToString) * Stock_A_NumType1), 3)
                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Val(DT2.Rows(X)("S_USQtyOut").ToString) * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
            End If
        ElseIf DT2.Rows(X)("Type").ToString = DT2.Rows(X)("Type2").ToString Then
            If Users_Check(11) Then
                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Val(DT2.Rows(X)("S_FQty").ToString), 3)
                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Val(DT2.Rows(X)("S_SQtyIn").ToString), 3)
                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Val(DT2.Rows(X)("S_SQtyOut").ToString), 3)
                Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Val(DT2.Rows(X)("S_UFQty").ToString), 3)
                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Val(DT2.Rows(X)("S_USQtyIn").ToString), 3)
                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Val(DT2.Rows(X)("S_USQtyOut").ToString), 3)
            Else
                ' For a level-two row, level one takes the S_*Serial columns and level three takes
                ' the quantity × NumType2.
                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Val(DT2.Rows(X)("S_FQty").ToString), 3)
                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Val(DT2.Rows(X)("S_FSerial").ToString), 3)
                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + (Val(DT2.Rows(X)("S_FQty").ToString) * Stock_A_NumType2), 3)
                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Val(DT2.Rows(X)("S_SQtyIn").ToString), 3)
                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Val(DT2.Rows(X)("S_SSerialIn").ToString), 3)
                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Val(DT2.Rows(X)("S_SQtyIn").ToString) * Stock_A_NumType2), 3)
                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Val(DT2.Rows(X)("S_SQtyOut").ToString), 3)
                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Val(DT2.Rows(X)("S_SSerialOut").ToString), 3)
                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Val(DT2.Rows(X)("S_SQtyOut").ToString) * Stock_A_NumType2), 3)
                Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Val(DT2.Rows(X)("S_UFQty").ToString), 3)
                Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Val(DT2.Rows(X)("S_UFSerial").ToString), 3)
                Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + (Val(DT2.Rows(X)("S_UFQty").ToString) * Stock_A_NumType2), 3)
                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Val(DT2.Rows(X)("S_USQtyIn").ToString), 3)
                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Val(DT2.Rows(X)("S_USSerialIn").ToString), 3)
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Val(DT2.Rows(X)("S_USQtyIn").ToString) * Stock_A_NumType2), 3)
                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Val(DT2.Rows(X)("S_USQtyOut").ToString), 3)
                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Val(DT2.Rows(X)("S_USSerialOut").ToString), 3)
                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Val(DT2.Rows(X)("S_USQtyOut").ToString) * Stock_A_NumType2), 3)
            End If
        ElseIf DT2.Rows(X)("Type").ToString = DT2.Rows(X)("Type3").ToString Then
            If Users_Check(11) Then
                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Val(DT2.Rows(X)("S_FQty").ToString), 3)
                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Val(DT2.Rows(X)("S_SQtyIn").ToString), 3)
                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Val(DT2.Rows(X)("S_SQtyOut").ToString), 3)
                Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Val(DT2.Rows(X)("S_UFQty").ToString), 3)
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Val(DT2.Rows(X)("S_USQtyIn").ToString), 3)
                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Val(DT2.Rows(X)("S_USQtyOut").ToString), 3)
            Else
                ' For a level-three row, level two takes the S_*Serial columns and level one takes
                ' them divided by NumType1.
                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Val(DT2.Rows(X)("S_FQty").ToString), 3)
                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Val(DT2.Rows(X)("S_FSerial").ToString), 3)
                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + (Val(DT2.Rows(X)("S_FSerial").ToString) / Stock_A_NumType1), 3)
                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Val(DT2.Rows(X)("S_SQtyIn").ToString), 3)
                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Val(DT2.Rows(X)("S_SSerialIn").ToString), 3)
                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + (Val(DT2.Rows(X)("S_SSerialIn").ToString) / Stock_A_NumType1), 3)
                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Val(DT2.Rows(X)("S_SQtyOut").ToString), 3)
                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Val(DT2.Rows(X)("S_SSerialOut").ToString), 3)
                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + (Val(DT2.Rows(X)("S_SSerialOut").ToString) / Stock_A_NumType1), 3)
                Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Val(DT2.Rows(X)("S_UFQty").ToString), 3)
                Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Val(DT2.Rows(X)("S_UFSerial").ToString), 3)
                Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + (Val(DT2.Rows(X)("S_UFSerial").ToString) / Stock_A_NumType1), 3)
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Val(DT2.Rows(X)("S_USQtyIn").ToString), 3)
                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Val(DT2.Rows(X)("S_USSerialIn").ToString), 3)
                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + (Val(DT2.Rows(X)("S_USSerialIn").ToString) / Stock_A_NumType1), 3)
                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Val(DT2.Rows(X)("S_USQtyOut").ToString), 3)
                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Val(DT2.Rows(X)("S_USSerialOut").ToString), 3)
                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + (Val(DT2.Rows(X)("S_USSerialOut").ToString) / Stock_A_NumType1), 3)
            End If
        End If
        ' On-hand figures are In + F - Out per level, recomputed here because the write below
        ' sends the counters as they stand.
        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
        Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
        Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
        Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
        ' With Ok True only the Stock_A and Stock_B writes run, so X and DT2 are passed through
        ' unused.
        Str_UpDate_Stock_AB(SCode, True, X, DT2, 0)
    End Sub

End Module
