Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

#Region "  Procedure For Editing Grid  "

          Private Sub pEditGrid(Index As Integer, ByVal KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next
        Dim DG As Object = Controls.Find("DG" & Index, True).FirstOrDefault
        Dim TXT As Object = Controls.Find("Text" & Index, True).FirstOrDefault

        If Not (Asc(KeyCode) = 13 Or Asc(KeyCode) = 27) Then
            If Asc(KeyCode) = 0 Then
                Activation_Item(Index, 2)
                TXT.Text = DG.Item(Col, Row).Value
                SendKeys.Send("{End}")
            Else
                Activation_Item(Index, 2)
                TXT.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If


    End Sub
#End Region

    Private Sub S_Save()
        ' A runtime error in the save's own steps stops it at SaveFailed: it is reported and Ok is
        ' False, so leaving the screen after Yes keeps it open.
        On Error GoTo SaveFailed
        Dim k As Integer = 0
        Dim S0 As String = ""
        Dim S1 As String = ""
        Dim S2 As String = ""
        Dim S3 As String = ""

        If Check_Sync(True) = True Then Ok = False : Return

        Open_Net() : History_Check(66, "", "", "") '''   Saving In General
        If ScaleType1.Checked = True Then k = 0
        If ScaleType2.Checked = True Then k = 1


        Call UpDateData("ACC_T", "[Note] = '" & SqlText(PartName.Text.Trim) & "', [NumDoc] = '" & SqlText(PartCode.Text.Trim) & "'", " Where T_UUID = '-110'") ''' DataBase Partner Y
        Users_PartName = PartName.Text.Trim : Users_PartCode = PartCode.Text.Trim

        If ScreenType1.Checked = True Then S0 = "0" Else S0 = "1"
        S0 = S0 & "|" & Identification_ID.Text.Trim : S0 = S0 & "|" & Identification_schemeID.Text.Trim : S0 = S0 & "|" & PostalZone.Text.Trim : S0 = S0 & "|" & BuildingNumber.Text.Trim : S0 = S0 & "|" & CitySubdivisionName.Text.Trim : S0 = S0 & "|" & CityName.Text.Trim
        S1 = StreetName.Text.Trim & "|" & AdditionalStreetName.Text : S2 = TaxCategory.Text.Trim & "|" & TaxExemptionReason.Text & "|" & CountrySubentity.Text

        For i = 0 To Parts.Items.Count - 1
            If Parts.GetItemChecked(i) = True Then
                If S3 = "" Then S3 = Parts.Items(i) Else S3 = S3 & "|" & Parts.Items(i)
            End If
        Next

        Call UpDateData("Others", "[Text01] = '" & SqlText(S0) & "', [Text03] = '" & SqlText(Users_LogoFile) & "', [Text04] = '" & SqlText(ImageFolder.Text) & "', [Text05] = '" & SqlText(DocFolder.Text) & "', [Text06] = '" & SqlText(WelcomeText.Text) & "', [Text07] = '" & SqlText(AmountDueText.Text) & "', [Text08] = '" & SqlText(TotalText.Text) & "', [Text09] = '" & SqlText(ChangeText.Text) & "', [Text10] = '" & SqlText(Text10.Text) & "', [Text12] = '" & SqlText(Text12.Text) & "', [Text13] = '" & SqlText(Text13.Text) & "', [Text16] = '" & SqlText(RegistrationName.Text) & "', [Text17] = '" & SqlText(S1) & "', [Text18] = '" & SqlText(S2) & "'", "")
        Call UpDateData("Constants", "[Check5] = " & Change_To_String(Check5.Checked) & ", [Check6] = " & Change_To_String(Check6.Checked) & ", [Check7] = " & Change_To_String(Check7.Checked) & ", [Check9] = " & Change_To_String(Check9.Checked) & ", [Check8] = " & Change_To_String(Check8.Checked) & ", [Check11] = " & Change_To_String(Check11.Checked) & ", [Check12] = " & Change_To_String(Check12.Checked) & ", [Check13] = " & Change_To_String(Check13.Checked) & ", [Check14] = " & Change_To_String(Check14.Checked) & ", [Check15] = " & Change_To_String(Check15.Checked) & ", [Check22] = " & Change_To_String(Option221.Checked) & ", [Check24] = " & Change_To_String(Check24.Checked) & ", [Check25] = " & Change_To_String(Check25.Checked) & ", [Check26] = " & Change_To_String(Check26.Checked) & ", [Check28] = " & Change_To_String(Check28.Checked) & ", [Check29] = " & Change_To_String(Check29.Checked) & ", [Check30] = " & Change_To_String(Check30.Checked) & ", [Check31] = " & Change_To_String(Check31.Checked) & ", [Check32] = " & Change_To_String(Check32.Checked) & ", [Check33] = " & Change_To_String(Check33.Checked) & ", [Check37] = " & Change_To_String(Check37.Checked) & ", [Money] = '" & SqlText(Money.Text) & "', [SalePrice] = '" & SqlText(LMoney.Text) & "', [PurPrice] = '" & SqlText(VAT_No.Text) & "', [PurPriceE] = '" & WeekEnd.SelectedIndex & "', [Code1] = '" & SqlText(Code1.Text) & "', [Name1] = '" & SqlText(Currency.Text) & "|" & Format(Val(MaxChar.Text), "000") & "|" & SqlText(ComPort.Text) & "|" & SqlText(ComPort1.Text) & "|" & SqlText(ScaleCommand.Text) & "|" & Val(ScalePF1.Text) & "|" & Val(ScalePT1.Text) & "|" & Val(ScaleWF1.Text) & "|" & Val(ScaleWL1.Text) & "', [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & Format(Val(Curr1.Text), "00000") & "|" & Format(Val(Curr2.Text), "00000") & "|" & Format(Val(Curr3.Text), "00000") & "|" & Format(Val(Curr4.Text), "00000") & "', [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Code14.Text) & "', [Code4] = '" & SqlText(Code4.Text) & "', [Name4] = '" & SqlText(Code15.Text) & "', [Code5] = '" & SqlText(Code5.Text) & "', [Name5] = '" & SqlText(Code16.Text) & "', [Code6] = '" & SqlText(Code6.Text) & "', [Code7] = '" & SqlText(Code7.Text) & "', [Name7] = '" & SqlText(DaysWork.Text) & "|" & SqlText(DailyFile.Text) & "', [Code8] = '" & SqlText(Code8.Text) & "', [Name8] = '" & Val(EmpCode1.Text) & "|" & Val(EmpCode2.Text) & "', [Code9] = '" & SqlText(Code9.Text) & "', [Name9] = '" & Val(EmpDate1.Text) & "|" & Val(EmpDate2.Text) & "', [Name10] = '" & Val(EmpHou1.Text) & "|" & Val(EmpHou2.Text) & "', [Code11] = '" & SqlText(Code11.Text) & "', [Name11] = '" & Val(EmpHou3.Text) & "|" & Val(EmpHou4.Text) & "', [Code12] = '" & SqlText(Code12.Text) & "', [Name12] = '" & SqlText(Token.Text) & "', [Code13] = '" & SqlText(Code13.Text) & "', [Name13] = '" & SqlText(InstanceID.Text) & "', [Code14] = '" & Val(NHours.Text) & "', [NumCode1] = " & Val(SYear.Text) & ", [NumCode2] = " & CusPrice.SelectedIndex & ", [NumCode3] = " & SupPrice.SelectedIndex & ", [NumCode5] = " & ItmPrice.SelectedIndex & ", [NumCode6] = " & CItPrice.SelectedIndex & ", [NumCode7] = " & k & ", [NumCode8] = " & Val(ScaleBN.Text) & ", [NumCode9] = " & Val(ScaleBL.Text) & ", [NumCode10] = " & Val(ScalePF.Text) & ", [NumCode11] = " & Val(ScalePT.Text) & ", [NumCode12] = " & Val(ScaleWF.Text) & ", [NumCode13] = " & Val(ScaleWL.Text) & ", [NumCode14] = " & Val(ScaleDigits.Text) & ", [Title1] = '" & SqlText(Title1.Text) & "', [Title2] = '" & SqlText(Title2.Text) & "', [Title3] = '" & SqlText(Title3.Text) & "', [Digits] = " & Val(Digits.Text) & ", [SDataBase] = '" & SqlText(SDataBase.Text) & "'", "")
        Call UpDateData("Constants", "[Check0] = " & Change_To_String(Check0.Checked) & ", [Check1] = " & Change_To_String(Check1.Checked) & ", [Check2] = " & Change_To_String(Check2.Checked) & ", [Check3] = " & Change_To_String(Check3.Checked) & ", [Check10] = " & Change_To_String(Check10.Checked) & ", [Check16] = " & Change_To_String(Check16.Checked) & ", [Check17] = " & Change_To_String(Check17.Checked) & ", [Check18] = " & Change_To_String(Check18.Checked) & ", [Check19] = " & Change_To_String(Check19.Checked) & ", [Check20] = " & Change_To_String(Check20.Checked) & ", [Check21] = " & Change_To_String(Check21.Checked) & ", [Check23] = " & Change_To_String(Check23.Checked) & ", [Check27] = " & Change_To_String(Check27.Checked) & ", [Check34] = " & Change_To_String(Check34.Checked) & ", [Check35] = " & Change_To_String(Check35.Checked) & ", [Check36] = " & Change_To_String(Check36.Checked) & ", [Check39] = " & Change_To_String(Check39.Checked) & ", [Stock] = '" & SqlText(Code17.Text) & "', [SGroup] = '" & SqlText(Code18.Text) & "', [Kind] = '" & Shift.SelectedIndex & "', [Name6] = '" & SqlText(Stock.Text) & "', [Code10] = '" & SqlText(Code10.Text) & "', [SalePriceE] = '" & SqlText(PartCode.Text) & "', [Name14] = '" & SqlText(PartName.Text) & "', [NumCode4] = " & Val(DaysEdit.Text) & "", " Where [Number] = " & NumRec)
        Call UpDateData("Others", "[Text02] = '" & Text02.SelectedIndex & "', [Text19] = '" & SqlText(S3) & "'", " Where [Number] = " & NumRec)

        With DG1
            For i As Integer = 0 To .RowCount - 1
                If .Item(0, i).Value <> UnitPrice1(i + 1) Then
                    Call UpDateData("ACC_T", "[Note] = '" & SqlText(.Item(0, i).Value) & "'", " Where T_UUID = '-3' And [Num] = " & CInt(i + 1))
                    Call DataUpDate("ACC_A", "[TSale] = '" & SqlText(.Item(0, i).Value) & "'", " Where [TSale] = '" & SqlText(UnitPrice1(i + 1)) & "'", "", "", 0, False)
                    Call DataUpDate("Stock_F", "[TSale] = '" & SqlText(.Item(0, i).Value) & "'", " Where [TSale] = '" & SqlText(UnitPrice1(i + 1)) & "'", "", "", 0, False)
                End If

                If .Item(1, i).Value <> UnitPrice2(i + 1) Then
                    Call UpDateData("ACC_T", "[Note] = '" & SqlText(.Item(1, i).Value) & "'", " Where T_UUID = '-4' And [Num] = " & CInt(i + 1))
                    Call DataUpDate("ACC_A", "[TSaleE] = '" & SqlText(.Item(1, i).Value) & "'", " Where [TSaleE] = '" & SqlText(UnitPrice2(i + 1)) & "'", "", "", 0, False)
                End If
            Next
        End With

        With DG2
            Dim k1 = 0
            Call DeleteData("ACC_T", " Where T_UUID = '-5' Or T_UUID = '-6'")

            For i As Integer = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" And .Item(1, i).Value <> "" Then
                    Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-5', " & k1 + 1 & ", 0, 'حالة المواد', 0, '" & SqlText(.Item(0, i).Value) & "'")
                    Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-6', " & k1 + 1 & ", 0, 'حالة المواد', 0, '" & SqlText(.Item(1, i).Value) & "'")
                    ProductStatus1(k1) = .Item(0, i).Value : ProductStatus2(k1) = .Item(1, i).Value : k1 += 1
                End If
            Next
        End With

        Call Close_Net() : Call Read_Constants()

        Call His_GeneralConnection(True)
        Exit Sub
SaveFailed:
        Ok = False : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub


End Class
