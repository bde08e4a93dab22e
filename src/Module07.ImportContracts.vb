Partial Module Module07
    Public Sub Import_Contracts(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(36)
        If Checks(1) And Checks(5) And tDatabaseType = 1 Then
            tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Date], [Number]", "Stock_L", tDS)
        ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
            tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Date], [Number]", "Stock_L", tDS)
        ElseIf Checks(1) And Not Checks(5) Then
            tRead_To_DataSet("Select * From Stock_L Where [SSendE] = '' Order By [Date], [Number]", "Stock_L", tDS)
        Else
            If Oky = 15 Then
                If tDatabaseType = 1 Then
                    tRead_To_DataSet("Select * From Stock_L Where [Send] = False And [SSend] <> '1' And [SolD] = 0 Order By [Date], [Number]", "Stock_L", tDS)
                Else
                    tRead_To_DataSet("Select * From Stock_L Where [Send] = 'False' And [SSend] <> '1' And [SolD] = 0 Order By [Date], [Number]", "Stock_L", tDS)
                End If
            Else
                tRead_To_DataSet("Select * From Stock_L Order By [Date], [Number]", "Stock_L", tDS)
            End If
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_L").Rows.Count
        For X = 0 To tDS.Tables("Stock_L").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_L", X)

            T_NumRec = 0 : NumQ = 0 : InvNumRec = 0 : CodeInv = -1
            T_UUID = Stock_L(0)
            NoInv = tDS.Tables("Stock_L").Rows(X).Item("NoInv").ToString
            NoInvE = tDS.Tables("Stock_L").Rows(X).Item("NoInvE").ToString
            NumInv = tDS.Tables("Stock_L").Rows(X).Item("NumInv").ToString
            NCustomer = tDS.Tables("Stock_L").Rows(X).Item("NCustomer").ToString

            tRead_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID & "'", "Stock_F", tDS)
            If Oky <> 15 Then
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & T_UUID & "'", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count = 0 Then
                    NumQ = Add_Empty_Rec(25, "ACC_D", 8, NumInv, NoInv, T_UUID)
                    T_NumRec = Add_Empty_Rec(14, "Stock_L", NCustomer, NumInv, NoInv, T_UUID)
                    If tDS.Tables("Stock_F").Rows.Count > 0 Then
                        CodeInv = tDS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
                        InvNumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv, NoInv, T_UUID)
                        DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & T_UUID & "', -9, '" & T_UUID & "', " & InvNumRec & ", '" & DataName & "'", NumInv, NoInv, 0, False)
                    End If
                Else
                    T_NumRec = DS.Tables("Stock_L").Rows(0).Item("Number").ToString

                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                    NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString

                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        InvNumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
                        CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
                        RemoveItemsAndAccountsBalance(T_UUID, 0, 0, False)
                    Else
                        RemoveAccountsBalance(T_UUID, 0, False)
                        If tDS.Tables("Stock_F").Rows.Count > 0 Then
                            CodeInv = tDS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
                            InvNumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv, NoInv, T_UUID)
                            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & T_UUID & "', -9, '" & T_UUID & "', " & InvNumRec & ", '" & DataName & "'", NumInv, NoInv, 0, False)
                        End If
                    End If

                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", NumInv, NoInv, 0, False)
                    DataDelete("Stock_I", " Where (Num = -20 Or Num > 0) And I_UUID = '" & T_UUID & "'", NumInv, NoInv, 0, False)
                End If
            Else
                If Oky = 15 Then
                    NumQ = Add_Empty_Rec(25, "ACC_D", 8, NumInv, NoInv, T_UUID)
                    T_NumRec = Add_Empty_Rec(14, "Stock_L", NCustomer, NumInv, NoInv, T_UUID)
                    If tDS.Tables("Stock_F").Rows.Count > 0 Then
                        CodeInv = tDS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
                        InvNumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv, NoInv, T_UUID)
                        DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & T_UUID & "', -9, '" & T_UUID & "', " & InvNumRec & ", '" & DataName & "'", NumInv, NoInv, 0, False)
                    End If
                End If
            End If

            If T_NumRec > 0 Then
                Add_To_Data(T_UUID, "Stock_L")
                If InvNumRec <> 0 Then
                    Read_To_Memory(Oky, "Stock_F", 0)
                    SumRet = 0
                End If

                tRead_To_DataSet("Select * FROM ACC_D Where [UUID] = '" & T_UUID & "'", "ACC_D", tDS)
                If tDS.Tables("ACC_D").Rows.Count > 0 Then
                    InvCode = tDS.Tables("ACC_D").Rows(0).Item("Code").ToString
                    RMoney10 = tDS.Tables("ACC_D").Rows(0).Item("Send").ToString

                    Read_To_Memory(Oky, "ACC_D", 0)
                    Add_To_Data(T_UUID, "ACC_D")
                End If
                tRead_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & T_UUID & "'", "Stock_D", tDS)
                For Y = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_D", Y)
                    Add_To_Data(T_UUID, "Stock_D")
                Next : tDS.Tables("Stock_D").Clear()

                tRead_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & T_UUID & "' Order By [Num]", "ACC_E", tDS)
                For Y = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                    Read_To_Memory(Oky, "ACC_E", Y)
                    UpDate_ACC_AB(T_UUID) : Add_To_Data(T_UUID, "ACC_E")
                Next : tDS.Tables("ACC_E").Clear() : tDS.Tables("ACC_D").Clear()

                If InvNumRec = 0 Then
                    tRead_To_DataSet("SELECT * FROM [Stock_M] Where [M_UUID] = '" & T_UUID & "' Order By [Num]", "Stock_M", tDS)
                    For Y = 0 To tDS.Tables("Stock_M").Rows.Count - 1
                        Read_To_Memory(Oky, "Stock_M", Y)
                        Add_To_Data(T_UUID, "Stock_M")
                    Next : tDS.Tables("Stock_M").Clear()
                Else
                    tRead_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & T_UUID & "' Order By [Num]", "Stock_G", tDS)
                    For Y = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                        Read_To_Memory(Oky, "Stock_G", Y)
                        UpDate_Stock_AB(T_UUID) : Add_To_Data(T_UUID, "Stock_G")
                    Next : tDS.Tables("Stock_G").Clear()
                    Stock_F(10) = SumRet : Add_To_Data(T_UUID, "Stock_F")
                End If

                tRead_To_DataSet("SELECT * FROM Stock_I Where (Num = -20 Or Num > 0) And [I_UUID] = '" & T_UUID & "' Order By [Num]", "Stock_I", tDS)
                For Y = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Read_To_Memory(Oky, "Stock_I", Y)
                    Add_To_Data(T_UUID, "Stock_I")
                Next : tDS.Tables("Stock_I").Clear()
            End If
            tDS.Tables("Stock_F").Clear()

            FrmMain.Bar1.Value = X + 1
            System.Windows.Forms.Application.DoEvents()
        Next
        tDS.Clear()
        DS.Clear()
    End Sub
    Public Sub Import_Warehouses(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(37)
        If Oky = 0 Then
            If Checks(1) And Checks(5) And tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From Stock_V Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Number]", "Stock_V", tDS)
            ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
                tRead_To_DataSet("Select * From Stock_V Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Number]", "Stock_V", tDS)
            Else
                tRead_To_DataSet("Select * From Stock_V Order By [Number]", "Stock_V", tDS)
            End If
        Else
            tRead_To_DataSet("Select * From Stock_V Order By [Number]", "Stock_V", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count
        For X = 0 To tDS.Tables("Stock_V").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_V", X)
            T_NumRec = 0 : T_UUID = Stock_V(0)
            Read_To_DataSet("SELECT * FROM [Stock_V] Where [UUID] = '" & T_UUID & "'", "Stock_V", DS)
            If DS.Tables("Stock_V").Rows.Count = 0 Then
                T_NumRec = Add_Empty_Rec(17, "Stock_V", 0, Stock_V(1), "", T_UUID)
            Else
                If Checks(3) Then T_NumRec = DS.Tables("Stock_V").Rows(0).Item("Number").ToString
            End If
            If T_NumRec > 0 Then Add_To_Data(T_UUID, "Stock_V")
            FrmMain.Bar1.Value = X + 1 : System.Windows.Forms.Application.DoEvents()
        Next
        tDS.Clear()
        DS.Clear()
    End Sub
    Public Sub Import_Groups(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(38)
        If Oky = 0 Then
            If Checks(1) And Checks(5) And tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From Stock_W Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Number]", "Stock_W", tDS)
            ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
                tRead_To_DataSet("Select * From Stock_W Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Number]", "Stock_W", tDS)
            Else
                tRead_To_DataSet("Select * From Stock_W Order By [Number]", "Stock_W", tDS)
            End If
        Else
            tRead_To_DataSet("Select * From Stock_W Order By [Number]", "Stock_W", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count
        For X = 0 To tDS.Tables("Stock_W").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_W", X)
            T_NumRec = 0 : T_UUID = Stock_W(0)
            Read_To_DataSet("SELECT * FROM [Stock_W] Where [UUID] = '" & T_UUID & "'", "Stock_W", DS)
            If DS.Tables("Stock_W").Rows.Count = 0 Then
                T_NumRec = Add_Empty_Rec(17, "Stock_W", 0, Stock_W(1), "", T_UUID)
            Else
                If Checks(3) Then T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
            End If
            If T_NumRec > 0 Then Add_To_Data(T_UUID, "Stock_W")
            FrmMain.Bar1.Value = X + 1 : System.Windows.Forms.Application.DoEvents()
        Next
        tDS.Clear()
        DS.Clear()
    End Sub
    Public Sub Import_Operations(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(33)
        Synchroniztion_Now = False
        tRead_To_DataSet("Select * From Users Order By [Number]", "Users", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("Users").Rows.Count
        For X = 0 To tDS.Tables("Users").Rows.Count - 1
            tRead_To_DataSet("Select * From Others Where [Number] = " & tDS.Tables("Users").Rows(X).Item("Number").ToString, "Others", tDS)
            tRead_To_DataSet("Select * From Constants Where [Number] = " & tDS.Tables("Users").Rows(X).Item("Number").ToString, "Constants", tDS)
            tRead_To_DataSet("Select * From Emp_Users Where [Number] = " & tDS.Tables("Users").Rows(X).Item("Number").ToString, "Emp_Users", tDS)

            Read_To_Memory(Oky, "Users", X)
            Read_To_Memory(Oky, "Others", 0)
            Read_To_Memory(Oky, "Constants", 0)
            Read_To_Memory(Oky, "Emp_Users", 0)

            If Checks(18) Then Constants(76) = Users_Year

            T_NumRec = Add_Empty_Rec(2, "Users", 0, "", "", T_UUID)
            T_NumRec = Add_Empty_Rec(6, "Others", 0, "", "", T_UUID)
            T_NumRec = Add_Empty_Rec(4, "Constants", 0, "", "", T_UUID)
            T_NumRec = Add_Empty_Rec(15, "Emp_Users", 0, "", "", T_UUID)

            Add_To_Data(T_UUID, "Users")
            Add_To_Data(T_UUID, "Others")
            Add_To_Data(T_UUID, "Constants")
            Add_To_Data(T_UUID, "Emp_Users")
            FrmMain.Bar1.Value = X + 1 : System.Windows.Forms.Application.DoEvents()

        Next

        tRead_To_DataSet("Select * From List Order By [Table_Number], [Serial_Number]", "List", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("List").Rows.Count
        For X = 0 To tDS.Tables("List").Rows.Count - 1
            Read_To_Memory(Oky, "List", X)
            Add_To_Data("", "List") : FrmMain.Bar1.Value = X + 1 : System.Windows.Forms.Application.DoEvents()
        Next

        tRead_To_DataSet("Select * From ACC_C", "ACC_C", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_C").Rows.Count
        For X = 0 To tDS.Tables("ACC_C").Rows.Count - 1
            Read_To_Memory(Oky, "ACC_C", X)
            Add_To_Data("", "ACC_C") : FrmMain.Bar1.Value = X + 1 : System.Windows.Forms.Application.DoEvents()
        Next

        tRead_To_DataSet("Select * From Panel", "Panel", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("Panel").Rows.Count
        For X = 0 To tDS.Tables("Panel").Rows.Count - 1
            Read_To_Memory(Oky, "Panel", X)
            Add_To_Data("", "Panel") : FrmMain.Bar1.Value = X + 1 : System.Windows.Forms.Application.DoEvents()
        Next

        tRead_To_DataSet("Select * From ACC_T Where [T_UUID] = '0' Or [T_UUID] = '-3' Or [T_UUID] = '-4' Or [T_UUID] = '-5' Or [T_UUID] = '-6' Or [T_UUID] = '-109' Or [T_UUID] = '-110' Order By [T_UUID], [NumK], [Amount], [Num]", "ACC_T", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_T").Rows.Count
        For X = 0 To tDS.Tables("ACC_T").Rows.Count - 1
            Read_To_Memory(Oky, "ACC_T", X)
            Add_To_Data(ACC_T(0), "ACC_T") : FrmMain.Bar1.Value = X + 1 : System.Windows.Forms.Application.DoEvents()
        Next

        Synchroniztion_Now = True
        tDS.Clear()
    End Sub
    Public Sub Import_ACC_C()
        On Error Resume Next
        Synchroniztion_Now = False
        tRead_To_DataSet("Select * From ACC_C", "ACC_C", tDS)
        For X = 0 To tDS.Tables("ACC_C").Rows.Count - 1
            Read_To_Memory(3, "ACC_C", X)
            Add_To_Data("", "ACC_C") : System.Windows.Forms.Application.DoEvents()
        Next
        Synchroniztion_Now = True
        tDS.Clear()
    End Sub
End Module
