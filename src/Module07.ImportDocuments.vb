' Copies header rows and their dependent rows, read through tRead_To_DataSet into tDS, into the
' store checked through Read_To_DataSet into DS. There is one public routine per header table:
' ACC_B, ACC_D, ACC_K and ACC_S. Each routine picks its header query from Oky, the Checks flags
' and tDatabaseType, then for every row loads it with Read_To_Memory and looks up its UUID in DS.
' It then either creates a record with Add_Empty_Rec or, when Checks(3) is set, reuses the
' existing number after deleting the old child rows. Only a positive number lets Add_To_Data write
' the header and its children, all keyed by that UUID. FrmMain.Bar1 tracks progress, and tDS and
' DS are cleared when each routine ends.
Option Strict Off
Option Explicit On

Partial Module Module07

    ''' <summary>
    ''' Copies ACC_B rows (only Allow = 0, ordered by Code) and their Stock_I lines. If a UUID
    ''' already exists and Checks(3) is off, T_NumRec stays 0 and that row is skipped, so existing
    ''' records are left as they are.
    ''' </summary>
    Public Sub Import_CostCenters(Oky As Byte)
        ' A failing statement is skipped and execution carries on with the next one, so one bad
        ' row does not stop the loop.
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(21)
        If Oky = 0 Then
            ' Checks flags outrank the database type. If Checks(1) and Checks(5) are set but
            ' tDatabaseType is neither 1 nor 3, neither date branch matches and the third needs
            ' Not Checks(5), so the Else branch loads all rows.
            If Checks(1) And Checks(5) And tDatabaseType = 1 Then
                ' Type 1 wraps the formatted dates in # delimiters, while type 3 below wraps the
                ' same text in single quotes. Both filter LastDate to the F_Date..T_Date range,
                ' inclusive, as with Between.
                tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# And Allow = 0 Order By [Code]", "ACC_B", tDS)
            ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
                tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' And Allow = 0 Order By [Code]", "ACC_B", tDS)
            ElseIf Checks(1) And Not Checks(5) Then
                ' Without the date range, Checks(1) limits the import to rows whose SNoNameE is an
                ' empty string.
                tRead_To_DataSet("SELECT * FROM [ACC_B] Where [SNoNameE] = '' And Allow = 0 Order By [Code]", "ACC_B", tDS)
            Else
                tRead_To_DataSet("Select * From ACC_B Where Allow = 0 Order By [Code]", "ACC_B", tDS)
            End If
        ElseIf Oky = 3 Then
            If Checks(1) Then
                tRead_To_DataSet("SELECT * FROM [ACC_B] Where [SNoNameE] = '' And Allow = 0 Order By [Code]", "ACC_B", tDS)
            Else
                tRead_To_DataSet("Select * From ACC_B Where Allow = 0 Order By [Code]", "ACC_B", tDS)
            End If
        Else
            tRead_To_DataSet("SELECT * FROM [ACC_B] Where [SNoNameE] = '' And Allow = 0 Order By [Code]", "ACC_B", tDS)
        End If
        ' The bar counts header rows; with zero rows the loop body never runs and only the final
        ' Clear executes.
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count
        For I = 0 To tDS.Tables("ACC_B").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_B", I)
            ' The first field loaded into ACC_B is matched against the UUID column below and keys
            ' every child query and deletion for this row.
            T_NumRec = 0 : T_UUID = ACC_B(0)
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                ' No matching UUID, so a fresh record is created; its result becomes the record
                ' number and must be above 0 for the copy to happen.
                T_NumRec = Add_Empty_Rec(19, "ACC_B", 0, CStr(ACC_B(1)), "", T_UUID)
            Else
                ' With Checks(3) the existing record keeps its number, and its Stock_I lines are
                ' deleted first so the re-read below does not duplicate them.
                If Checks(3) Then
                    T_NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                    Call DataDelete("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'", CStr(ACC_B(1)), "", 0, False)
                End If
            End If
            If T_NumRec > 0 Then
                ' NumInv and NoInv are shared variables set just before the header is written; for
                ' ACC_B NoInv is always empty.
                NumInv = CStr(ACC_B(1)) : NoInv = ""
                Add_To_Data(T_UUID, "ACC_B")

                tRead_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & SqlText(T_UUID) & "'", "Stock_I", tDS)
                For II = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Call Read_To_Memory(Oky, "Stock_I", II)
                    Add_To_Data(T_UUID, "Stock_I")
                Next II
                ' Emptying the child table after each header keeps its rows from carrying into the
                ' next header's Stock_I read.
                tDS.Tables("Stock_I").Clear()
            End If
            ' DoEvents lets the form repaint the bar during long imports.
            FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
        Next I
        tDS.Clear() : DS.Clear()
    End Sub
    ''' <summary>
    ''' Copies ACC_D rows with Code &lt;= 5, together with their Stock_D, Stock_I and ACC_E lines.
    ''' Here NumQ, not T_NumRec, decides whether a row is written.
    ''' </summary>
    Public Sub Import_Vouchers(Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(22)
        If Oky = 0 Then
            If Checks(1) And Checks(5) And tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From ACC_D Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# And [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
            ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
                tRead_To_DataSet("Select * From ACC_D Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' And [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
            ElseIf Checks(1) And Not Checks(5) Then
                tRead_To_DataSet("Select * From ACC_D Where [SSendE] = '' And [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
            Else
                tRead_To_DataSet("Select * From ACC_D Where [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
            End If
        ElseIf Oky = 1 Then
            ' Oky 1 and every unlisted Oky value use the same SSendE = '' filter, as does Oky 3
            ' with Checks(1).
            tRead_To_DataSet("Select * From ACC_D Where [SSendE] = '' And [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
        ElseIf Oky = 3 Then
            If Checks(1) Then
                tRead_To_DataSet("Select * From ACC_D Where [SSendE] = '' And [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
            Else
                tRead_To_DataSet("Select * From ACC_D Where [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
            End If
        ElseIf Oky = 15 Then
            If tDatabaseType = 1 Then
                ' Type 1 compares Send to the boolean False, while other types compare it to the
                ' text 'False'. This branch orders by Date and Number only, without Code.
                tRead_To_DataSet("Select * From [ACC_D] Where [Send] = False And [Code] <= 5 Order By [Date], [Number]", "ACC_D", tDS)
            Else
                tRead_To_DataSet("Select * From [ACC_D] Where [Send] = 'False' And [Code] <= 5 Order By [Date], [Number]", "ACC_D", tDS)
            End If
        Else
            tRead_To_DataSet("Select * From ACC_D Where [SSendE] = '' And [Code] <= 5 Order By [Date], [Code], [Number]", "ACC_D", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_D").Rows.Count
        For I = 0 To tDS.Tables("ACC_D").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_D", I)
            NumQ = 0 : T_NumRec = 0 : T_UUID = ACC_D(0)
            ' Per-row values are taken straight from the tDS row into shared variables before any
            ' lookup, because Add_Empty_Rec and DataDelete receive NumInv and NoInv as arguments.
            NoInv = tDS.Tables("ACC_D").Rows(I).Item("NoInv").ToString
            NoInvE = tDS.Tables("ACC_D").Rows(I).Item("NoInvE").ToString
            NumInv = tDS.Tables("ACC_D").Rows(I).Item("NumRec").ToString
            InvCode = tDS.Tables("ACC_D").Rows(I).Item("Code").ToString
            NumCodeD = tDS.Tables("ACC_D").Rows(I).Item("NumCodeD").ToString
            RMoney10 = tDS.Tables("ACC_D").Rows(I).Item("Send").ToString
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_D", DS)
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ = Add_Empty_Rec(12, "ACC_D", InvCode, NumInv, NoInv, T_UUID)
            Else
                If Checks(3) Then
                    NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                    ' On re-import, RemoveVouchersAccountsBalance runs for the UUID and its
                    ' Stock_D and Stock_I lines are deleted before they are copied again.
                    RemoveVouchersAccountsBalance(T_UUID, 0, "")
                    DataDelete("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                End If
            End If
            If NumQ > 0 Then
                Add_To_Data(T_UUID, "ACC_D")
                tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & SqlText(T_UUID) & "'", "Stock_D", tDS)
                For II = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                    Call Read_To_Memory(Oky, "Stock_D", II)
                    Add_To_Data(T_UUID, "Stock_D")
                Next : tDS.Tables("Stock_D").Clear()
                tRead_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & SqlText(T_UUID) & "'", "Stock_I", tDS)
                For II = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Call Read_To_Memory(Oky, "Stock_I", II)
                    Add_To_Data(T_UUID, "Stock_I")
                Next : tDS.Tables("Stock_I").Clear()
                ' ACC_E lines are copied in Num order; UpDate_ACC_AB runs for each line after it
                ' is loaded into memory and before it is written.
                tRead_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & SqlText(T_UUID) & "' Order By [Num]", "ACC_E", tDS)
                For II = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                    Call Read_To_Memory(Oky, "ACC_E", II)
                    Call UpDate_ACC_AB(T_UUID)
                    Add_To_Data(T_UUID, "ACC_E")
                Next : tDS.Tables("ACC_E").Clear()
            End If
            FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
        Next I
        tDS.Clear() : DS.Clear()
    End Sub
    ''' <summary>
    ''' Copies ACC_K rows; each one is paired with an ACC_D record under the same UUID, and its
    ''' Stock_D, Stock_I and ACC_E lines come with it.
    ''' </summary>
    Public Sub Import_Documents(Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(23)
        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            tRead_To_DataSet("Select * From ACC_K Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [FDate], [Number]", "ACC_K", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            tRead_To_DataSet("Select * From ACC_K Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [FDate], [Number]", "ACC_K", tDS)
        ElseIf Checks(1) And Not Checks(5) And tDatabaseType = 1 Then
            tRead_To_DataSet("Select * From ACC_K Where [Part1] = False Order By [FDate], [Number]", "ACC_K", tDS)
        ElseIf Checks(1) And Not Checks(5) And tDatabaseType = 3 Then
            ' Both spellings are accepted because type 3 stores Part1 as text.
            tRead_To_DataSet("Select * From ACC_K Where ([Part1] = 'False' Or [Part1] = 'false') Order By [FDate], [Number]", "ACC_K", tDS)
        ElseIf Oky = 15 Then
            If tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From [ACC_K] Where [Send] = False And [SolPay] = 0 Order By [FDate], [Number]", "ACC_K", tDS)
            Else
                tRead_To_DataSet("Select * From [ACC_K] Where [Send] = 'False' And [SolPay] = 0 Order By [FDate], [Number]", "ACC_K", tDS)
            End If
        Else
            tRead_To_DataSet("Select * From ACC_K Order By [FDate], [Number]", "ACC_K", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_K").Rows.Count
        For I = 0 To tDS.Tables("ACC_K").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_K", I)
            T_NumRec = 0 : NumQ = 0 : T_UUID = ACC_K(0)

            NoInv = tDS.Tables("ACC_K").Rows(I).Item("NoInv").ToString
            NoInvE = tDS.Tables("ACC_K").Rows(I).Item("NoInvE").ToString
            NumInv = tDS.Tables("ACC_K").Rows(I).Item("NumDoc").ToString
            NCustomer = tDS.Tables("ACC_K").Rows(I).Item("NCustomer").ToString
            RMoney10 = tDS.Tables("ACC_K").Rows(I).Item("Send").ToString

            Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_K", DS)
            If DS.Tables("ACC_K").Rows.Count = 0 Then
                ' A new ACC_K record also gets a companion ACC_D record (kind 25, code 6) under
                ' the same UUID, created before the ACC_K record itself.
                NumQ = Add_Empty_Rec(25, "ACC_D", 6, NumInv, NoInv, T_UUID)
                T_NumRec = Add_Empty_Rec(3, "ACC_K", NCustomer, NumInv, NoInv, T_UUID)
            Else
                If Checks(3) Then
                    T_NumRec = DS.Tables("ACC_K").Rows(0).Item("Number").ToString

                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_D", DS)
                    ' If DS has no ACC_D row for the UUID, Rows(0) raises an error that On Error
                    ' Resume Next skips, leaving NumQ at 0; the copy below is gated on T_NumRec
                    ' only.
                    NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString

                    RemoveVouchersAccountsBalance(T_UUID, 0, "")

                    DataDelete("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                    ' Only Stock_I lines with Num = -20 or Num > 0 are deleted. That is the same
                    ' filter used when they are re-read, so lines with, say, Num = 0 or -5 survive
                    ' untouched.
                    DataDelete("Stock_I", " Where (Num = -20 Or Num > 0) And I_UUID = '" & SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                End If
            End If
            If T_NumRec > 0 Then
                Add_To_Data(T_UUID, "ACC_K")

                tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & SqlText(T_UUID) & "'", "Stock_D", tDS)
                For II = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                    Call Read_To_Memory(Oky, "Stock_D", II)
                    Add_To_Data(T_UUID, "Stock_D")
                Next : tDS.Tables("Stock_D").Clear()
                tRead_To_DataSet("SELECT * FROM Stock_I Where (Num = -20 Or Num > 0) And [I_UUID] = '" & SqlText(T_UUID) & "' Order By [Num]", "Stock_I", tDS)
                For II = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_I", II)
                    Add_To_Data(T_UUID, "Stock_I")
                Next : tDS.Tables("Stock_I").Clear()

                ' The ACC_D companion is written after the stock lines. InvCode and RMoney10 are
                ' first reloaded from that ACC_D row, replacing the ACC_K Send value captured
                ' above, so the shared variables match ACC_D when it is loaded.
                tRead_To_DataSet("Select * FROM ACC_D Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_D", tDS)
                If tDS.Tables("ACC_D").Rows.Count > 0 Then
                    InvCode = tDS.Tables("ACC_D").Rows(0).Item("Code").ToString
                    RMoney10 = tDS.Tables("ACC_D").Rows(0).Item("Send").ToString

                    Call Read_To_Memory(Oky, "ACC_D", 0)
                    Add_To_Data(T_UUID, "ACC_D")
                End If

                tRead_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & SqlText(T_UUID) & "' Order By [Num]", "ACC_E", tDS)
                For II = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                    Call Read_To_Memory(Oky, "ACC_E", II)
                    Call UpDate_ACC_AB(T_UUID)
                    Add_To_Data(T_UUID, "ACC_E")
                Next : tDS.Tables("ACC_E").Clear() : tDS.Tables("ACC_D").Clear()
            End If
            FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
        Next I
        tDS.Clear() : DS.Clear()
    End Sub
    ''' <summary>
    ''' Copies ACC_S rows with their Stock_D, Stock_I, ACC_T, companion ACC_D and ACC_E lines, but
    ''' only after the Constants check below passes.
    ''' </summary>
    Public Sub Import_DocumentsMovements(Oky As Byte)
        On Error Resume Next
        Dim A = 0
        FrmMain.SP7.Text = TAdditional05(24)
        ' If the tDS Constants table has a row whose UserName differs from STitle, nothing is
        ' imported. An empty Constants table lets the import proceed.
        tRead_To_DataSet("Select * From Constants", "Constants", tDS)
        If tDS.Tables("Constants").Rows.Count > 0 Then
            If tDS.Tables("Constants").Rows(0).Item("UserName").ToString <> STitle Then
                tDS.Clear() : Exit Sub
            End If
        End If
        ' Clearing all of tDS drops the Constants table before the ACC_S query fills it again.
        tDS.Clear()

        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Date], [Number]", "ACC_S", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Date], [Number]", "ACC_S", tDS)
        ElseIf Checks(1) And Not Checks(5) Then
            tRead_To_DataSet("Select * From ACC_S Where [SSendE] = '' Order By [Date], [Number]", "ACC_S", tDS)
        Else
            tRead_To_DataSet("Select * From ACC_S Order By [Date], [Number]", "ACC_S", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_S").Rows.Count
        For I = 0 To tDS.Tables("ACC_S").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_S", I)
            T_NumRec = 0 : NumQ = 0 : T_UUID = ACC_S(0)

            NoInv = tDS.Tables("ACC_S").Rows(I).Item("NoInv").ToString
            NoInvE = tDS.Tables("ACC_S").Rows(I).Item("NoInvE").ToString
            NumInv = tDS.Tables("ACC_S").Rows(I).Item("NumInv").ToString
            CodeInv = tDS.Tables("ACC_S").Rows(I).Item("CodeInv").ToString
            RMoney10 = tDS.Tables("ACC_S").Rows(I).Item("Send").ToString

            Read_To_DataSet("SELECT * FROM [ACC_S] Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_S", DS)
            If DS.Tables("ACC_S").Rows.Count = 0 Then
                ' A new ACC_S record also gets an ACC_D companion (kind 25, code 7), and CodeInv
                ' is passed where ACC_K passes NCustomer.
                NumQ = Add_Empty_Rec(25, "ACC_D", 7, NumInv, NoInv, T_UUID)
                T_NumRec = Add_Empty_Rec(5, "ACC_S", CodeInv, NumInv, NoInv, T_UUID)
            Else
                If Checks(3) Then
                    T_NumRec = DS.Tables("ACC_S").Rows(0).Item("Number").ToString

                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_D", DS)
                    NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString

                    RemoveVouchersAccountsBalance(T_UUID, 0, "")

                    ' Unlike ACC_K, a re-imported ACC_S also has its ACC_T lines deleted, and they
                    ' are re-added further down.
                    DataDelete("ACC_T", " Where [T_UUID] = '" & SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                    DataDelete("Stock_I", " Where (Num = -20 Or Num > 0) And I_UUID = '" & SqlText(T_UUID) & "'", NumInv, NoInv, 0, False)
                End If
            End If
            If T_NumRec > 0 Then
                Add_To_Data(T_UUID, "ACC_S")

                tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & SqlText(T_UUID) & "'", "Stock_D", tDS)
                For II = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                    Call Read_To_Memory(Oky, "Stock_D", II)
                    Add_To_Data(T_UUID, "Stock_D")
                Next : tDS.Tables("Stock_D").Clear()
                tRead_To_DataSet("SELECT * FROM Stock_I Where (Num = -20 Or Num > 0) And [I_UUID] = '" & SqlText(T_UUID) & "' Order By [Num]", "Stock_I", tDS)
                For II = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_I", II)
                    Add_To_Data(T_UUID, "Stock_I")
                Next : tDS.Tables("Stock_I").Clear()

                ' ACC_T lines are copied in Num order, between the stock lines and the ACC_D
                ' companion.
                tRead_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '" & SqlText(T_UUID) & "' Order By [Num]", "ACC_T", tDS)
                For II = 0 To tDS.Tables("ACC_T").Rows.Count - 1
                    Read_To_Memory(Oky, "ACC_T", II)
                    Add_To_Data(T_UUID, "ACC_T")
                Next : tDS.Tables("ACC_T").Clear()

                ' As with ACC_K, InvCode and RMoney10 are refreshed from the companion ACC_D row
                ' before it is loaded and written.
                tRead_To_DataSet("Select * FROM ACC_D Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_D", tDS)
                If tDS.Tables("ACC_D").Rows.Count > 0 Then
                    InvCode = tDS.Tables("ACC_D").Rows(0).Item("Code").ToString
                    RMoney10 = tDS.Tables("ACC_D").Rows(0).Item("Send").ToString

                    Call Read_To_Memory(Oky, "ACC_D", 0)
                    Add_To_Data(T_UUID, "ACC_D")
                End If

                tRead_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & SqlText(T_UUID) & "' Order By [Num]", "ACC_E", tDS)
                For II = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                    Call Read_To_Memory(Oky, "ACC_E", II)
                    Call UpDate_ACC_AB(T_UUID)
                    Add_To_Data(T_UUID, "ACC_E")
                Next : tDS.Tables("ACC_E").Clear() : tDS.Tables("ACC_D").Clear()
            End If
            FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
        Next I
        tDS.Clear() : DS.Clear()
    End Sub
    ''' <summary>
    ''' Converts the value to text and doubles each single quote so that it stays inside a quoted
    ''' SQL literal; for example ab'c becomes ab''c.
    ''' </summary>
    Private Function SqlText(Value As Object) As String
        ' Convert.ToString gives an empty string for Nothing, so a missing UUID yields a query
        ' that compares against ''.
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

End Module
