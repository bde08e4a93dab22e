' Posts amounts to account balances and to the paid totals of documents, all through the one
' DataSet held at module level. Make_HR and Make_HR_A convert an amount into each account's own
' currency, using a rate read from Stock_D for the same UUID. They add it to the Maden or Daen
' side, then follow CodeR upward and update every ancestor account the same way. Ins_To_Pay
' converts a payment to a document's rate and moves its SolPay or SolD. For Stock_F documents it
' spreads the paid total over the Stock_J instalments, and it inserts or deletes a Stock_I link
' row. Each method loads named tables into DS and clears them, so the methods share the same rows
' while they run.
Partial Module Module04
    ''' <summary>
    ''' Shared by all three methods, which load named tables into it and clear them after use.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Walks from SCode up the ACC_A tree and updates each account it reaches; a missing account
    ''' ends the walk with a result of 0.
    ''' </summary>
    Public Function Make_HR(Soler As Double, SolM As Double, Money As String, Cod As Boolean, SCode As String, UUID As String, SDate As Date) As Double
        ' A runtime error skips to the next statement, so a failed read or conversion leaves the
        ' variable at its earlier value and the loop goes on.
        On Error Resume Next

        Dim CrdType As String, CrdNType As String

        Dim NCode As String = SCode
        ' An empty CodeR marks the top of the tree and ends the walk.
        While NCode <> ""
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & NCode & "'", "ACC_A", DS)
            ' MSolM is reset to the caller's rate for every account, so when no Stock_D rate is
            ' found the conversion factor below is SolM/SolM = 1.
            MSolM = SolM
            If DS.Tables.Contains("ACC_A") AndAlso DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim Rased As Double, Bak As Double

                Dim Sol As Double = DS.Tables("ACC_A").Rows(0).Item("Sol").ToString
                Dim Daen As Double = DS.Tables("ACC_A").Rows(0).Item("Daen").ToString
                Dim Maden As Double = DS.Tables("ACC_A").Rows(0).Item("Maden").ToString

                If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> Money Then
                    ' When the account keeps its balance in another currency, Add_Money_To_Stock_D
                    ' is called for that currency and UUID, and the rate is then read from the
                    ' Stock_D row with CodeB 'BB' for that currency and UUID.
                    Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("ACC_A").Rows(0).Item("Money").ToString, False)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'BB' And [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "' And [NumInv] = '" & UUID & "'", "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                    ' Users_Check(33) chooses the direction the rates are applied in: with Soler
                    ' 100, SolM 2 and MSolM 4 it gives 100*2/4 = 50, otherwise 100/2*4 = 200.
                    If Users_Check(33) Then
                        Bak = Math.Round(Soler * SolM / MSolM, Users_Digits)
                    Else
                        Bak = Math.Round(Soler / SolM * MSolM, Users_Digits)
                    End If
                Else
                    ' Same currency: the amount is used as is, only rounded to Users_Digits.
                    Bak = Math.Round(Soler, Users_Digits)
                End If

                ' Cod true posts to the Maden side, false to the Daen side.
                If Cod Then
                    Maden = Math.Round(Maden + Bak, Users_Digits)
                Else
                    Daen = Math.Round(Daen + Bak, Users_Digits)
                End If

                ' Rased is the size of the gap, and the labels from BalanceType1/BalanceType2
                ' record which side is larger: index 2 for Maden, 3 for Daen, blank when equal.
                ' Maden 300 and Daen 100 give Rased 200 with index 2.
                If Maden > Daen Then
                    Rased = Math.Round(Maden - Daen, Users_Digits)
                    CrdType = BalanceType1(2)
                    CrdNType = BalanceType2(2)
                ElseIf Maden < Daen Then
                    Rased = Math.Round(Daen - Maden, Users_Digits)
                    CrdType = BalanceType1(3)
                    CrdNType = BalanceType2(3)
                Else
                    Rased = 0
                    CrdType = ""
                    CrdNType = ""
                End If

                ' Bak is derived from Sol and the new Rased: with Sol 1000 and Rased 200 it is 800
                ' when Maden leads and 1200 when Daen leads; with Sol -1000 it is -800 and 800.
                ' When Sol is 0 or the sides are equal, Bak is |Sol| if Rased is 0, else 0.
                If Maden > Daen And Sol > 0 Then
                    Bak = Math.Round(Math.Abs(Sol) - Rased, Users_Digits)
                ElseIf Maden < Daen And Sol > 0 Then
                    Bak = Math.Round(Sol + Rased, Users_Digits)
                ElseIf Maden > Daen And Sol < 0 Then
                    Bak = Math.Round(Sol + Rased, Users_Digits)
                ElseIf Maden < Daen And Sol < 0 Then
                    Bak = Math.Round(Math.Abs(Sol) - Rased, Users_Digits)
                Else
                    If Rased = 0 Then
                        Bak = Math.Round(Math.Abs(Sol), Users_Digits)
                    Else
                        Bak = 0
                    End If
                End If

                ' Writes this account's new totals and balance before moving to its parent, so
                ' each account in the chain is updated in its own statement.
                UpDateData("ACC_A", "[Bak] = " & Bak & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased _
                           & ", [SRased] = '" & CrdType & "', [SRasedE] = '" & CrdNType & "'", " Where [Code] = '" & NCode & "'")
                ' Only the starting account's Bak becomes the result; ancestors do not change it.
                If SCode = NCode Then Make_HR = Bak
                ' CodeR must be read before DS.Clear, which empties the row it comes from.
                NCode = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
                DS.Clear()
            Else
                DS.Clear()
                ' A code with no ACC_A row ends the walk and makes the result 0, even when the
                ' starting account was already updated.
                Make_HR = 0
                Exit Function
            End If
        End While
    End Function

    ''' <summary>
    ''' Same chain walk and currency conversion as Make_HR but over ACC_B, with a signed balance
    ''' that includes FRased and no Bak written.
    ''' </summary>
    Public Sub Make_HR_A(Soler As Double, SolM As Double, Money As String, Cod As Boolean, SCode As String, UUID As String, SDate As Date)
        On Error Resume Next

        Dim CrdType As String, CrdNType As String

        Dim NCode As String = SCode
        While NCode <> ""
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & NCode & "'", "ACC_B", DS)
            MSolM = SolM
            If DS.Tables.Contains("ACC_B") AndAlso DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim FRased As Double, Rased As Double

                Dim Daen As Double = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
                Dim Maden As Double = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
                FRased = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString

                Dim Bak As Double
                If DS.Tables("ACC_B").Rows(0).Item("Money").ToString <> Money Then
                    Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("ACC_B").Rows(0).Item("Money").ToString, False)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'BB' And [Money] = '" & DS.Tables("ACC_B").Rows(0).Item("Money").ToString & "' And [NumInv] = '" & UUID & "'", "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                    If Users_Check(33) Then
                        Bak = Math.Round(Soler * SolM / MSolM, Users_Digits)
                    Else
                        Bak = Math.Round(Soler / SolM * MSolM, Users_Digits)
                    End If
                Else
                    Bak = Math.Round(Soler, Users_Digits)
                End If

                If Cod Then
                    Maden = Math.Round(Maden + Bak, Users_Digits)
                Else
                    Daen = Math.Round(Daen + Bak, Users_Digits)
                End If

                ' Rased keeps its sign here: FRased 50, Maden 100 and Daen 200 give -50, which
                ' selects index 3. A positive result selects index 2, and zero writes blank
                ' labels.
                Rased = Math.Round(FRased + Maden - Daen, Users_Digits)
                If Math.Round(FRased + Maden - Daen, Users_Digits) > 0 Then
                    CrdType = BalanceType1(2)
                    CrdNType = BalanceType2(2)
                ElseIf Math.Round(FRased + Maden - Daen, Users_Digits) < 0 Then
                    CrdType = BalanceType1(3)
                    CrdNType = BalanceType2(3)
                Else
                    Rased = 0
                    CrdType = ""
                    CrdNType = ""
                End If

                UpDateData("ACC_B", "[Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased _
                           & ", [SRased] = '" & CrdType & "', [SRasedE] = '" & CrdNType & "'", " Where [Code] = '" & NCode & "'")
                NCode = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
                DS.Clear()
            Else
                DS.Clear()
                ' A missing ACC_B row ends the walk; accounts already visited stay updated.
                Exit Sub
            End If
        End While
    End Sub

    ''' <summary>
    ''' Applies a payment to document NumDoc or takes it back. PP multiplies the amount; PP = 1
    ''' inserts the Stock_I link, and any other value deletes it and, for ACC_K, clears PDate and
    ''' NumRec2.
    ''' </summary>
    Public Sub Ins_To_Pay(Amount As Double, SType As Byte, NumDoc As String, Cod As Boolean, SolM As Double, INumCode As String, D_UUID As String, SDate As Date, PP As Integer)
        On Error Resume Next

        ' An empty document id or a zero amount does nothing.
        If NumDoc <> "" And Amount <> 0 Then
            Dim TabName As String = "", TabName2 As String = "", TabName3 As String = "", Sql2 As String = ""

            If SType = 0 Then
                TabName = "Stock_F"
            ElseIf SType = 1 Then
                TabName = "ACC_K"
            ElseIf SType = 2 Then
                TabName = "Stock_L"
            End If

            ' When the document lives in another database, the connection is switched to INumCode
            ' here and set back to DataName at the end.
            If DataName <> INumCode And INumCode <> "" Then Check_DatabaseName(INumCode, True)

            Read_To_DataSet("SELECT * FROM [" & TabName & "] Where [UUID] = '" & NumDoc & "'", TabName, DS)
            If DS.Tables(TabName).Rows.Count > 0 Then
                If SType = 1 Then
                    TabName3 = DS.Tables(TabName).Rows(0).Item("NumDoc").ToString
                Else
                    TabName3 = DS.Tables(TabName).Rows(0).Item("NumInv").ToString
                End If
                TabName2 = DS.Tables(TabName).Rows(0).Item("NoInv").ToString
                ' A document paid while it is saved (a POS sale's cash lines) has no rate written
                ' yet: it is paid at the rate of its own lines.
                Dim DocSolM As Double = Val(DS.Tables(TabName).Rows(0).Item("SolM").ToString)
                If DocSolM = 0 Then DocSolM = SolM
                ' The ratio turns the payment into the document's rate; Val gives 0 for a blank
                ' rate, which is handled above. With SolM 2 and DocSolM 4 the ratio is 0.5 when
                ' Users_Check(33) is set and 2 otherwise.
                If Users_Check(33) Then
                    SolM = SolM / DocSolM
                Else
                    SolM = DocSolM / SolM
                End If

                ' PP carries the sign: Amount 100 at ratio 0.5 with PP -1 becomes -50, so the
                ' update below moves SolPay back the other way.
                Amount = Math.Round(Amount * SolM * PP, Users_Digits)

                Select Case (SType)
                    Case 0
                        ' The CodeInv group sets the direction: in the first group Cod adds to
                        ' SolPay, in the second it subtracts.
                        Select Case (DS.Tables(TabName).Rows(0).Item("CodeInv").ToString)
                            Case 1, 2, 5, 7, 24, 25, 32, 35, 36
                                If Cod Then
                                    ' DatabaseType 1 uses Round(); the other SQL dialect casts to
                                    ' DECIMAL(12, Users_Digits) to keep the same number of digits.
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                            Case 0, 3, 4, 6, 8, 23, 26, 33, 34, 37
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                        End Select
                        UpDateData(TabName, Sql2, " Where [UUID] = '" & NumDoc & "'")

                        ' After SolPay changes, SolPay minus SolD is spread over the document's
                        ' Stock_J instalments in NumCode order.
                        Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & NumDoc & "' Order By [NumCode]", "Stock_J", DS)

                        If DS.Tables("Stock_J").Rows.Count > 0 Then
                            Dim MAmount As Double = 0

                            Read_To_DataSet("SELECT * FROM [" & TabName & "] Where [UUID] = '" & NumDoc & "'", TabName, DS)

                            ' The document row is read again so MAmount includes the payment just
                            ' written.
                            MAmount = Math.Round(Val(DS.Tables(TabName).Rows(0).Item("SolPay").ToString) - Val(DS.Tables(TabName).Rows(0).Item("SolD").ToString), Users_Digits)

                            For I As Integer = 0 To DS.Tables("Stock_J").Rows.Count - 1

                                ' Each instalment is marked full (NumDoc 0, CCode = its Payment),
                                ' partly paid (2, CCode = what is left) or unpaid (4, CCode 0).
                                ' With 250 available and payments of 100, 100 and 100, the rows
                                ' get 100/0, 100/0 and 50/2.
                                If MAmount < Val(DS.Tables("Stock_J").Rows(I).Item("Payment").ToString) And MAmount > 0 Then
                                    Sql2 = "[CCode] = '" & MAmount & "', [NumDoc] = 2"
                                    MAmount = 0
                                ElseIf MAmount >= Val(DS.Tables("Stock_J").Rows(I).Item("Payment").ToString) Then
                                    Sql2 = "[CCode] = '" & Val(DS.Tables("Stock_J").Rows(I).Item("Payment").ToString) & "', [NumDoc] = 0"
                                    MAmount -= Val(DS.Tables("Stock_J").Rows(I).Item("Payment").ToString)
                                Else
                                    Sql2 = "[CCode] = '0', [NumDoc] = 4"
                                End If

                                UpDateData("Stock_J", Sql2, " Where [NumInv] = '" & NumDoc & "' And [NumCode] = " & DS.Tables("Stock_J").Rows(I).Item("NumCode").ToString)
                            Next I
                        End If
                        DS.Tables("Stock_J").Clear()
                    Case 1
                        ' For ACC_K, NCustomer 0 or 1 decides whether Cod adds to or subtracts
                        ' from SolPay.
                        Select Case (DS.Tables(TabName).Rows(0).Item("NCustomer").ToString)
                            Case 0
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                            Case 1
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolPay] = Round([SolPay] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolPay] = CAST([SolPay] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                        End Select
                        ' Recording stamps the pay date, formatted with S_Date, and the paying
                        ' document D_UUID; any other PP blanks both.
                        If PP = 1 Then
                            Sql2 &= ", [PDate] = '" & Format(SDate, S_Date) & "', [NumRec2] = '" & D_UUID & "'"
                        Else
                            Sql2 &= ", [PDate] = '', [NumRec2] = ''"
                        End If
                        UpDateData(TabName, Sql2, " Where [UUID] = '" & NumDoc & "'")
                        UpDate_Doc_Balance(NumDoc)
                    Case 2
                        ' For Stock_L the amount moves SolD instead of SolPay, in the reverse
                        ' direction to ACC_K for the same NCustomer and Cod.
                        Select Case (DS.Tables(TabName).Rows(0).Item("NCustomer").ToString)
                            Case 0
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolD] = Round([SolD] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolD] = CAST([SolD] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolD] = Round([SolD] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolD] = CAST([SolD] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                            Case 1
                                If Cod Then
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolD] = Round([SolD] + " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolD] = CAST([SolD] + " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                Else
                                    If DatabaseType = 1 Then
                                        Sql2 = "[SolD] = Round([SolD] - " & Amount & ", " & Users_Digits & ")"
                                    Else
                                        Sql2 = "[SolD] = CAST([SolD] - " & Amount & " AS DECIMAL(12, " & Users_Digits & "))"
                                    End If
                                End If
                        End Select
                        UpDateData(TabName, Sql2, " Where [UUID] = '" & NumDoc & "'")
                End Select
                ' A Stock_I row with Num -21 links the document to the paying D_UUID, with the
                ' current DataName in Note; any other PP deletes that same row.
                If PP = 1 Then
                    InsertData("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                                             "'" & NumDoc & "', -21, '" & D_UUID & "', 0, '" & DataName & "'")
                Else
                    DeleteData("Stock_I", " Where [Num] = -21 And SDesc = '" & D_UUID & "' And I_UUID = '" & NumDoc & "'")
                End If
            End If
            ' Runs even when no document row was found, so the table is emptied either way.
            DS.Tables(TabName).Clear()
            If DataName <> INumCode And INumCode <> "" Then GeneralConnection(DataName, False)
        End If
    End Sub

End Module
