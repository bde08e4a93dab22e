' Copies rows for six tables, one public routine per table, using the shared Checks flags, the
' F_Date to T_Date range, tDatabaseType and the datasets tDS and DS. Each routine picks a query
' and fills tDS. For each tDS row it calls Read_To_Memory and looks the row's UUID up in DS
' through Read_To_DataSet. A missing UUID gets a new record from Add_Empty_Rec; a found one reuses
' its Number only when Checks(3) is set; Add_To_Data runs only when that number is positive.
' Import_Wages also deletes and re-adds the rows tied to each wage record, and every routine ends
' by clearing both datasets.
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection
Partial Module Module07

    Public Sub Import_SpecialShortcuts(ByVal Oky As Byte)

        ' On Error Resume Next skips any failing statement and runs the next one, so a missing
        ' table or an unconvertible value does not stop the import; later lines then work with
        ' whatever tDS and DS hold at that point.
        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(25)
        ' The routine goes on only when the first Constants row has UserName equal to STitle. An
        ' empty Constants table lets it proceed, while a mismatch clears tDS and returns before
        ' ACC_X is read.
        Call tRead_To_DataSet("Select * From Constants", "Constants", tDS)
        If tDS.Tables("Constants").Rows.Count > 0 Then
            If tDS.Tables("Constants").Rows(0)("UserName").ToString <> STitle Then
                tDS.Clear()

                Exit Sub
            End If
        End If
        ' Clearing here drops the Constants rows before ACC_X is loaded into the same dataset.
        tDS.Clear()

        ' Date filtering on LastDate needs both Checks(1) and Checks(5). Type 1 wraps dates in #
        ' as Access SQL does, and type 3 wraps them in quotes; both are formatted with tR_Date.
        ' Any other type, or either flag off, loads every row ordered by Number.
        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            Call tRead_To_DataSet("Select * From ACC_X Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Number]", "ACC_X", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            Call tRead_To_DataSet("Select * From ACC_X Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Number]", "ACC_X", tDS)
        Else
            Call tRead_To_DataSet("Select * From ACC_X Order By [Number]", "ACC_X", tDS)
        End If
        ' The loop sets Value to i + 1, so after the last row (i = Count - 1) Value equals
        ' Maximum. With zero rows the loop body never runs.
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_X").Rows.Count
        For i = 0 To tDS.Tables("ACC_X").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_X", i)
            ' Resetting per row stops the previous row's number from sending this row to
            ' Add_To_Data.
            T_NumRec = 0
            T_UUID = ACC_X(0)
            ' DS is refilled with the row whose UUID equals ACC_X(0), the value Read_To_Memory
            ' loaded for index i.
            Call Read_To_DataSet("SELECT * FROM [ACC_X] Where [UUID] = '" & SqlLiteral(T_UUID) & "'", "ACC_X", DS)
            ' There are three outcomes. No match creates a record and uses the number
            ' Add_Empty_Rec returns. A match with Checks(3) set reuses the existing Number. A
            ' match with Checks(3) off leaves T_NumRec at 0, so that row is skipped.
            If DS.Tables("ACC_X").Rows.Count = 0 Then
                T_NumRec = Add_Empty_Rec(18, "ACC_X", 0, "", "", T_UUID)
            ElseIf Checks(3) Then
                ' The Number text is converted implicitly when it is assigned to T_NumRec.
                T_NumRec = DS.Tables("ACC_X").Rows(0)("Number").ToString
            End If
            If T_NumRec > 0 Then Call Add_To_Data(T_UUID, "ACC_X")
            FrmMain.Bar1.Value = i + 1
            ' DoEvents processes pending window messages, so the bar and status text repaint
            ' between rows.
            Application.DoEvents()
        Next i
        tDS.Clear()
        DS.Clear()
    End Sub

    Public Sub Import_Currencies(ByVal Oky As Byte)

        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(26)
        ' Same selection as Import_SpecialShortcuts but with no Constants check beforehand.
        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            Call tRead_To_DataSet("Select * From ACC_Y Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Number]", "ACC_Y", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            Call tRead_To_DataSet("Select * From ACC_Y Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Number]", "ACC_Y", tDS)
        Else
            Call tRead_To_DataSet("Select * From ACC_Y Order By [Number]", "ACC_Y", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_Y").Rows.Count
        For i = 0 To tDS.Tables("ACC_Y").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_Y", i)
            T_NumRec = 0
            T_UUID = ACC_Y(0)
            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [UUID] = '" & SqlLiteral(T_UUID) & "'", "ACC_Y", DS)
            If DS.Tables("ACC_Y").Rows.Count = 0 Then
                ' Unlike ACC_X, the new record receives ACC_Y(1) as its fourth argument.
                T_NumRec = Add_Empty_Rec(16, "ACC_Y", 0, ACC_Y(1), "", T_UUID)
            ElseIf Checks(3) Then
                T_NumRec = DS.Tables("ACC_Y").Rows(0)("Number").ToString
            End If
            If T_NumRec > 0 Then Call Add_To_Data(T_UUID, "ACC_Y")
            FrmMain.Bar1.Value = i + 1
            Application.DoEvents()
        Next i
        tDS.Clear()
        DS.Clear()
    End Sub

    Public Sub Import_Salesmen(ByVal Oky As Byte)

        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(27)
        ' The date filter is considered only when Oky is 0. Any other Oky loads all rows whatever
        ' the Checks flags hold.
        If Oky = 0 Then
            If Checks(1) And Checks(5) And tDatabaseType = 1 Then
                Call tRead_To_DataSet("Select * From ACC_Z Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Number]", "ACC_Z", tDS)
            ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
                Call tRead_To_DataSet("Select * From ACC_Z Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Number]", "ACC_Z", tDS)
            Else
                Call tRead_To_DataSet("Select * From ACC_Z Order By [Number]", "ACC_Z", tDS)
            End If
        Else
            Call tRead_To_DataSet("Select * From ACC_Z Order By [Number]", "ACC_Z", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count
        For i = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_Z", i)
            T_NumRec = 0
            T_UUID = ACC_Z(0)
            Call Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UUID] = '" & SqlLiteral(T_UUID) & "'", "ACC_Z", DS)
            If DS.Tables("ACC_Z").Rows.Count = 0 Then
                ' ACC_Z(1) is passed to the new record in the same position as ACC_Y(1) for
                ' currencies.
                T_NumRec = Add_Empty_Rec(9, "ACC_Z", 0, ACC_Z(1), "", T_UUID)
            ElseIf Checks(3) Then
                T_NumRec = DS.Tables("ACC_Z").Rows(0)("Number").ToString
            End If
            If T_NumRec > 0 Then Call Add_To_Data(T_UUID, "ACC_Z")
            FrmMain.Bar1.Value = i + 1
            Application.DoEvents()
        Next i
        tDS.Clear()
        DS.Clear()
    End Sub

    Public Sub Import_DailyWorking(ByVal Oky As Byte)

        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(29)
        ' Rows come ordered by Date, then Number, rather than by Number alone.
        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            Call tRead_To_DataSet("Select * From Emp_A Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Date], [Number]", "Emp_A", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            Call tRead_To_DataSet("Select * From Emp_A Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Date], [Number]", "Emp_A", tDS)
        ElseIf Checks(1) And Checks(5) = False And tDatabaseType = 1 Then
            Call tRead_To_DataSet("SELECT * FROM [Emp_A] Where [Audit] = False Order By [Date], [Number]", "Emp_A", tDS)
        ElseIf Checks(1) And Checks(5) = False And tDatabaseType = 3 Then
            Call tRead_To_DataSet("SELECT * FROM [Emp_A] Where ([Audit] = 'False' Or [Audit] = 'false') Order By [Date], [Number]", "Emp_A", tDS)
        Else
            Call tRead_To_DataSet("Select * From Emp_A Order By [Date], [Number]", "Emp_A", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Emp_A").Rows.Count
        For i = 0 To tDS.Tables("Emp_A").Rows.Count - 1
            Call Read_To_Memory(Oky, "Emp_A", i)
            T_NumRec = 0
            T_UUID = Emp_A(0)
            Call Read_To_DataSet("SELECT * FROM [Emp_A] Where [UUID] = '" & SqlLiteral(T_UUID) & "'", "Emp_A", DS)
            If DS.Tables("Emp_A").Rows.Count = 0 Then
                ' The new record gets Emp_A(12) and the date in Emp_A(1) formatted with S_Date.
                T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, Emp_A(12), Format(Emp_A(1), S_Date), T_UUID)
            ElseIf Checks(3) Then
                T_NumRec = DS.Tables("Emp_A").Rows(0)("Number").ToString
            End If
            If T_NumRec > 0 Then Call Add_To_Data(T_UUID, "Emp_A")
            FrmMain.Bar1.Value = i + 1
            Application.DoEvents()
        Next i
        tDS.Clear()
        DS.Clear()
    End Sub

    Public Sub Import_Wages(ByVal Oky As Byte)

        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(30)
        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            Call tRead_To_DataSet("Select * From Emp_B Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Date], [Number]", "Emp_B", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            Call tRead_To_DataSet("Select * From Emp_B Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Date], [Number]", "Emp_B", tDS)
        ElseIf Checks(1) And Checks(5) = False Then
            Call tRead_To_DataSet("SELECT * FROM [Emp_B] Where [NumCode3] = 0 Order By [Date], [Number]", "Emp_B", tDS)
        Else
            Call tRead_To_DataSet("Select * From Emp_B Order By [Date], [Number]", "Emp_B", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Emp_B").Rows.Count
        For i = 0 To tDS.Tables("Emp_B").Rows.Count - 1
            Call Read_To_Memory(Oky, "Emp_B", i)
            T_NumRec = 0
            NumQ = 0
            Mos = 0
            T_UUID = Emp_B(0)
            ' NumInv, NoInv and NoInvE come from columns 13, 16 and 18 and feed Add_Empty_Rec and
            ' DataDelete below. NoInv and NoInvE are later overwritten from ACC_D rows.
            NumInv = Emp_B(13)
            NoInv = Emp_B(16)
            NoInvE = Emp_B(18)
            Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & SqlLiteral(T_UUID) & "'", "Emp_B", DS)
            ' For a new UUID, an ACC_D record keyed by T_UUID is created first, then the Emp_B
            ' record. A second ACC_D record keyed by Emp_B(3) is created only when that column is
            ' not empty.
            If DS.Tables("Emp_B").Rows.Count = 0 Then
                NumQ = Add_Empty_Rec(25, "ACC_D", 10, NumInv, NoInv, T_UUID)
                T_NumRec = Add_Empty_Rec(20, "Emp_B", 0, NumInv, NoInv, T_UUID)
                If Emp_B(3) <> "" Then Mos = Add_Empty_Rec(12, "ACC_D", 11, NumInv, NoInvE, Emp_B(3))
            Else
                ' For an existing row with Checks(3) set, RemoveVouchersAccountsBalance runs and
                ' Stock_D lines are deleted for T_UUID. The same is done for the UUID held in the
                ' existing row's NumRec2.
                If Checks(3) Then
                    T_NumRec = DS.Tables("Emp_B").Rows(0)("Number").ToString
                    Call RemoveVouchersAccountsBalance(T_UUID, 0, "")
                    Call DataDelete("Stock_D", " Where [NumInv] = '" & SqlLiteral(T_UUID) & "'", NumInv, NoInv, 0, False)
                    If DS.Tables("Emp_B").Rows(0)("NumRec2").ToString <> "" Then
                        Call RemoveVouchersAccountsBalance(DS.Tables("Emp_B").Rows(0)("NumRec2").ToString, 0, "")
                        Call DataDelete("Stock_D", " Where [NumInv] = '" & SqlLiteral(DS.Tables("Emp_B").Rows(0)("NumRec2").ToString) & "'", NumInv, NoInvE, 0, False)
                        ' If the stored NumRec2 differs from the incoming Emp_B(3), its ACC_D row
                        ' is deleted and a new one is made for Emp_B(3). For example, NumRec2 "A"
                        ' and Emp_B(3) "B" deletes A and creates B, and an empty Emp_B(3) creates
                        ' nothing. When they match, the ACC_D row stays.
                        If DS.Tables("Emp_B").Rows(0)("NumRec2").ToString <> Emp_B(3) Then
                            Call DataDelete("ACC_D", " Where [UUID] = '" & SqlLiteral(DS.Tables("Emp_B").Rows(0)("NumRec2").ToString) & "'", NumInv, NoInvE, 0, False)
                            If Emp_B(3) <> "" Then Mos = Add_Empty_Rec(12, "ACC_D", 11, NumInv, NoInvE, Emp_B(3))
                        End If
                    Else
                        ' With no NumRec2 stored there is nothing to delete, so only the creation
                        ' step runs.
                        If Emp_B(3) <> "" Then Mos = Add_Empty_Rec(12, "ACC_D", 11, NumInv, NoInvE, Emp_B(3))
                    End If
                    ' Emp_C and Stock_I rows for this UUID are deleted here and then re-read and
                    ' re-added in the loops below.
                    Call DataDelete("Emp_C", " Where C_UUID = '" & SqlLiteral(T_UUID) & "'", NumInv, NoInv, 0, False)
                    Call DataDelete("Stock_I", " Where I_UUID = '" & SqlLiteral(T_UUID) & "'", NumInv, NoInv, 0, False)
                End If
            End If
            If T_NumRec > 0 Then
                Call Add_To_Data(T_UUID, "Emp_B")
                ' Only the named child table in tDS is cleared after each loop, never the whole
                ' dataset. The outer loop still reads tDS.Tables("Emp_B") by index i.
                Call tRead_To_DataSet("SELECT * FROM [Emp_C] Where [C_UUID] = '" & SqlLiteral(T_UUID) & "' Order By [NumP]", "Emp_C", tDS)
                For k = 0 To tDS.Tables("Emp_C").Rows.Count - 1
                    Call Read_To_Memory(Oky, "Emp_C", k)
                    Call Add_To_Data(T_UUID, "Emp_C")
                Next k
                tDS.Tables("Emp_C").Clear()
                ' Stock_I rows are matched on I_UUID and copied with the same load-then-add
                ' pattern as Emp_C.
                Call tRead_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & SqlLiteral(T_UUID) & "'", "Stock_I", tDS)
                For k = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Call Read_To_Memory(Oky, "Stock_I", k)
                    Call Add_To_Data(T_UUID, "Stock_I")
                Next k
                tDS.Tables("Stock_I").Clear()
                ' NoInv, NoInvE, InvCode and RMoney10 are set from the ACC_D row keyed by T_UUID
                ' before it is loaded and added. Stock_D lines (matched on NumInv) and ACC_E lines
                ' (matched on E_UUID, ordered by Num) are copied even when no ACC_D row was found.
                If T_UUID <> "" Then
                    Call tRead_To_DataSet("Select * FROM ACC_D Where [UUID] = '" & SqlLiteral(T_UUID) & "'", "ACC_D", tDS)
                    If tDS.Tables("ACC_D").Rows.Count > 0 Then
                    NoInv = tDS.Tables("ACC_D").Rows(0)("NoInv").ToString
                    NoInvE = tDS.Tables("ACC_D").Rows(0)("NoInvE").ToString
                    InvCode = tDS.Tables("ACC_D").Rows(0)("Code").ToString
                    RMoney10 = tDS.Tables("ACC_D").Rows(0)("Send").ToString

                    Call Read_To_Memory(Oky, "ACC_D", 0)

                    Call Add_To_Data(T_UUID, "ACC_D")
                    End If

                    Call tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & SqlLiteral(T_UUID) & "'", "Stock_D", tDS)
                    For k = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                        Call Read_To_Memory(Oky, "Stock_D", k)
                        Call Add_To_Data(T_UUID, "Stock_D")
                    Next k
                    tDS.Tables("Stock_D").Clear()

                    Call tRead_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & SqlLiteral(T_UUID) & "' Order By [Num]", "ACC_E", tDS)
                    For k = 0 To tDS.Tables("ACC_E").Rows.Count - 1

                        Call Read_To_Memory(Oky, "ACC_E", k)
                        ' UpDate_ACC_AB gets the owning UUID after each ACC_E row is loaded and
                        ' before Add_To_Data.
                        Call UpDate_ACC_AB(T_UUID)
                        Call Add_To_Data(T_UUID, "ACC_E")

                    Next k
                    tDS.Tables("ACC_E").Clear()
                    tDS.Tables("ACC_D").Clear()
                End If
                ' This repeats the ACC_D, Stock_D and ACC_E sequence for the UUID in Emp_B(3),
                ' overwriting NoInv, NoInvE, InvCode and RMoney10 again.
                If Emp_B(3) <> "" Then
                    Call tRead_To_DataSet("Select * FROM ACC_D Where [UUID] = '" & SqlLiteral(Emp_B(3)) & "'", "ACC_D", tDS)
                    If tDS.Tables("ACC_D").Rows.Count > 0 Then
                    NoInv = tDS.Tables("ACC_D").Rows(0)("NoInv").ToString
                    NoInvE = tDS.Tables("ACC_D").Rows(0)("NoInvE").ToString
                    InvCode = tDS.Tables("ACC_D").Rows(0)("Code").ToString
                    RMoney10 = tDS.Tables("ACC_D").Rows(0)("Send").ToString

                    Call Read_To_Memory(Oky, "ACC_D", 0)

                    Call Add_To_Data(Emp_B(3), "ACC_D")
                    End If

                    Call tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & SqlLiteral(Emp_B(3)) & "'", "Stock_D", tDS)
                    For k = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                        Call Read_To_Memory(Oky, "Stock_D", k)
                        Call Add_To_Data(Emp_B(3), "Stock_D")
                    Next k
                    tDS.Tables("Stock_D").Clear()

                    Call tRead_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & SqlLiteral(Emp_B(3)) & "' Order By [Num]", "ACC_E", tDS)
                    For k = 0 To tDS.Tables("ACC_E").Rows.Count - 1

                        Call Read_To_Memory(Oky, "ACC_E", k)
                        Call UpDate_ACC_AB(Emp_B(3))
                        Call Add_To_Data(Emp_B(3), "ACC_E")

                    Next k
                    tDS.Tables("ACC_E").Clear()
                    tDS.Tables("ACC_D").Clear()
                End If
            End If
            ' Progress advances once per Emp_B row, however many child rows that row carried.
            FrmMain.Bar1.Value = i + 1
            Application.DoEvents()
        Next i
        tDS.Clear()
        DS.Clear()
    End Sub

    Public Sub Import_Shifts(ByVal Oky As Byte)

        On Error Resume Next

        FrmMain.SP7.Text = TAdditional05(31)
        ' The same Constants gate as Import_SpecialShortcuts applies, comparing UserName with
        ' STitle.
        Call tRead_To_DataSet("Select * From Constants", "Constants", tDS)
        If tDS.Tables("Constants").Rows.Count > 0 Then
            If tDS.Tables("Constants").Rows(0)("UserName").ToString <> STitle Then
                tDS.Clear()

                Exit Sub
            End If
        End If
        tDS.Clear()

        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            Call tRead_To_DataSet("Select * From Emp_S Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Number]", "Emp_S", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            Call tRead_To_DataSet("Select * From Emp_S Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Number]", "Emp_S", tDS)
        Else
            Call tRead_To_DataSet("Select * From Emp_S Order By [Number]", "Emp_S", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Emp_S").Rows.Count
        For i = 0 To tDS.Tables("Emp_S").Rows.Count - 1
            Call Read_To_Memory(Oky, "Emp_S", i)
            T_NumRec = 0
            T_UUID = Emp_S(0)
            Call Read_To_DataSet("SELECT * FROM [Emp_S] Where [UUID] = '" & SqlLiteral(T_UUID) & "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count = 0 Then
                ' Emp_S(1) is passed to the new record.
                T_NumRec = Add_Empty_Rec(11, "Emp_S", 0, Emp_S(1), "", T_UUID)
            ElseIf Checks(3) Then
                T_NumRec = DS.Tables("Emp_S").Rows(0)("Number").ToString
            End If
            If T_NumRec > 0 Then Call Add_To_Data(T_UUID, "Emp_S")
            FrmMain.Bar1.Value = i + 1
            Application.DoEvents()
        Next i
        tDS.Clear()
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string. Each single quote is doubled
    ''' so the value stays inside its quoted literal, so a'b becomes a''b. Only UUID values pass
    ''' through here; dates are formatted directly into the query.
    ''' </summary>
    Private Function SqlLiteral(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
End Module
