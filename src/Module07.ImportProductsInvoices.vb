' Copies employee, product and invoice records from rows read with tRead_To_DataSet into records
' looked up with Read_To_DataSet, one source row at a time. Each routine chooses its source query
' from Oky, the Checks flags and tDatabaseType, and loads each row into shared arrays with
' Read_To_Memory. It then looks the row's UUID up in DS to decide between creating an empty record
' with Add_Empty_Rec and reusing an existing one, and writes the record and its child tables with
' Add_To_Data. tDS holds the rows being walked and DS holds the lookups; both are shared and are
' cleared at the end. Every routine runs under On Error Resume Next, so a failing statement is
' skipped and the loop carries on.
Partial Module Module07

    Sub Import_Employees(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(28)

        ' Only Checks(1) and Checks(5) together give a date-range filter, with the date literal
        ' written to suit tDatabaseType: # delimiters for type 1 and quoted text for type 3. If
        ' both flags are set but tDatabaseType is neither 1 nor 3, no branch matches until Else,
        ' so every allowed row is read. For example, Checks(1)=True, Checks(5)=True and
        ' tDatabaseType=2 reads all rows.
        If Checks(1) = True And Checks(5) = True And tDatabaseType = 1 Then
            tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# And Allow = 1 Order By [Code]", "ACC_B", tDS)
        ElseIf Checks(1) = True And Checks(5) = True And tDatabaseType = 3 Then
            tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' And Allow = 1 Order By [Code]", "ACC_B", tDS)
        ElseIf Checks(1) = True And Checks(5) = False Then
            tRead_To_DataSet("SELECT * FROM [ACC_B] Where [SNoNameE] = '' And Allow = 1 Order By [Code]", "ACC_B", tDS)
        Else
            tRead_To_DataSet("Select * From ACC_B Where Allow = 1 Order By [Code]", "ACC_B", tDS)
        End If
        ' The bar's maximum equals the row count, and each pass sets Value to K + 1, so the last
        ' row fills the bar exactly.
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count

        For K = 0 To tDS.Tables("ACC_B").Rows.Count - 1
            ' Loads source row K into the shared ACC_B array. ACC_B(0) is the UUID used to match
            ' records, and ACC_B(1) is passed as the code when a record is created.
            Read_To_Memory(Oky, "ACC_B", K)

            ' T_NumRec is reset on each pass; a value still 0 after the lookup means the row is
            ' skipped.
            T_NumRec = 0
            T_UUID = ACC_B(0)
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & QuoteSqlText(T_UUID) & "'", "ACC_B", DS)

            ' A UUID with no match gets a new empty record in both ACC_B and Employee, tied
            ' together by the same UUID. An existing record is reused only when Checks(3) is True;
            ' otherwise the numbers stay 0 and the row is left untouched.
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                T_NumRec = Add_Empty_Rec(19, "ACC_B", 0, ACC_B(1), "", T_UUID)
                tNumInv = Add_Empty_Rec(27, "Employee", 0, ACC_B(1), "", T_UUID)
            Else
                If Checks(3) = True Then
                    T_NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                    tNumInv = DS.Tables("Employee").Rows(0).Item("Number").ToString
                End If
            End If

            If T_NumRec > 0 Then
                Add_To_Data(T_UUID, "ACC_B")

                ' The Employee row is fetched by the same UUID and written after the ACC_B record.
                ' Its table is cleared so the next pass starts empty.
                tRead_To_DataSet("SELECT * FROM [Employee] Where [UUID] = '" & QuoteSqlText(T_UUID) & "'", "Employee", tDS)
                Read_To_Memory(Oky, "Employee", 0)
                Add_To_Data(T_UUID, "Employee")
                tDS.Tables("Employee").Clear()
            End If

            FrmMain.Bar1.Value = K + 1
            ' DoEvents lets the form repaint the progress bar and status text during long imports.
            Application.DoEvents()
        Next

        tDS.Clear()
        DS.Clear()
    End Sub

    Sub Import_Products(ByVal Oky As Byte)
        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(34)

        ' Oky picks the source filter. With Oky 0, the Checks(1)/Checks(5) date filter or the GNum
        ' = 0 filter applies. With Oky 3, only Checks(1) matters. Any other Oky always reads the
        ' GNum = 0 rows.
        If Oky = 0 Then
            If Checks(1) = True And Checks(5) = True And tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Code]", "Stock_A", tDS)
            ElseIf Checks(1) = True And Checks(5) = True And tDatabaseType = 3 Then
                tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Code]", "Stock_A", tDS)
            ElseIf Checks(1) = True And Checks(5) = False Then
                tRead_To_DataSet("Select * From Stock_A Where GNum = 0 Order By [Code]", "Stock_A", tDS)
            Else
                tRead_To_DataSet("Select * From Stock_A Order By [Code]", "Stock_A", tDS)
            End If
        ElseIf Oky = 3 Then
            If Checks(1) = True Then
                tRead_To_DataSet("Select * From Stock_A Where GNum = 0 Order By [Code]", "Stock_A", tDS)
            Else
                tRead_To_DataSet("Select * From Stock_A Order By [Code]", "Stock_A", tDS)
            End If
        Else
            tRead_To_DataSet("Select * From Stock_A Where GNum = 0 Order By [Code]", "Stock_A", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count

        For K = 0 To tDS.Tables("Stock_A").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_A", K)

            T_NumRec = 0
            T_UUID = Stock_A(0)
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [UUID] = '" & QuoteSqlText(T_UUID) & "'", "Stock_A", DS)

            ' When Checks(3) allows reuse of an existing product, its Stock_C and Stock_D rows are
            ' deleted first. The child loops below then re-add them without leaving duplicates.
            If DS.Tables("Stock_A").Rows.Count = 0 Then
                T_NumRec = Add_Empty_Rec(1, "Stock_A", 0, Stock_A(1), "", T_UUID)
            Else
                If Checks(3) = True Then
                    T_NumRec = DS.Tables("Stock_A").Rows(0).Item("Number").ToString
                    DataDelete("Stock_C", " Where [C_UUID] = '" & QuoteSqlText(T_UUID) & "'", Stock_A(1), "", 0, False)
                    DataDelete("Stock_D", " Where [NumInv] = '" & QuoteSqlText(T_UUID) & "'", Stock_A(1), "", 0, False)
                End If
            End If

            If T_NumRec > 0 Then
                Add_To_Data(T_UUID, "Stock_A")

                ' Only row 0 of Stock_B is loaded, so one Stock_B record is copied per product.
                ' Stock_C and Stock_D can have any number of rows, each added under the product
                ' UUID.
                tRead_To_DataSet("SELECT * FROM [Stock_B] Where [B_UUID] = '" & QuoteSqlText(T_UUID) & "'", "Stock_B", tDS)
                Read_To_Memory(Oky, "Stock_B", 0)
                Add_To_Data(T_UUID, "Stock_B")

                tRead_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & QuoteSqlText(T_UUID) & "'", "Stock_C", tDS)
                For L = 0 To tDS.Tables("Stock_C").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_C", L)
                    Add_To_Data(T_UUID, "Stock_C")
                Next

                tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & QuoteSqlText(T_UUID) & "'", "Stock_D", tDS)
                For L = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_D", L)
                    Add_To_Data(T_UUID, "Stock_D")
                Next

                ' With Checks(13), one row is read for each CodeA/CodeB/UPrice/Money/SolM/Type
                ' group of this product's code, carrying the highest NumInv and Date in the group.
                ' These rows are added with an empty UUID instead of the product's UUID. The split
                ' "An" & "d" literal still forms the keyword And.
                If Checks(13) = True Then
                    tRead_To_DataSet("Select Max([NumInv]) AS [NumInv], [CodeA], [CodeB], Max([Date]) AS [Date], [UPrice], [Money], [SolM], [Type] From Stock_D Where [CodeB] = '" & QuoteSqlText(Stock_A(1)) & "' An" &
                    "d [NumInv] <> '' And [CodeA] <> '' Group By [CodeA], [CodeB]" & ", [UPrice], [Money], [SolM], [Type]", "Stock_D", tDS)
                    For L = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                        Read_To_Memory(Oky, "Stock_D", L)
                        Add_To_Data("", "Stock_D")
                    Next
                End If
            End If

            FrmMain.Bar1.Value = K + 1
            Application.DoEvents()
        Next

        tDS.Clear()
        DS.Clear()
    End Sub

    Sub Import_Invoices(ByVal Oky As Byte)
        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(35)

        ' Oky 0 uses the Checks-driven filters, and Oky 1 reads rows whose SSendE is empty. Oky 3
        ' switches between the SSendE filter and reading all rows, based on Checks(1). Oky 14
        ' reads only CodeInv 19, ordered by NumB. Oky 15 reads unsent rows with SolPay 0 in a
        ' fixed set of CodeInv values. Any other Oky falls back to the SSendE filter. Every filter
        ' except Oky 14 and 15 also limits CodeInv to below 38.
        If Oky = 0 Then
            If Checks(1) = True And Checks(5) = True And tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# And CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
            ElseIf Checks(1) = True And Checks(5) = True And tDatabaseType = 3 Then
                tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' And CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
            ElseIf Checks(1) = True And Checks(5) = False Then
                tRead_To_DataSet("Select * From Stock_F Where [SSendE] = '' And CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
            Else
                tRead_To_DataSet("Select * From Stock_F Where CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
            End If
        ElseIf Oky = 1 Then
            tRead_To_DataSet("Select * From Stock_F Where [SSendE] = '' And CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
        ElseIf Oky = 3 Then
            If Checks(1) = True Then
                tRead_To_DataSet("Select * From Stock_F Where [SSendE] = '' And CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
            Else
                tRead_To_DataSet("Select * From Stock_F Where CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
            End If
        ElseIf Oky = 14 Then
            tRead_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 19 Order By [Date], [CodeInv], [NumB]", "Stock_F", tDS)
        ElseIf Oky = 15 Then
            ' Send is compared as a Boolean for type 1 and as the text 'False' otherwise.
            If tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From Stock_F Where [Send] = False And (([CodeInv] >= 0 And [CodeInv] <= 8) Or [CodeInv] = 12 Or [CodeInv] = 13 Or [CodeInv] = 15 Or ([CodeInv] >= 16 And [CodeInv] <= 18) Or ([CodeInv] >= 20 And [CodeInv] <= 26) Or [CodeInv] = 28 Or [CodeInv] = 29 Or [CodeInv] = 31 Or ([CodeInv] >= 33 And [CodeInv] <= 37)) And [SolPay] = 0 Order By [Date], [Number]", "Stock_F", tDS)
            Else
                tRead_To_DataSet("Select * From Stock_F Where [Send] = 'False' And (([CodeInv] >= 0 And [CodeInv] <= 8) Or [CodeInv] = 12 Or [CodeInv] = 13 Or [CodeInv] = 15 Or ([CodeInv] >= 16 And [CodeInv] <= 18) Or ([CodeInv] >= 20 And [CodeInv] <= 26) Or [CodeInv] = 28 Or [CodeInv] = 29 Or [CodeInv] = 31 Or ([CodeInv] >= 33 And [CodeInv] <= 37)) And [SolPay] = 0 Order By [Date], [Number]", "Stock_F", tDS)
            End If
        Else
            tRead_To_DataSet("Select * From Stock_F Where [SSendE] = '' And CodeInv < 38 Order By [Date], [CodeInv], [Number]", "Stock_F", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_F").Rows.Count

        For K = 0 To tDS.Tables("Stock_F").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_F", K)

            ' SumRet, NumQ and InvNumRec are reset for every invoice, so the previous invoice's
            ' values never leak into this one.
            SumRet = 0
            NumQ = 0
            InvNumRec = 0
            T_UUID = Stock_F(0)
            ' These raw column values are taken from the row itself. They feed Add_Empty_Rec and
            ' the CodeInv range checks below.
            NoInv = tDS.Tables("Stock_F").Rows(K).Item("NoInv").ToString
            NoInvE = tDS.Tables("Stock_F").Rows(K).Item("NoInvE").ToString
            NumInv = tDS.Tables("Stock_F").Rows(K).Item("NumInv").ToString
            CodeInv = tDS.Tables("Stock_F").Rows(K).Item("CodeInv").ToString
            Send = tDS.Tables("Stock_F").Rows(K).Item("Send").ToString

            If Oky = 15 Then
                ' Mid is 1-based, so this tests the tenth character of RMoney. If the text has
                ' fewer than 10 characters, Mid returns "" and RMoney10 becomes False.
                If Mid(tDS.Tables("Stock_F").Rows(K).Item("RMoney").ToString, 10, 1) = "1" Then
                    RMoney10 = True
                Else
                    RMoney10 = False
                End If
            End If

            Convert_Invoice()

            ' With Oky 15, no existence check is made. A new invoice is created unless RMoney10 is
            ' set, in which case InvNumRec stays 0 and nothing is written.
            If Oky <> 15 Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & QuoteSqlText(T_UUID) & "'", "Stock_F", DS)

                If DS.Tables("Stock_F").Rows.Count = 0 Then
                    ' A positive InvCode also creates an ACC_D record under the same UUID. Its
                    ' number in NumQ later decides whether the ACC_D and ACC_E rows are copied.
                    If InvCode > 0 Then NumQ = Add_Empty_Rec(25, "ACC_D", InvCode, NumInv, NoInv, T_UUID)
                    InvNumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv, NoInv, T_UUID)
                Else
                    If Checks(3) = True Then
                        InvNumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString

                        Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & QuoteSqlText(T_UUID) & "'", "ACC_D", DS)
                        ' If no ACC_D row exists, this assignment fails and is skipped. NumQ keeps
                        ' the 0 set at the top of the loop, and the next check can then create the
                        ' record.
                        NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString

                        If InvCode > 0 And NumQ = 0 Then NumQ = Add_Empty_Rec(25, "ACC_D", InvCode, NumInv, NoInv, T_UUID)

                        ' Before an existing invoice is rewritten, its old items and linked rows
                        ' are removed, chosen by CodeInv range. Only Stock_I rows with Num -20 or
                        ' above 0 are deleted, the same set re-imported below.
                        If (CodeInv >= 0 And CodeInv <= 10) Or (CodeInv >= 16 And CodeInv <= 26) Or (CodeInv >= 33 And CodeInv <= 37) Then
                            RemoveItemsAndAccountsBalance(T_UUID, 0, 0, False)
                        Else
                            DataDelete("Stock_G", " Where G_UUID = '" & QuoteSqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                        End If
                        DataDelete("Stock_D", " Where NumInv = '" & QuoteSqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                        DataDelete("Stock_I", " Where (Num = -20 Or Num > 0) And I_UUID = '" & QuoteSqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                        DataDelete("Stock_J", " Where NumInv = '" & QuoteSqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                        DataDelete("Stock_H", " Where H_UUID = '" & QuoteSqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                        ' This CodeInv range set matches the one guarding the contract-link block
                        ' after the import, so a removed link can be rebuilt there.
                        If (CodeInv >= 0 And CodeInv <= 6) Or (CodeInv >= 11 And CodeInv <= 15) Or (CodeInv >= 23 And CodeInv <= 37) Then RemoveContractLink(T_UUID, 0)
                    End If
                End If
            ElseIf Oky = 15 Then
                If RMoney10 = False Then
                    If InvCode > 0 Then NumQ = Add_Empty_Rec(25, "ACC_D", InvCode, NumInv, NoInv, T_UUID)
                    InvNumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv, NoInv, T_UUID)
                End If
            End If

            If InvNumRec > 0 Then
                ' Children are written before the Stock_F header. Stock_G lines go through
                ' UpDate_Stock_AB first, and SumRet is written into Stock_F(10) only after them.
                ' Anything those per-line calls add to SumRet therefore reaches the header.
                tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & QuoteSqlText(T_UUID) & "'", "Stock_D", tDS)
                For L = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_D", L)
                    Add_To_Data(T_UUID, "Stock_D")
                Next
                tDS.Tables("Stock_D").Clear()

                tRead_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & QuoteSqlText(T_UUID) & "' Order By [Num]", "Stock_G", tDS)
                For L = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_G", L)
                    UpDate_Stock_AB(T_UUID)
                    Add_To_Data(T_UUID, "Stock_G")
                Next
                tDS.Tables("Stock_G").Clear()

                Stock_F(10) = SumRet
                Add_To_Data(T_UUID, "Stock_F")

                tRead_To_DataSet("SELECT * FROM Stock_I Where (Num = -20 Or Num > 0) And [I_UUID] = '" & QuoteSqlText(T_UUID) & "' Order By [Num]", "Stock_I", tDS)
                For L = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_I", L)
                    Add_To_Data(T_UUID, "Stock_I")
                Next
                tDS.Tables("Stock_I").Clear()

                tRead_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & QuoteSqlText(T_UUID) & "'", "Stock_J", tDS)
                For L = 0 To tDS.Tables("Stock_J").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_J", L)
                    Add_To_Data(T_UUID, "Stock_J")
                Next
                tDS.Tables("Stock_J").Clear()

                tRead_To_DataSet("SELECT * FROM [Stock_H] Where [H_UUID] = '" & QuoteSqlText(T_UUID) & "'", "Stock_H", tDS)
                For L = 0 To tDS.Tables("Stock_H").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_H", L)
                    ' Stock_H rows go through Insert_To_Stock_H with the whole Stock_H array
                    ' instead of through Add_To_Data.
                    Insert_To_Stock_H(Stock_H)
                Next
                tDS.Tables("Stock_H").Clear()

                ' InvCode and RMoney10 are reloaded from the source ACC_D row. T_NumRec is set to
                ' the invoice's record number before the ACC_D and ACC_E rows are added under the
                ' same UUID.
                If NumQ <> 0 Then
                    tRead_To_DataSet("Select * FROM ACC_D Where [UUID] = '" & QuoteSqlText(T_UUID) & "'", "ACC_D", tDS)
                    InvCode = tDS.Tables("ACC_D").Rows(0).Item("Code").ToString
                    RMoney10 = tDS.Tables("ACC_D").Rows(0).Item("Send").ToString
                    Read_To_Memory(Oky, "ACC_D", 0)
                    T_NumRec = InvNumRec
                    Add_To_Data(T_UUID, "ACC_D")

                    tRead_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & QuoteSqlText(T_UUID) & "' Order By [Num]", "ACC_E", tDS)
                    For L = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                        Read_To_Memory(Oky, "ACC_E", L)
                        UpDate_ACC_AB(T_UUID)
                        Add_To_Data(T_UUID, "ACC_E")
                    Next
                    tDS.Tables("ACC_E").Clear()
                    tDS.Tables("ACC_D").Clear()
                End If

                If (CodeInv >= 0 And CodeInv <= 6) Or (CodeInv >= 11 And CodeInv <= 15) Or (CodeInv >= 23 And CodeInv <= 37) Then
                    ' A Num -7 Stock_I row whose SDesc is this invoice names another database in
                    ' its Note. When that name differs from DataName, Check_DatabaseName runs
                    ' before the Stock_L lookup and the -8 insert. GeneralConnection(DataName)
                    ' runs only after them, so the -7 insert follows that call. If Note equals
                    ' DataName, neither call runs.
                    tRead_To_DataSet("SELECT * FROM [Stock_I] Where [SDesc] = '" & QuoteSqlText(T_UUID) & "' And [Num] = -7", "Stock_I", tDS)
                    If tDS.Tables("Stock_I").Rows.Count > 0 Then
                        If tDS.Tables("Stock_I").Rows(0).Item("Note").ToString <> DataName Then Check_DatabaseName(tDS.Tables("Stock_I").Rows(0).Item("Note").ToString, True)

                        Read_To_DataSet("SELECT [UUID] FROM [Stock_L] Where [UUID] = '" & QuoteSqlText(tDS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString) & "'", "Stock_L", DS)

                        If DS.Tables("Stock_L").Rows.Count > 0 Then
                            ' The -8 row records this invoice and DataName against the found
                            ' Stock_L UUID. The -7 row below records the same UUID with the Note's
                            ' database name.
                            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & QuoteSqlText(DS.Tables("Stock_L").Rows(0).Item("UUID").ToString) & "', -8, '" & QuoteSqlText(T_UUID) & "', 0, '" & QuoteSqlText(DataName) & "'", NumInv, NoInv, 0, False)
                        End If
                        If tDS.Tables("Stock_I").Rows(0).Item("Note").ToString <> DataName Then GeneralConnection(DataName, False)

                        If DS.Tables("Stock_L").Rows.Count > 0 Then DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & QuoteSqlText(DS.Tables("Stock_L").Rows(0).Item("UUID").ToString) & "', -7, '" & QuoteSqlText(T_UUID) & "', 0, '" & QuoteSqlText(tDS.Tables("Stock_I").Rows(0).Item("Note").ToString) & "'", NumInv, NoInv, 0, False)

                        DS.Tables("Stock_L").Clear()
                    End If
                    tDS.Tables("Stock_I").Clear()
                End If
            End If

            ' Progress advances even when an invoice was skipped, so the bar still reaches its
            ' maximum.
            FrmMain.Bar1.Value = K + 1
            Application.DoEvents()
        Next

        tDS.Clear()
        DS.Clear()
    End Sub

    Private Function QuoteSqlText(ByVal Value As Object) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal. For example,
        ' it's becomes it''s. Convert.ToString turns Nothing into an empty string.
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function

End Module
