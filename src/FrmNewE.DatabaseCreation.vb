Imports System.Data.OleDb
Imports System.IO

Partial Public Class FrmNewE
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        On Error GoTo ErrHandler

        Dim IsCreated As Boolean = False

        If MsgBox(LMessage(8), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbNo Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        His_GeneralConnection(False)

        If Not HistoryVer Then

            If DatabaseType = 1 Then

                ' A History.DAT already in the folder is kept and connected, as an existing MDF is
                ' attached below.
                If Not File.Exists(Folder.Text + "History.DAT") Then
                    Dim Jo
                    Jo = CreateObject("JRO.JetEngine")
                    Jo.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\History.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Folder.Text + "History.DAT")
                End If

                HistoryVer = False
                HistoryUpdate()
                While False = HistoryVer
                    His_GeneralConnection(False)
                    If False = HistoryVer AndAlso MsgBox(LMessage(181), MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, STitle) = MsgBoxResult.Cancel Then Exit While
                End While

            Else

                If Dir(Folder.Text + "History.MDF") = "" Then
                    PassGo = CreateDatabase("History", Folder.Text)
                    IsCreated = True
                Else
                    If LocalComputer Then
                        PassGo = AttachDatabase("History", Folder.Text)
                    Else
                        PassGo = CreateDatabase("History", Folder.Text)
                        IsCreated = True
                    End If
                End If

                If PassGo Then

                    HistoryVer = False
                    HistoryUpdate()

                    While False = HistoryVer
                        His_GeneralConnection(False)
                        If False = HistoryVer AndAlso MsgBox(LMessage(181), MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, STitle) = MsgBoxResult.Cancel Then Exit While
                    End While
                    If IsCreated Then
                        Module03.Create_Tables_History()
                    End If
                End If
            End If
        End If

        His_GSQLConnection.Close()
        His_AccessConnection.Close()

        IsCreated = False

        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")

        Cmd.Connection = OCn
        Cmd.CommandType = CommandType.Text


        If DatabaseType = 0 Then
            S_Date = "MM/dd/yyyy"
            GeneralConnection(SFile.Text, False)

            If Not PassGo Then
                If Dir(Folder.Text + SFile.Text + ".MDF") = "" Then
                    PassGo = CreateDatabase(SFile.Text, Folder.Text)
                    IsCreated = True
                Else
                    If LocalComputer Then
                        PassGo = AttachDatabase(SFile.Text, Folder.Text)
                    Else
                        PassGo = CreateDatabase(SFile.Text, Folder.Text)
                        IsCreated = True
                    End If
                End If

                If PassGo Then
                    PassGo = False
                    While False = PassGo
                        GeneralConnection(SFile.Text, False)
                        If False = PassGo AndAlso MsgBox(Folder.Text + SFile.Text, MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : Me.Cursor = Cursors.Default : Exit Sub
                    End While
                    If IsCreated Then
                        Module03.Create_Tables_Data(False, False)
                    End If
                End If
            End If


            If Not PassGo Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" + SName.Text.Replace("'", "''") + "', '" + SFile.Text.Replace("'", "''") + "', False, 0)"

        ElseIf DatabaseType = 1 Then
            S_Date = "dd/MM/yyyy"

            If Not File.Exists(Folder.Text + SFile.Text + ".DAT") Then
                Dim Jo
                Jo = CreateObject("JRO.JetEngine")
                Jo.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Data.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Folder.Text + SFile.Text + ".DAT")

                PassGo = False
                While False = PassGo
                    GeneralConnection(Folder.Text + SFile.Text + ".DAT", False)
                    IsCreated = True
                    If False = PassGo AndAlso MsgBox(Folder.Text + SFile.Text + ".DAT", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : Me.Cursor = Cursors.Default : Exit Sub
                End While
            End If

            Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" + SName.Text.Replace("'", "''") + "', '" + (Folder.Text + SFile.Text).Replace("'", "''") + ".DAT', False, 1)"
        ElseIf DatabaseType = 2 Then
            S_Date = "MM/dd/yyyy"

            GeneralConnection(Folder.Text + SFile.Text + ".MDF", False)

            If Not PassGo Then
                If Dir(Folder.Text + SFile.Text + ".MDF") = "" Then
                    PassGo = CreateDatabase(SFile.Text, Folder.Text)
                    IsCreated = True
                Else
                    If LocalComputer Then
                        PassGo = AttachDatabase(SFile.Text, Folder.Text)
                    Else
                        PassGo = CreateDatabase(SFile.Text, Folder.Text)
                        IsCreated = True
                    End If
                End If

                If PassGo Then
                    PassGo = False
                    While False = PassGo
                        GeneralConnection(Folder.Text + SFile.Text + ".MDF", False)
                        If False = PassGo AndAlso MsgBox(Folder.Text + SFile.Text + ".MDF", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : Me.Cursor = Cursors.Default : Exit Sub
                    End While
                    If IsCreated Then
                        Module03.Create_Tables_Data(False, False)
                    End If
                End If
            End If

            If Not PassGo Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" + SName.Text.Replace("'", "''") + "', '" + (Folder.Text + SFile.Text).Replace("'", "''") + ".MDF', False, 2)"
        End If

        Cmd.ExecuteNonQuery()

        OCn.Close()

        If IsCreated Then

            InsertData("ACC_Y", "[Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate], [UUID]", "'" + Money.Text.Trim.Replace("'", "''") + "', '" + RMoney.Text.Trim.Replace("'", "''") + "', '" + PMoney.Text.Trim.Replace("'", "''") + "', 1, 1, " & Val(LSO.Text) & ", '', '" + Format(Now.Date, S_Date) + "', '" + New_UUID("acc_y") + "'")
            If Money.Text <> LMoney.Text Then
                InsertData("ACC_Y", "[Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate], [UUID]", "'" + LMoney.Text.Trim.Replace("'", "''") + "', '" + LRMoney.Text.Trim.Replace("'", "''") + "', '" + LPMoney.Text.Trim.Replace("'", "''") + "', 1, 1, " & Val(LLSO.Text) & ", '', '" + Format(Now.Date, S_Date) + "', '" + New_UUID("acc_y") + "'")
            End If

            InsertData("Stock_V", "[Code], [Name], [Note], [UserName], [LastDate], [UUID]", "'1" & Val(PartCode.Text) & "0001', '" + Stock.Text.Trim.Replace("'", "''") + "', '', '', '" + Format(Now.Date, S_Date) + "', '" + New_UUID("stock_v") + "'")

            T_NumRec = Add_Empty_Rec(2, "Users", 0, "", "", T_UUID)
            T_NumRec = Add_Empty_Rec(6, "Others", 0, "", "", T_UUID)
            T_NumRec = Add_Empty_Rec(4, "Constants", 0, "", "", T_UUID)
            T_NumRec = Add_Empty_Rec(15, "Emp_Users", 0, "", "", T_UUID)

            Read_From_POS_To_DataSet("Select * From [0Others]", "0Others", DataPOSSet)

            XX = 0
            If Not Option1.Checked Then XX += 1

            With DataPOSSet.Tables("0Others")
                UpDateData("Others", "[Text01] = '" + .Rows(XX)("Text01").ToString + "', [Text02] = '" + .Rows(XX)("Text02").ToString + "', [Text03] = '" + .Rows(XX)("Text03").ToString + "', [Text04] = '" + .Rows(XX)("Text04").ToString + "', [Text05] = '" + .Rows(XX)("Text05").ToString + "', [Text06] = '" + .Rows(XX)("Text06").ToString + "', [Text07] = '" + .Rows(XX)("Text07").ToString + "', [Text08] = '" + .Rows(XX)("Text08").ToString + "', [Text09] = '" + .Rows(XX)("Text09").ToString + "', [Text10] = '" + .Rows(XX)("Text10").ToString + "', [Text11] = '" + .Rows(XX)("Text11").ToString + "', [Text12] = '" + .Rows(XX)("Text12").ToString + "', [Text13] = '" + .Rows(XX)("Text13").ToString + "', [Text14] = '" + .Rows(XX)("Text14").ToString + "', [Text15] = '" + .Rows(XX)("Text15").ToString + "', [Text16] = '" + .Rows(XX)("Text16").ToString + "', [Text17] = '" + .Rows(XX)("Text17").ToString + "', [Text18] = '" + .Rows(XX)("Text18").ToString + "', [Text19] = '" + .Rows(XX)("Text19").ToString + "', [Text20] = '" + .Rows(XX)("Text20").ToString + "'", "")
            End With

            Read_From_POS_To_DataSet("Select * From [0Constants]", "0Constants", DataPOSSet)

            gStr = ""

            XX = 0
            If Not Option1.Checked Then XX += 1
            Dim Dr As Object = DataPOSSet.Tables("0Constants")

            For I As Integer = 0 To 39
                If I = 11 Then
                    gStr = gStr + "[Check" + Trim(Str(I)) + "] = " & Change_To_String(Check11.Checked) & ", "
                ElseIf I = 33 Then
                    gStr = gStr + "[Check" + Trim(Str(I)) + "] = " & Change_To_String(Check33.Checked) & ", "
                Else
                    gStr = gStr + "[Check" + Trim(Str(I)) + "] = " & Change_To_String(CBool(Dr.Rows(XX)("Check" + Trim(Str(I))).ToString)) & ", "
                End If
            Next

            UpDateData("Constants", gStr + "[Stock] = '" + Dr.Rows(XX)("Stock").ToString + "', [SGroup] = '" + Dr.Rows(XX)("SGroup").ToString + "', [Kind] = '" + Dr.Rows(XX)("Kind").ToString + "', [Money] = '" + Money.Text.Trim.Replace("'", "''") + "', [SalePrice] = '" + LMoney.Text.Trim.Replace("'", "''") + "', [SalePriceE] = '" + Dr.Rows(XX)("SalePriceE").ToString + "', [PurPrice] = '" + Dr.Rows(XX)("PurPrice").ToString + "', [PurPriceE] = '" + Dr.Rows(XX)("PurPriceE").ToString + "', [Code1] = '" + Dr.Rows(XX)("Code1").ToString + "', [Name1] = '" + Dr.Rows(XX)("Name1").ToString + "', [Code2] = '" + Dr.Rows(XX)("Code2").ToString + "', [Name2] = '" + Dr.Rows(XX)("Name2").ToString + "', [Code3] = '" + Dr.Rows(XX)("Code3").ToString + "', [Name3] = '" + Dr.Rows(XX)("Name3").ToString + "', [Code4] = '" + Dr.Rows(XX)("Code4").ToString + "', [Name4] = '" + Dr.Rows(XX)("Name4").ToString + "', [Code5] = '" + Dr.Rows(XX)("Code5").ToString + "', [Name5] = '" + Dr.Rows(XX)("Name5").ToString + "', [Code6] = '" + Dr.Rows(XX)("Code6").ToString + "', [Name6] = '" + Stock.Text.Trim.Replace("'", "''") + "', [Code7] = '" + Dr.Rows(XX)("Code7").ToString + "', [Name7] = '" + Dr.Rows(XX)("Name7").ToString + "', [Code8] = '" + Dr.Rows(XX)("Code8").ToString + "', [Name8] = '" + Dr.Rows(XX)("Name8").ToString + "', [Code9] = '" + Dr.Rows(XX)("Code9").ToString + "', [Name9] = '" + Dr.Rows(XX)("Name9").ToString + "', [Code10] = '" + Dr.Rows(XX)("Code10").ToString + "', [Name10] = '" + Dr.Rows(XX)("Name10").ToString + "', [Code11] = '" + Dr.Rows(XX)("Code11").ToString + "', [Name11] = '" + Dr.Rows(XX)("Name11").ToString + "', [Code12] = '" + Dr.Rows(XX)("Code12").ToString + "', [Name12] = '" + Dr.Rows(XX)("Name12").ToString + "', [Code13] = '" + Dr.Rows(XX)("Code13").ToString + "', [Name13] = '" + Dr.Rows(XX)("Name13").ToString + "', [Code14] = '" + Dr.Rows(XX)("Code14").ToString + "', [Name14] = '" + Dr.Rows(XX)("Name14").ToString + "', [NumCode1] = " & Val(SYear.Text) & ", [NumCode2] = " + Dr.Rows(XX)("NumCode2").ToString + ", [NumCode3] = " + Dr.Rows(XX)("NumCode3").ToString + ", [NumCode4] = " + Dr.Rows(XX)("NumCode4").ToString + ", [NumCode5] = " + Dr.Rows(XX)("NumCode5").ToString + ", [NumCode6] = " + Dr.Rows(XX)("NumCode6").ToString + ", [NumCode7] = " + Dr.Rows(XX)("NumCode7").ToString + ", [NumCode8] = " + Dr.Rows(XX)("NumCode8").ToString + ", [NumCode9] = " + Dr.Rows(XX)("NumCode9").ToString + ", [NumCode10] = " + Dr.Rows(XX)("NumCode10").ToString + ", [NumCode11] = " + Dr.Rows(XX)("NumCode11").ToString + ", [NumCode12] = " + Dr.Rows(XX)("NumCode12").ToString + ", [NumCode13] = " + Dr.Rows(XX)("NumCode13").ToString + ", [NumCode14] = " + Dr.Rows(XX)("NumCode14").ToString + ", [UserName] = '" + Dr.Rows(XX)("UserName").ToString + "', [Title1] = '" + Dr.Rows(XX)("Title1").ToString + "', [Title2] = '" + Dr.Rows(XX)("Title2").ToString + "', [Title3] = '" + Dr.Rows(XX)("Title3").ToString + "', [Digits] = " + Dr.Rows(XX)("Digits").ToString, "")

            Users_CusPrice = Dr.Rows(XX)("NumCode2").ToString
            Users_SupPrice = Dr.Rows(XX)("NumCode3").ToString

            Dr = Nothing

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-109', 0, 0, '', 0, '" + Ver_Number + "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-110', 0, 0, '" + PartCode.Text.Trim.Replace("'", "''") + "', " & 0 & ", '" + PartName.Text.Trim.Replace("'", "''") + "'")

            Users_PartName = PartName.Text.Trim
            Users_PartCode = PartCode.Text.Trim

            If Option2.Checked Then
                Read_From_POS_To_DataSet("Select * From [0ACC_T2] Where ([Number] <= -3 And [Number] >= -6) Or [Number] = 0 Order By [Number], [NumK], [Amount], [Num]", "0ACC_T", DataPOSSet)
            Else
                Read_From_POS_To_DataSet("Select * From [0ACC_T1] Where ([Number] <= -3 And [Number] >= -6) Or [Number] = 0 Order By [Number], [NumK], [Amount], [Num]", "0ACC_T", DataPOSSet)
            End If

            With DataPOSSet.Tables("0ACC_T")
                For I As Integer = 0 To .Rows.Count - 1

                    gStr = .Rows(I)("Note").ToString

                    If .Rows(I)("Number").ToString = 0 And .Rows(I)("NumDoc").ToString = "نوع العملة" Then
                        gStr = LMoney.Text.Trim
                    ElseIf .Rows(I)("Number").ToString = 0 And (.Rows(I)("NumDoc").ToString = "المستودع" Or .Rows(I)("NumDoc").ToString = "مستودع الإخراج" Or .Rows(I)("NumDoc").ToString = "مستودع الإدخال" Or .Rows(I)("NumDoc").ToString = "مستودع المصدر" Or .Rows(I)("NumDoc").ToString = "مستودع الهدف") Then
                        gStr = Stock.Text.Trim
                    End If

                    If .Rows(I)("Number").ToString = -3 Then
                        UnitPrice1(.Rows(I)("Num").ToString) = gStr
                    ElseIf .Rows(I)("Number").ToString = -4 Then
                        UnitPrice2(.Rows(I)("Num").ToString) = gStr
                    End If

                    InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'" + .Rows(I)("Number").ToString + "', " + .Rows(I)("Num").ToString + ", " + .Rows(I)("NumK").ToString + ", '" + .Rows(I)("NumDoc").ToString + "', " + .Rows(I)("Amount").ToString + ", '" + gStr.Replace("'", "''") + "'")

                Next
            End With

            gStr1 = Change_To_String(False)


            If Option1.Checked Then
                Read_From_POS_To_DataSet("Select * From [0ACC_AE] Order By [Code]", "0ACC_A", DataPOSSet)
            ElseIf Option2.Checked Then
                Read_From_POS_To_DataSet("Select * From [0ACC_SE] Order By [Code]", "0ACC_A", DataPOSSet)
            ElseIf Option3.Checked Then
                Read_From_POS_To_DataSet("Select * From [0ACC_SE] Where [Number] = 0", "0ACC_A", DataPOSSet)
            End If

            With DataPOSSet.Tables("0ACC_A")
                For I As Integer = 0 To .Rows.Count - 1
                    Dim a, B, C, D As String
                    If .Rows(I)("SNoNameE").ToString = "2" Then
                        a = UnitPrice1(Users_SupPrice + 1) : B = UnitPrice2(Users_SupPrice + 1)
                    Else
                        a = UnitPrice1(Users_CusPrice + 1) : B = UnitPrice2(Users_CusPrice + 1)
                    End If
                    C = PaymentType1(5) : D = PaymentType2(5)
                    InsertData("ACC_A", "[Code], [Name], [CodeR], [NameR], [Mos], [NoName], [SNoName], [SNoNameE], [NameKh], [NameKhE], [Maden], [Daen], [Sol], [Bak], [Rased], [SRased], [SRasedE], [Money], [RMoney], [Kind], [KindE], [KindR], [Date], [Note], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [Identity], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [TSale], [TSaleE], [Discount], [Gift], [TPay], [TPayE], [Day], [PayPer], [SP], [Tools], [SSelect], [UserName], [LastDate], [UUID]", "'" + .Rows(I)("Code").ToString + "', '" + .Rows(I)("Name").ToString + "', '" + .Rows(I)("CodeR").ToString + "', '" + .Rows(I)("NameR").ToString + "', " + .Rows(I)("Mos").ToString + ", " + Change_To_String(CBool(.Rows(I)("NoName").ToString)) + ", '" + .Rows(I)("SNoName").ToString + "', '" + .Rows(I)("SNoNameE").ToString + "', '', '', 0, 0, 0, 0, 0, '', '', '" + Money.Text.Trim.Replace("'", "''") + "', '0', '" + PartName.Text.Trim.Replace("'", "''") + "', '', '', '" + Format(Now.Date, S_Date) + "', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '" + a + "', '" + B + "', 0, " + gStr1 + ", '" + C + "', '" + D + "', '', 20, " + gStr1 + ", " + gStr1 + ", '', '', '" + Format(Now.Date, S_Date) + "', '" + New_UUID("acc_a") + "'")
                Next
            End With

            DataPOSSet.Clear()

        End If

        AccessConnection.Close()

        GSQLConnection.Close()

        Me.Cursor = Cursors.Default

        DataName = ""

        Me.Close()

        Exit Sub
ErrHandler:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_DataBaseAccess(OCn)
    End Sub

End Class
