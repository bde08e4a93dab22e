Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Partial Public Class FrmSPE2
    Inherits Form

    Private Sub SS_Save()
        ' A runtime error in any step stops the save at SaveFailed: it is reported and Ok is False,
        ' so leaving the screen after Yes keeps it open and the invoice is not marked saved.
        On Error GoTo SaveFailed
        Me.Cursor = Cursors.WaitCursor

        '... Start Open Conection
        Open_Net()

        If DatabaseType = 0 Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " And [NumDoc] <> 0", GSQLConnection)
            Adapt.Fill(DS, "Stock_J")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("Stock_F").Rows(0).Item("Money").ToString() & "'", GSQLConnection)
            Adapt.Fill(DS, "ACC_Y")
        ElseIf DatabaseType = 1 Then
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " And [NumDoc] <> 0", AccessConnection)
            AAdapt.Fill(DS, "Stock_J")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("Stock_F").Rows(0).Item("Money").ToString() & "'", AccessConnection)
            AAdapt.Fill(DS, "ACC_Y")
        ElseIf DatabaseType = 2 Then
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where Number = " & NumRec, MySQLConnection)
            MAdapt.Fill(DS, "Stock_F")
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_J Where NumInv = " & NumRec & " And NumDoc <> 0", MySQLConnection)
            MAdapt.Fill(DS, "Stock_J")
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_Y Where Money = '" & DS.Tables("Stock_F").Rows(0).Item("Money").ToString() & "'", MySQLConnection)
            MAdapt.Fill(DS, "ACC_Y")
        End If

        Dim t1, Cus, r, k As String

        Dim L1, L2 As Integer
        For L1 = 0 To DS.Tables("Stock_J").Rows.Count - 1
            If DatabaseType = 0 Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(L1).Item("NumDoc").ToString(), GSQLConnection)
                Adapt.Fill(DS, "ACC_K")
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(L1).Item("NumDoc").ToString(), AccessConnection)
                AAdapt.Fill(DS, "ACC_K")
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_K Where Number = " & DS.Tables("Stock_J").Rows(L1).Item("NumDoc").ToString(), MySQLConnection)
                MAdapt.Fill(DS, "ACC_K")
            End If
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                If DS.Tables("ACC_K").Rows(0).Item("SPay").ToString() = "غير مسدد" And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec2").ToString()) = 0 And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec3").ToString()) = 0 And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec4").ToString()) = 0 And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec5").ToString()) = 0 Then
                    If Val(DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString()) <> 0 And Not CBool(DS.Tables("ACC_K").Rows(0).Item("Part1").ToString()) Then
                        If DS.Tables("ACC_K").Rows(0).Item("Send").ToString() Then

                            '......... ..... Delete Operation Curance
                            If DatabaseType = 0 Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString() & " Order By [Num]", GSQLConnection)
                                Adapt.Fill(DS, "ACC_E")
                            ElseIf DatabaseType = 1 Then
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString() & " Order By [Num]", AccessConnection)
                                AAdapt.Fill(DS, "ACC_E")
                            ElseIf DatabaseType = 2 Then
                                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E Where Number = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString() & " Order By Num", MySQLConnection)
                                MAdapt.Fill(DS, "ACC_E")
                            End If
                            For L2 = 0 To DS.Tables("ACC_E").Rows.Count - 1
                                If Val(DS.Tables("ACC_E").Rows(L2).Item("Maden").ToString()) <> 0 Then
                                    Make_HR(-Val(DS.Tables("ACC_E").Rows(L2).Item("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Money").ToString(), True, DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Number").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString())
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(L2).Item("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Money").ToString(), True, DS.Tables("ACC_E").Rows(L2).Item("CCode").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Number").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString())
                                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(L2).Item("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Type").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("NumDoc").ToString()), False, Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Number").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Name").ToString(), Val(DS.Tables("ACC_E").Rows(L2).Item("NumCode").ToString()))
                                Else
                                    Make_HR(-Val(DS.Tables("ACC_E").Rows(L2).Item("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Money").ToString(), False, DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Number").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString())
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(L2).Item("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Money").ToString(), False, DS.Tables("ACC_E").Rows(L2).Item("CCode").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Number").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString())
                                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(L2).Item("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Type").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("NumDoc").ToString()), True, Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Number").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Name").ToString(), Val(DS.Tables("ACC_E").Rows(L2).Item("NumCode").ToString()))
                                End If
                            Next
                            DS.Tables("ACC_E").Clear()
                        End If

                        Data_Delete("ACC_D", " Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString())
                        Data_Delete("ACC_E", " Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString())
                    End If
                    Data_Delete("ACC_K", " Where [Number] = " & DS.Tables("Stock_J").Rows(L1).Item("NumDoc").ToString())
                End If
            End If
            DS.Tables("ACC_K").Clear()
        Next
        DS.Tables("Stock_J").Clear()
        Data_Delete("Stock_J", " Where [NumInv] = " & NumRec)

        '......... ..... Delete Operation Curance
        If DS.Tables("Stock_F").Rows(0).Item("Send").ToString() Then
            If DatabaseType = 0 Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " And [NumInv] = 1", GSQLConnection)
                Adapt.Fill(DS, "ACC_E")
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " And [NumInv] = 1", AccessConnection)
                AAdapt.Fill(DS, "ACC_E")
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E Where Number = " & NumQ & " And NumInv = 1", MySQLConnection)
                MAdapt.Fill(DS, "ACC_E")
            End If
            For L2 = 0 To DS.Tables("ACC_E").Rows.Count - 1
                If Val(DS.Tables("ACC_E").Rows(L2).Item("Maden").ToString()) <> 0 Then
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(L2).Item("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Money").ToString(), True, DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Number").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString())
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(L2).Item("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Type").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("NumDoc").ToString()), False, Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Number").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Name").ToString(), Val(DS.Tables("ACC_E").Rows(L2).Item("NumCode").ToString()))
                Else
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(L2).Item("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Money").ToString(), False, DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Number").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString())
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(L2).Item("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Type").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("NumDoc").ToString()), True, Val(DS.Tables("ACC_E").Rows(L2).Item("SolM").ToString()), Val(DS.Tables("ACC_E").Rows(L2).Item("Number").ToString()), DS.Tables("ACC_E").Rows(L2).Item("Date").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Code").ToString(), DS.Tables("ACC_E").Rows(L2).Item("Name").ToString(), Val(DS.Tables("ACC_E").Rows(L2).Item("NumCode").ToString()))
                End If
            Next
            DS.Tables("ACC_E").Clear()
        End If
        Data_Delete("ACC_E", " Where [Number] = " & NumQ & " And [NumInv] = 1")

        Dim It As Integer
        If NoInv = "Sales" Or NoInv = "Cash Sales" Or NoInv = "Returned Purchases" Or NoInv = "Products Out" Or NoInv = "Secretariats Out" Then Cus = "Chq. Receivable" Else Cus = "Chq. Payable"
        With DG
            For It = 0 To .RowCount - 1
                If Val(.Item(0, It).Value) <> 0 Then
                    If .Item(1, It).Value = "" Then t1 = Format(FPay.Value, S_Date) Else t1 = Format(CDate(.Item(1, It).Value), S_Date)

                    If .Item(5, It).Value = "" Then
                        tColor = Code11.Text : tMensure = Name11.Text : FoFo = NumCode11
                    Else
                        tColor = .Item(5, It).Value : tMensure = .Item(6, It).Value
                        If DatabaseType = 0 Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = '" & Convert.ToString(tColor).Replace("'", "''") & "'", GSQLConnection)
                            Adapt.Fill(DS, "ACC_A")
                        ElseIf DatabaseType = 1 Then
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = '" & Convert.ToString(tColor).Replace("'", "''") & "'", AccessConnection)
                            AAdapt.Fill(DS, "ACC_A")
                        ElseIf DatabaseType = 2 Then
                            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & Convert.ToString(tColor).Replace("'", "''") & "'", MySQLConnection)
                            MAdapt.Fill(DS, "ACC_A")
                        End If
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            FoFo = DS.Tables("ACC_A").Rows(0).Item("Number").ToString()
                        End If
                        DS.Tables("ACC_A").Clear()
                    End If

                    If .Item(0, It).Value.ToString.Contains(".") Then
                        r = .Item(0, It).Value.ToString.Substring(0, .Item(0, It).Value.ToString.IndexOf(".")) : k = Val(.Item(0, It).Value.ToString.Substring(.Item(0, It).Value.ToString.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString())
                        r = NumberToEnWord(Val(r), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString() : k = NumberToEnWord(Val(k), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString() : r = r & ", " & k
                    Else
                        r = Val(.Item(0, It).Value) : r = NumberToEnWord(Val(r), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString()
                    End If

                    If Users_Check(22) And ((.Item(7, It).Value = "UnPaid" And Val(.Item(9, It).Value) = 0) Or Val(.Item(8, It).Value) = 0) Then
                        If Not Check21.Checked Then
                            Read_NumB_ACC_D(Cus, j, gStr) : tNumInv = Add_Rec_Empty(12, "ACC_D")
                        Else
                            tNumInv = NumQ
                        End If
                        Read_NumB_ACC_K(Cus, i, "")
                        T_NumRec = Add_Rec_Empty(3, "ACC_K")
                        Data_UpDate("ACC_K", "[NumB] = " & i & ", " & _
                        "[NumDoc] = '" & Convert.ToString(.Item(3, It).Value).Replace("'", "''") & "', " & _
                        "[Type] = '" & Convert.ToString(.Item(4, It).Value).Replace("'", "''") & "', " & _
                        "[NoInvE] = '" & Cus & "', [NoInv] = '" & To_Arabic(Cus) & "', " & _
                        "[FDate] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString()), S_Date) & "', [TDate] = '" & t1 & "', [NumRec1] = " & tNumInv & ", " & _
                        "[Amount] = " & Val(.Item(0, It).Value) & ", " & _
                        "[Part1] = " & Change_To_String(Check21.Checked) & ", " & _
                        "[Money] = '" & DS.Tables("Stock_F").Rows(0).Item("Money").ToString() & "', " & _
                        "[RMoney] = '" & DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString() & "', " & _
                        "[SolM] = " & DS.Tables("Stock_F").Rows(0).Item("SolM").ToString() & ", " & _
                        "[NumCode1] = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString() & ", " & _
                        "[Code1] = '" & DS.Tables("Stock_F").Rows(0).Item("Code").ToString() & "', " & _
                        "[Name1] = '" & DS.Tables("Stock_F").Rows(0).Item("Name").ToString() & "', " & _
                        "[NumCode2] = " & FoFo & ", [Code2] = '" & Convert.ToString(tColor).Replace("'", "''") & "', [Name2] = '" & Convert.ToString(tMensure).Replace("'", "''") & "', " & _
                        "[NCustomer] = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString() & ", " & _
                        "[CCode] = '" & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString() & "', " & _
                        "[Customer] = '" & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString() & "', " & _
                        "[Note] = '" & Convert.ToString(.Item(2, It).Value).Replace("'", "''") & "', " & _
                        "[NumInv] = " & NumRec & ", [SNumInv] = '" & SNumInv & "', " & _
                        "[SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(0).Item("SP").ToString()) & ", " & _
                        "[Send] = " & Change_To_String(DS.Tables("Stock_F").Rows(0).Item("Send").ToString()) & ", " & _
                        "[SSend] = '" & DS.Tables("Stock_F").Rows(0).Item("SSend").ToString() & "', " & _
                        "[SSendE] = '" & DS.Tables("Stock_F").Rows(0).Item("SSendE").ToString() & "', " & _
                        "[SPay] = 'غير مسدد', [SPayE] = 'UnPaid', " & _
                        "[SAmount] = '" & r & "'", " Where [Number] = " & T_NumRec)

                        If Not Check21.Checked Then
                            Data_UpDate("ACC_D", "[NumB] = " & j & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString()), S_Date) & "', " & _
                            "[NumRec] = '" & .Item(3, It).Value & "', [NumInv] = " & T_NumRec & ", " & _
                            "[NoInvE] = '" & Cus & "', [NoInv] = '" & To_Arabic(Cus) & "', " & _
                            "[Maden] = " & Val(.Item(0, It).Value) & ", " & _
                            "[Daen] = " & Val(.Item(0, It).Value) & ", [Betwen] = 0, [Code] = 3, " & _
                            "[Money] = '" & DS.Tables("Stock_F").Rows(0).Item("Money").ToString() & "', " & _
                            "[RMoney] = '" & DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString() & "', " & _
                            "[SolM] = " & DS.Tables("Stock_F").Rows(0).Item("SolM").ToString() & ", " & _
                            "[Note] = '" & .Item(2, It).Value & "', " & _
                            "[SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(0).Item("SP").ToString()) & ", " & _
                            "[Send] = " & Change_To_String(DS.Tables("Stock_F").Rows(0).Item("Send").ToString()) & ", " & _
                            "[SSend] = '" & DS.Tables("Stock_F").Rows(0).Item("SSend").ToString() & "', " & _
                            "[SSendE] = '" & DS.Tables("Stock_F").Rows(0).Item("SSendE").ToString() & "'", " Where [Number] = " & tNumInv)
                        End If

                        If Not Check21.Checked Then
                            If Cus = "Chq. Payable" Then
                                NumP = 1 : Inv = True
                                If .Item(4, It).Value = "" Then
                                    gStr = Cus & " No " & .Item(3, It).Value
                                Else
                                    gStr = .Item(4, It).Value & " No " & .Item(3, It).Value
                                End If
                                Add_Rec(Val(.Item(0, It).Value), DS.Tables("Stock_F").Rows(0).Item("Code").ToString(), DS.Tables("Stock_F").Rows(0).Item("Name").ToString(), DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString(), True)
                                If .Item(4, It).Value = "" Then
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString()) = 0 Then
                                        gStr = Cus & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString()
                                    Else
                                        gStr = Cus & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString()
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString()) = 0 Then
                                        gStr = .Item(4, It).Value & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString()
                                    Else
                                        gStr = .Item(4, It).Value & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString()
                                    End If
                                End If

                                NumP = 2
                                Add_Rec(Val(.Item(0, It).Value), tColor, tMensure, FoFo, False)
                            Else
                                If .Item(4, It).Value = "" Then
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString()) = 0 Then
                                        gStr = Cus & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString()
                                    Else
                                        gStr = Cus & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString()
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString()) = 0 Then
                                        gStr = .Item(4, It).Value & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString()
                                    Else
                                        gStr = .Item(4, It).Value & " No " & .Item(3, It).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString()
                                    End If
                                End If
                                NumP = 1
                                Add_Rec(Val(.Item(0, It).Value), tColor, tMensure, FoFo, True)
                                NumP = 2 : Inv = True
                                If .Item(4, It).Value = "" Then
                                    gStr = Cus & " No " & .Item(3, It).Value
                                Else
                                    gStr = .Item(4, It).Value & " No " & .Item(3, It).Value
                                End If
                                Add_Rec(Val(.Item(0, It).Value), DS.Tables("Stock_F").Rows(0).Item("Code").ToString(), DS.Tables("Stock_F").Rows(0).Item("Name").ToString(), DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString(), False)
                            End If
                        End If

                        .Item(8, It).Value = T_NumRec
                    End If
                    Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", _
                    NumRec & ", " & Val(.Item(8, It).Value) & ", " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString() & _
                    ", '" & DS.Tables("Stock_F").Rows(0).Item("Code").ToString() & "', '" & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString() & "', '" & t1 & "', " & Val(.Item(0, It).Value) & ", '" & Convert.ToString(.Item(2, It).Value).Replace("'", "''") & "'")
                End If
            Next
        End With

        If Users_Check(22) And Check21.Checked And CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString()) Then
            If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString()) = 0 Then
                gStr = Cus & " Qty " & CPay.Text & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString()
            Else
                gStr = Cus & " Qty " & CPay.Text & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString()
            End If
            If Cus = "Chq. Payable" Then
                NumP = 100 : Inv = True
                Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0).Item("Code").ToString(), DS.Tables("Stock_F").Rows(0).Item("Name").ToString(), DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString(), True)
                NumP = 101 : Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, False)
            Else
                NumP = 100 : Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, True)
                NumP = 101 : Inv = True : Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0).Item("Code").ToString(), DS.Tables("Stock_F").Rows(0).Item("Name").ToString(), DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString(), False)
            End If
        End If

        '...... ..... Update Data In Total Invoice
        Data_UpDate("Stock_F", "[SolD] = " & Val(SolD.Text) & ", [PayE] = '" & Pay.Text & "', [Pay] = '" & To_Arabic(Pay.Text) & "', [CPay] = " & Val(CPay.Text) & ", [Payment] = " & Val(Payment.Text) & ", [FPay] = '" & Format(FPay.Value, S_Date) & "'", " Where [Number] = " & NumRec)
        '........ End Update Data...

        '........ Start Clear All Dataset Files
        DS.Clear()
        '........ End Dataset Files...

        IsSave = True : Ref()

        Close_Net()
        Me.Cursor = Cursors.Default
        Exit Sub
SaveFailed:
        Ok = False : Close_Net() : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
End Class
