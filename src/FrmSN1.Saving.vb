Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

    '///////////////////////////////// معالج الحفظ ///////////////////////////////////////////////
    Private Sub SS_Save()
        ' A runtime error in any step stops the save at SaveFailed: it is reported and Ok is False,
        ' so S_Save does not mark the invoice saved.
        On Error GoTo SaveFailed
        Dim sNumB As String
        Dim sSNumInv As String
        Dim CMoney As String = ""
        Dim tMoney As String = ""
        Dim i, k, n, mRow As Integer
        Dim SolM1, ItemMoney, SRet As Double
        sSNumInv = ""
        sNumB = ""
        Me.Cursor = Cursors.WaitCursor
        Open_Net()

        With DG2
            For mRow = 0 To .RowCount - 1
                If .Item(2, mRow).Value <> "" Then
                    If .Item(6, mRow).Value = "" Or .Item(6, mRow).Value = SMoney.Text Then
                        CMoney = SMoney.Text
                        tMoney = RMoney.Text
                    Else
                        CMoney = .Item(6, mRow).Value
                        tMoney = .Item(8, mRow).Value
                    End If
                    If tMoney = "" AndAlso Not Money_Exists(CMoney) Then
                        MsgBox("العملة " & CMoney & " غير معرفة في جدول العملات", MsgBoxStyle.Exclamation, STitle)
                        Ok = False
                        Close_Net()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            Next
        End With

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If NumRec > 0 Then
            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, GSQLConnection)
                Adapt.Fill(DS, "ACC_D")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "Stock_F")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
                Adapt.Fill(DS, "Stock_G")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, AccessConnection)
                AAdapt.Fill(DS, "ACC_D")
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
                AAdapt.Fill(DS, "Stock_G")
            End If
            For n = 0 To DS.Tables("Stock_G").Rows.Count - 1
                If DS.Tables("Stock_G").Rows(n)("TypeE").ToString = "" Then
                    Call Remove_Items_Balance(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, CDbl(DS.Tables("Stock_F").Rows(0)("SolM").ToString), CDbl(DS.Tables("Stock_F").Rows(0)("Total").ToString), CDbl(DS.Tables("Stock_F").Rows(0)("SolOther").ToString), CDbl(DS.Tables("Stock_F").Rows(0)("SolH").ToString), CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString), DS.Tables("Stock_G").Rows(n)("Code").ToString, DS.Tables("Stock_G").Rows(n)("Stock").ToString, DS.Tables("Stock_G").Rows(n)("Mensure").ToString, DS.Tables("Stock_G").Rows(n)("Color").ToString, DS.Tables("Stock_G").Rows(n)("Type").ToString, CDbl(DS.Tables("Stock_G").Rows(n)("Qty").ToString), CDbl(DS.Tables("Stock_G").Rows(n)("Total").ToString), CDbl(DS.Tables("Stock_G").Rows(n)("SolRet").ToString))
                Else
                    Call Remove_Items_Gather(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, DS.Tables("Stock_F").Rows(0)("Money").ToString, CDbl(DS.Tables("Stock_F").Rows(0)("SolM").ToString), CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString), DS.Tables("Stock_G").Rows(n)("Code").ToString, DS.Tables("Stock_G").Rows(n)("Stock").ToString, DS.Tables("Stock_G").Rows(n)("Mensure").ToString, DS.Tables("Stock_G").Rows(n)("Color").ToString, DS.Tables("Stock_G").Rows(n)("Type").ToString, CDbl(DS.Tables("Stock_G").Rows(n)("Qty").ToString), CDbl(DS.Tables("Stock_G").Rows(n)("Total").ToString), CBool(DS.Tables("Stock_G").Rows(n)("Gather").ToString))
                End If
            Next
            DS.Tables("Stock_G").Clear()
            Call Data_Delete("Stock_D", " Where [NumInv] = " & NumRec)
            Call Data_Delete("Stock_G", " Where [Number] = " & NumRec)
            If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) Then
                If DatabaseType Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                For k = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(k)("Maden").ToString) = 0 Then
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows(k)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), DS.Tables("ACC_E").Rows(k)("Money").ToString, False, DS.Tables("ACC_E").Rows(k)("Code").ToString)
                        Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows(k)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), DS.Tables("ACC_E").Rows(k)("Money").ToString, False, DS.Tables("ACC_E").Rows(k)("CCode").ToString)
                    Else
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows(k)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), DS.Tables("ACC_E").Rows(k)("Money").ToString, True, DS.Tables("ACC_E").Rows(k)("Code").ToString)
                        Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows(k)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), DS.Tables("ACC_E").Rows(k)("Money").ToString, True, DS.Tables("ACC_E").Rows(k)("CCode").ToString)
                    End If
                Next
                DS.Tables("ACC_E").Clear()
            End If
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ = 0
            Else
                ACC_D_NumB = CInt(DS.Tables("ACC_D").Rows(0)("NumB").ToString)
            End If
            SolPay.Text = Val(SolPay.Text) - Val(DS.Tables("Stock_F").Rows(0)("SolD").ToString)
            DS.Tables("ACC_D").Clear()
            DS.Tables("Stock_F").Clear()
            Call Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        SolPay.Text = Val(SolPay.Text) + Val(SolD.Text)

        If NumRec = 0 Then
            Call Read_NumB_Stock_F(NoInv.Text, NumB)
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        If NumQ = 0 Then
            Call Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, sNumB)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        SRet = 0
        NumP = 1
        With DG1
            For i = 0 To .RowCount - 1
                If .Item(2, i).Value <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, i).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(2, i).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()

                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @Name", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Name", Convert.ToString(.Item(0, i).Value))
                            Adapt.Fill(DS, "Stock_V")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(0, i).Value))
                            AAdapt.Fill(DS, "Stock_V")
                        End If
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            sSNumInv = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Call Data_UpDate("Stock_V", "[Code] = '" & SqlText(sSNumInv) & "', [Name] = '" & SqlText(.Item(0, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()

                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @Name", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Name", Convert.ToString(.Item(1, i).Value))
                            Adapt.Fill(DS, "Stock_W")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(1, i).Value))
                            AAdapt.Fill(DS, "Stock_W")
                        End If
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            sSNumInv = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Call Data_UpDate("Stock_W", "[Code] = '" & SqlText(sSNumInv) & "', [Name] = '" & SqlText(.Item(1, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            sSNumInv = DS.Tables("Stock_W").Rows(0)("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        tNumInv = Add_Rec_Empty(1, "Stock_A")


                        Call Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, i).Value) & "', " & _
                                         "[NameA] = '" & SqlText(.Item(3, i).Value) & "', " & _
                                         "[GNum] = " & T_NumRec & ", " & _
                                         "[GCode] = '" & SqlText(sSNumInv) & "', " & _
                                         "[Group] = '" & SqlText(.Item(1, i).Value) & "', " & _
                                         "[Mensure] = '" & SqlText(.Item(6, i).Value) & "', " & _
                                         "[Color] = '" & SqlText(.Item(7, i).Value) & "', " & _
                                         "[Money] = '" & SqlText(SMoney.Text) & "', " & _
                                         "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
                                         "[Type1] = '" & SqlText(.Item(9, i).Value) & "', " & _
                                         "[Serial1] = '" & SqlText(.Item(4, i).Value) & "'", " Where [Number] = " & tNumInv)

                        If DatabaseType Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, i).Value))
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(2, i).Value))
                            AAdapt.Fill(DS, "Stock_A")
                        End If
                    End If

                    If .Item(16, i).Value = "" Then
                        sSNumInv = Format(SDate.Value, S_Date)
                    Else
                        sSNumInv = Format(CType(.Item(16, i).Value, Date), S_Date)
                    End If
                    If .Item(17, i).Value = "" Then
                        sNumB = Format(SDate.Value, S_Date)
                    Else
                        sNumB = Format(CType(.Item(17, i).Value, Date), S_Date)
                    End If


                    If Val(Total.Text) <> 0 Then
                        SolM1 = Math.Round(Val(.Item(13, i).Value) * (Val(SolOther.Text) - Val(SolH.Text)) / Val(Total.Text), Users_Digits)
                    Else
                        SolM1 = 0
                    End If
                    .Item(3, i).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString

                    Call Add_Items_Balance(NoInv.Text, SMoney.Text, CDbl(SolM.Text), SolM1, Send, CStr(.Item(2, i).Value), CStr(.Item(0, i).Value), CStr(.Item(6, i).Value), CStr(.Item(7, i).Value), CStr(.Item(9, i).Value), Val(.Item(8, i).Value), Val(.Item(12, i).Value), Val(.Item(13, i).Value), ItemMoney)
                    SRet = Math.Round(SRet + ItemMoney, Users_Digits)
                    Call Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & _
                                     NumRec & ", " & NumP & ", " & _
                                     "'" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', " & _
                                     "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & SqlText(.Item(2, i).Value) & "', '" & SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(5, i).Value) & "', '" & SqlText(.Item(4, i).Value) & "', " & _
                                     "'" & SqlText(.Item(15, i).Value) & "', '" & SqlText(.Item(6, i).Value) & "', '" & SqlText(.Item(7, i).Value) & "', '" & sSNumInv & "', '" & sNumB & "', '" & SqlText(.Item(9, i).Value) & "', '', " & _
                                     "" & Val(.Item(10, i).Value) & ", " & Val(.Item(11, i).Value) & ", " & Val(.Item(8, i).Value) & ", " & Val(.Item(12, i).Value) & ", " & Val(.Item(13, i).Value) & ", " & Val(.Item(14, i).Value) & ", " & ItemMoney & ", " & Change_To_String(CBool(DS.Tables("Stock_A").Rows(0)("Gather").ToString)) & "")
                    Call Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "" & _
                                        NumRec & ", '" & SqlText(SCode.Text) & "', '" & SqlText(.Item(2, i).Value) & "', " & _
                                        "'" & Format(SDate.Value, S_Date) & "', " & Val(.Item(12, i).Value) & ", '" & SqlText(SMoney.Text) & "', " & Val(SolM.Text) & ", '" & SqlText(.Item(9, i).Value) & "'")
                    If CBool(DS.Tables("Stock_A").Rows(0)("Gather").ToString) And NoInv.Text <> "مشتريات" And NoInv.Text <> "مر.مشتريات" And NoInv.Text <> "إدخال" And NoInv.Text <> "إدخال أمانات" Then
                        Call Add_Items_Gather(NumRec, NoInv.Text, SMoney.Text, Val(SolM.Text), Send, CInt(DS.Tables("Stock_A").Rows(0)("Number").ToString), CStr(.Item(0, i).Value), "", "", "", Val(.Item(8, i).Value), False, ItemMoney, True)
                        If Val(.Item(8, i).Value) <> 0 Then
                            ItemMoney = Math.Round(ItemMoney / Val(.Item(8, i).Value), Users_Digits)
                        Else
                            ItemMoney = 0
                        End If
                        NumP = NumP + 1
                        Call Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & _
                                        NumRec & ", " & NumP & ", " & _
                                        "'" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', " & _
                                        "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & SqlText(.Item(2, i).Value) & "', '" & SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(5, i).Value) & "', '" & SqlText(.Item(4, i).Value) & "', " & _
                                        "'" & SqlText(.Item(15, i).Value) & "', '" & SqlText(.Item(6, i).Value) & "', '" & SqlText(.Item(7, i).Value) & "', '" & sSNumInv & "', '" & sNumB & "', '" & SqlText(.Item(9, i).Value) & "', 'X', " & _
                                        "0, 0, " & Val(.Item(8, i).Value) & ", " & ItemMoney & ", " & Math.Round(Val(.Item(8, i).Value) * ItemMoney, Users_Digits) & ", 0, 0, " & Change_To_String(True) & "")
                        Call Add_Items_Gather(NumRec, NoInv.Text, SMoney.Text, Val(SolM.Text), Send, CInt(DS.Tables("Stock_A").Rows(0)("Number").ToString), CStr(.Item(0, i).Value), CStr(.Item(6, i).Value), CStr(.Item(7, i).Value), CStr(.Item(9, i).Value), Val(.Item(8, i).Value), True, ItemMoney, True)
                    End If
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                    If PassGo Then
                        MsgBox("كمية المادة " & .Item(2, i).Value & " - " & .Item(3, i).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                    End If
                End If
            Next
        End With
        j = 1
        With DG2

            For mRow = 0 To .RowCount - 1

                If .Item(2, mRow).Value = "" Then
                Else
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, mRow).Value))
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(.Item(2, mRow).Value))
                        AAdapt.Fill(DS, "ACC_A")
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If Trim(.Item(5, mRow).Value) = "" Then		'--------- الوصف 
                            .Item(9, mRow).Value = 0
                        End If
                        If Trim(.Item(5, mRow).Value) <> "" Then	'-------- الوصف 
                            .Item(9, mRow).Value = NumRec
                        End If
                        If .Item(6, mRow).Value = "" Or .Item(6, mRow).Value = SMoney.Text Then
                            SolM1 = CDbl(SolM.Text)
                            CMoney = SMoney.Text
                            tMoney = RMoney.Text
                            .Item(8, mRow).Value = tMoney
                        Else
                            SolM1 = CDbl(.Item(7, mRow).Value)
                            CMoney = (.Item(6, mRow).Value)
                            tMoney = .Item(8, mRow).Value
                        End If
                        If tMoney = "" Then
                            If DatabaseType Then
                                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", Convert.ToString(CMoney))
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(CMoney))
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            tMoney = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        End If

                        If DS.Tables("ACC_A").Rows(0)("Code").ToString = SCode.Text Then
                            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & _
                                                NumQ & ", " & j & ", '" & SqlText(CMoney) & "', '" & SqlText(tMoney) & "', " & SolM1 & ", " & _
                                                "" & DS.Tables("ACC_A").Rows(0)("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0)("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0)("Name").ToString) & "', " & _
                                                "" & Val(.Item(0, mRow).Value) & ", " & Val(.Item(1, mRow).Value) & ", '" & SqlText(.Item(4, mRow).Value) & "', " & Change_To_String(False) & ", " & _
                                                "'فواتير مواد', " & Val(.Item(10, mRow).Value) & ", '" & SqlText(.Item(5, mRow).Value) & "', " & Val(.Item(9, mRow).Value) & ", 0, " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & SqlText(Customer.Text) & "', " & _
                                                "'" & Format(SDate.Value, S_Date) & "'")
                        Else
                            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & _
                                                NumQ & ", " & j & ", '" & SqlText(CMoney) & "', '" & SqlText(tMoney) & "', " & SolM1 & ", " & _
                                                "" & DS.Tables("ACC_A").Rows(0)("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0)("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0)("Name").ToString) & "', " & _
                                                "" & Val(.Item(0, mRow).Value) & ", " & Val(.Item(1, mRow).Value) & ", '" & SqlText(.Item(4, mRow).Value) & "', " & Change_To_String(False) & ", " & _
                                                "'فواتير مواد', " & Val(.Item(10, mRow).Value) & ", '" & SqlText(.Item(5, mRow).Value) & "', " & Val(.Item(9, mRow).Value) & ", 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        End If

                        If Send Then
                            If DS.Tables("ACC_A").Rows(0)("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, mRow).Value) <> 0 Then
                                    Call Make_HR_A(Val(.Item(0, mRow).Value), SolM1, CMoney, True, CCode.Text)
                                Else
                                    Call Make_HR_A(Val(.Item(1, mRow).Value), SolM1, CMoney, False, CCode.Text)
                                End If
                            End If
                            If Val(.Item(0, mRow).Value) <> 0 Then
                                If Make_HR(Val(.Item(0, mRow).Value), SolM1, CMoney, True, CStr(.Item(2, mRow).Value)) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, mRow).Value & " - " & .Item(3, mRow).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            Else
                                If Make_HR(Val(.Item(1, mRow).Value), SolM1, CMoney, False, CStr(.Item(2, mRow).Value)) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, mRow).Value & " - " & .Item(3, mRow).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            End If
                        End If
                    End If
                    j = j + 1
                    DS.Clear()
                End If
            Next
        End With
        If Send Then
            tMoney = "مرحل"
        Else
            tMoney = "غير مرحل"
        End If
        Call Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", " & _
                 "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                 "[NumRec] = '" & SqlText(NumInv.Text) & "', " & _
                 "[NumInv] = " & NumRec & ", " & _
                 "[Code] = " & InvCode & ", " & _
                 "[NoInv] = '" & SqlText(NoInv.Text) & "', " & _
                 "[NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', " & _
                 "[Maden] = " & Val(Maden.Text) & ", " & _
                 "[Daen] = " & Val(Daen.Text) & ", " & _
                 "[Betwen] = " & Val(Betwen.Text) & ", " & _
                 "[Money] = '" & SqlText(SMoney.Text) & "', " & _
                 "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
                 "[SolM] = " & Val(SolM.Text) & ", " & _
                 "[Note] = '" & SqlText(Note.Text) & "', " & _
                 "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                 "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                 "[Send] = " & Change_To_String(Send) & ", " & _
                 "[SSend] = '" & tMoney & "', " & _
                 "[SSendE] = '" & SqlText(To_English(tMoney)) & "', " & _
                 "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                 "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                 " Where [Number] = " & NumQ)

        Call Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & _
                 "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                 "[NumInv] = '" & SqlText(NumInv.Text) & "', " & _
                 "[NumOrder] = '" & SqlText(NumOrder.Text) & "', " & _
                 "[NumRec] = " & NumQ & ", " & _
                 "[CodeInv] = " & CodeInv & ", " & _
                 "[NoInv] = '" & SqlText(NoInv.Text) & "', " & _
                 "[NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', " & _
                 "[Total] = " & Val(Total.Text) & ", " & _
                 "[SolNet] = " & Val(SolNet.Text) & ", " & _
                 "[SolH] = " & Val(SolH.Text) & ", " & _
                 "[SolOther] = " & Val(SolOther.Text) & ", " & _
                 "[SolD] = " & Val(SolD.Text) & ", " & _
                 "[SolPay] = " & Val(SolPay.Text) & ", " & _
                 "[SolRet] = " & SRet & ", " & _
                 "[MVAT] = " & MVAT & ", " & _
                 "[Discount] = " & Val(Discount.Text) & ", " & _
                 "[Money] = '" & SqlText(SMoney.Text) & "', " & _
                 "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
                 "[SolM] = " & Val(SolM.Text) & ", " & _
                 "[NumCode] = " & NumCode & ", " & _
                 "[Code] = '" & SqlText(SCode.Text) & "', " & _
                 "[Name] = '" & SqlText(SName.Text) & "', " & _
                 "[NCustomer] = " & NCustomer & ", " & _
                 "[CCode] = '" & SqlText(CCode.Text) & "', " & _
                 "[Customer] = '" & SqlText(Customer.Text) & "', " & _
                 "[TSale] = '" & SqlText(TSale.Text) & "', " & _
                 "[TSaleE] = '" & SqlText(To_English(TSale.Text)) & "', " & _
                 "[TPay] = '" & SqlText(TPay.Text) & "', " & _
                 "[TPayE] = '" & SqlText(To_English(TPay.Text)) & "', " & _
                 "[PayTime] = " & Val(PayTime.Text) & ", " & _
                 "[Note] = '" & SqlText(Note.Text) & "', " & _
                 "[SalesMan] = '" & SqlText(SalesMan.Text) & "', " & _
                 "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                 "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                 "[Send] = " & Change_To_String(Send) & ", " & _
                 "[SSend] = '" & tMoney & "', " & _
                 "[SSendE] = '" & SqlText(To_English(tMoney)) & "', " & _
                 "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                 "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                 " Where [Number] = " & NumRec)
        Me.Text = "فاتورة المواد اليومية / " & Users_UserName & " - " & NumB
        Close_Net()
        Call Garsarex()
        Me.Cursor = Cursors.Default
        Exit Sub
SaveFailed:
        Ok = False : Close_Net() : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Function Money_Exists(ByVal sMoney As String) As Boolean
        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", Convert.ToString(sMoney))
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(sMoney))
            AAdapt.Fill(DS, "ACC_Y")
        End If
        Money_Exists = DS.Tables("ACC_Y").Rows.Count > 0
        DS.Tables("ACC_Y").Clear()
    End Function
End Class
