Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    Private Sub S_Save()
        On Error GoTo S_Save_Err
        Dim SSQL As String = "", NewRec As Boolean = False
        If Check_Sync(True) = True Then Ok = False : Exit Sub
        Open_Net()
        If NumRec = 0 Then
            NewRec = True
            NumRec = Add_Empty_Rec(2, "Users", 0, "", "", UUID)
            NumRec = Add_Empty_Rec(6, "Others", 0, "", "", UUID)
            NumRec = Add_Empty_Rec(4, "Constants", 0, "", "", UUID)
            NumRec = Add_Empty_Rec(15, "Emp_Users", 0, "", "", UUID)
        End If
        If NewRec Then
            For I = 0 To 39
                If DatabaseType = 1 Then
                    SSQL = SSQL & "[Check" & Trim(Str(I)) & "] = " & Users_Check(I) & ", "
                Else
                    SSQL = SSQL & "[Check" & Trim(Str(I)) & "] = '" & Users_Check(I) & "', "
                End If
            Next I
            Dim SText01$ = ""
            Dim SText16$ = ""
            Dim SText18$ = ""

            SText01 = Users_ScreenType
            SText01 = SText01 & "|" & Users_Identification_ID
            SText01 = SText01 & "|" & Users_Identification_schemeID
            SText01 = SText01 & "|" & Users_PostalZone
            SText01 = SText01 & "|" & Users_BuildingNumber
            SText01 = SText01 & "|" & Users_CitySubdivisionName
            SText01 = SText01 & "|" & Users_CityName

            SText16 = Users_StreetName & "|" & Users_AdditionalStreetName
            SText18 = Users_TaxCategory & "|" & Users_TaxExemptionReason & "|" & Users_CountrySubentity

            UpDateData("Others", "[Text01] = '" & SqlQuote(SText01) & "', " &
                "[Text02] = '" & SqlQuote(Users_DefUnits) & "', " &
                "[Text03] = '" & SqlQuote(Users_LogoFile) & "', " &
                "[Text04] = '" & SqlQuote(Users_ImageFolder) & "', " &
                "[Text05] = '" & SqlQuote(Users_DocFolder) & "', " &
                "[Text06] = '" & SqlQuote(Users_WelcomeText) & "', " &
                "[Text07] = '" & SqlQuote(Users_AmountDueText) & "', " &
                "[Text08] = '" & SqlQuote(Users_TotalText) & "', " &
                "[Text09] = '" & SqlQuote(Users_ChangeText) & "', " &
                "[Text10] = '" & SqlQuote(Users_ComBaudRate & "; " & Users_ComParity & "; " & Users_ComDataBits & "; " & Users_ComStopBits) & "', " &
                "[Text11] = '" & SqlQuote(Users_QRCode) & "', " &
                "[Text12] = '" & SqlQuote(Users_Format) & "', " &
                "[Text13] = '" & SqlQuote(Users_BackUp) & "', " &
                "[Text16] = '" & SqlQuote(Users_RegistrationName) & "', " &
                "[Text17] = '" & SqlQuote(SText16) & "', " &
                "[Text18] = '" & SqlQuote(SText18) & "'", " Where [Number] = " & NumRec)
            UpDateData("Constants", SSQL & "[Stock] = '" & SqlQuote(Users_CPOSBank) & "', " &
                "[SGroup] = '" & SqlQuote(Users_CPOSBox) & "', " &
                "[Kind] = '" & SqlQuote(Users_Shift) & "', " &
                "[Money] = '" & SqlQuote(Users_Money) & "', " &
                "[SalePrice] = '" & SqlQuote(Users_LMoney) & "', " &
                "[PurPrice] = '" & SqlQuote(Users_VAT_No) & "', " &
                "[PurPriceE] = '" & SqlQuote(Users_WeekEnd) & "', " &
                "[Code1] = '" & SqlQuote(Users_CCustomer) & "', " &
                "[Name1] = '" & SqlQuote(Users_Currency & "|" & Format(Users_MaxChar, "000") & "|" & Users_ComPort & "|" & Users_ScaleComPort & "|" & Users_ScaleCommand & "|" & Users_ScalePF1 & "|" & Users_ScalePT1 & "|" & Users_ScaleWF1 & "|" & Users_ScaleWL1) & "', " &
                "[Code2] = '" & SqlQuote(Users_CFPeriod) & "', " &
                "[Name2] = '" & Format(Users_Curr(0), "00000") & "|" & Format(Users_Curr(1), "00000") & "|" & Format(Users_Curr(2), "00000") & "|" & Format(Users_Curr(3), "00000") & "', " &
                "[Code3] = '" & SqlQuote(Users_CGainLoss) & "', " &
                "[Name3] = '" & SqlQuote(Users_CBox) & "', " &
                "[Code4] = '" & SqlQuote(Users_CSupplier) & "', " &
                "[Name4] = '" & SqlQuote(Users_PEquation) & "', " &
                "[Code5] = '" & SqlQuote(Users_CBanks) & "', " &
                "[Name5] = '" & SqlQuote(Users_Depreciation) & "', " &
                "[Code6] = '" & SqlQuote(Users_CEmpWages) & "', " &
                "[Name6] = '" & SqlQuote(Users_Stock) & "', " &
                "[Code7] = '" & SqlQuote(Users_CAccWages) & "', " &
                "[Name7] = '" & SqlQuote(Users_DaysWork & "|" & Users_DailyFile) & "', " &
                "[Code8] = '" & SqlQuote(Users_CEmpAdvan) & "', " &
                "[Name8] = '" & SqlQuote(Users_EmpCode1 & "|" & Users_EmpCode2) & "', " &
                "[Code9] = '" & SqlQuote(Users_CBoxs) & "', " &
                "[Name9] = '" & SqlQuote(Users_EmpDate1 & "|" & Users_EmpDate2) & "', " &
                "[Code10] = '" & SqlQuote(Users_CCashCustomer) & "', " &
                "[Name10] = '" & SqlQuote(Users_EmpHou1 & "|" & Users_EmpHou2) & "', " &
                "[Code11] = '" & SqlQuote(Users_CTPeriod) & "', " &
                "[Name11] = '" & SqlQuote(Users_EmpHou3 & "|" & Users_EmpHou4) & "', " &
                "[Name12] = '" & SqlQuote(Users_Token) & "', " &
                "[Code13] = '" & SqlQuote(Users_CCapital) & "', " &
                "[Name13] = '" & SqlQuote(Users_InstanceID) & "', " &
                "[Code14] = '" & SqlQuote(Users_NHours) & "', " &
                "[NumCode1] = " & Users_Year & ", " &
                "[NumCode2] = " & Users_CusPrice & ", " &
                "[NumCode3] = " & Users_SupPrice & ", " &
                "[NumCode4] = " & Users_DaysEdit & ", " &
                "[NumCode5] = " & Users_ItmPrice & ", " &
                "[NumCode6] = " & Users_CItPrice & ", " &
                "[NumCode7] = " & Users_ScaleType & ", " &
                "[NumCode8] = " & Users_ScaleBN & ", " &
                "[NumCode9] = " & Users_ScaleBL & ", " &
                "[NumCode10] = " & Users_ScalePF & ", " &
                "[NumCode11] = " & Users_ScalePT & ", " &
                "[NumCode12] = " & Users_ScaleWF & ", " &
                "[NumCode13] = " & Users_ScaleWL & ", " &
                "[NumCode14] = " & Users_ScaleDigits & ", " &
                "[UserName] = '" & SqlQuote(STitle) & "', " &
                "[Title1] = '" & SqlQuote(Users_Title1) & "', " &
                "[Title2] = '" & SqlQuote(Users_Title2) & "', " &
                "[Title3] = '" & SqlQuote(Users_Title3) & "', " &
                "[Digits] = " & Users_Digits & ", " &
                "[SDataBase] = '" & SqlQuote(Users_DataBase) & "'", " Where [Number] = " & NumRec)
        End If
        If OldPass.Text = PassW Then PassW = NewPass.Text
        If DatabaseType = 1 Then
            SSQL = ""
            For I = 1 To 84
                SSQL = SSQL & "[U" & Trim(Str(I)) & "] = " & CheckList(I) & ", "
            Next I
            UpDateData("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', " &
            "[PassWord] = '" & Replace(PassW, "'", "''") & "', " &
            "[Code] = " & Check0.Checked & ", " & SSQL &
            "[U169] = " & CheckList(169), " Where [Number] = " & NumRec)
            SSQL = ""
            For I = 85 To 168
                SSQL = SSQL & "[U" & Trim(Str(I)) & "] = " & CheckList(I) & ", "
            Next I
            UpDateData("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', " &
            "[PassWord] = '" & Replace(PassW, "'", "''") & "', " &
            "[Code] = " & Check0.Checked & ", " & SSQL &
            "[U169] = " & CheckList(169), " Where [Number] = " & NumRec)

            SSQL = ""
            For I = 1 To 50
                SSQL = SSQL & "[U" & Trim(Str(I)) & "] = " & ChkEmpList(I) & ", "
            Next I
            UpDateData("Emp_Users", SSQL & "[U100] = " & ChkEmpList(100), " Where [Number] = " & NumRec)
            SSQL = ""
            For I = 51 To 99
                SSQL = SSQL & "[U" & Trim(Str(I)) & "] = " & ChkEmpList(I) & ", "
            Next I
            UpDateData("Emp_Users", SSQL & "[U100] = " & ChkEmpList(100), " Where [Number] = " & NumRec)
        Else
            SSQL = ""
            For I = 1 To 168
                SSQL = SSQL & "[U" & Trim(Str(I)) & "] = '" & CheckList(I) & "', "
            Next I
            UpDateData("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', " &
            "[PassWord] = '" & Replace(PassW, "'", "''") & "', " &
            "[Code] = '" & Check0.Checked & "', " & SSQL &
            "[U169] = '" & CheckList(169) & "'", " Where [Number] = " & NumRec)
            SSQL = ""
            For I = 1 To 99
                SSQL = SSQL & "[U" & Trim(Str(I)) & "] = '" & ChkEmpList(I) & "', "
            Next I
            UpDateData("Emp_Users", SSQL & "[U100] = '" & ChkEmpList(100) & "'", " Where [Number] = " & NumRec)
        End If
        SSQL = ""
        For I = 0 To EditDays.Length - 1
            If SSQL = "" Then
                SSQL = Val(EditDays(I))
            Else
                SSQL = SSQL & " " & Val(EditDays(I))
            End If
        Next I
        UpDateData("Others", "[Text14] = '" & SSQL & "'", " Where [Number] = " & NumRec)
        Close_Net()
        If NumRec = Users_Number Then
            Dim NN As Byte = 0
            Users_EditDays = EditDays
            Users_UserName = UserName.Text
            Users_CheckL(0) = Check0.Checked
            For Add = 1 To 169
                Users_CheckL(Add) = CheckList(Add)
                If (Add = 7 Or Add = 19 Or Add = 26 Or Add = 36 Or Add = 46 Or Add = 56 Or Add = 66 Or Add = 76 Or Add = 86 Or Add = 96 Or Add = 106 Or Add = 116 Or Add = 126) And Users_CheckL(Add) = True Then
                    SSP(NN) = "" : NN += 1
                ElseIf (Add = 7 Or Add = 19 Or Add = 26 Or Add = 36 Or Add = 46 Or Add = 56 Or Add = 66 Or Add = 76 Or Add = 86 Or Add = 96 Or Add = 106 Or Add = 116 Or Add = 126) And Users_CheckL(Add) = False Then
                    If DatabaseType = 1 Then
                        SSP(NN) = " And [SP] = False"
                    Else
                        SSP(NN) = " And [SP] = 'False'"
                    End If
                    NN += 1
                End If
            Next Add
            For I = 1 To 100
                Users_EmpChk(I) = ChkEmpList(I)
                If (I = 7 Or I = 57 Or I = 67 Or I = 77 Or I = 86) And Users_EmpChk(I) = True Then
                    SSP(NN) = "" : NN += 1
                ElseIf (I = 7 Or I = 57 Or I = 67 Or I = 77 Or I = 86) And Users_EmpChk(I) = False Then
                    If DatabaseType = 1 Then
                        SSP(NN) = " And [SP] = False"
                    Else
                        SSP(NN) = " And [SP] = 'False'"
                    End If
                    NN += 1
                End If
            Next I
            If DatabaseType = 1 And Users_EmpChk(19) = False Then
                SSP(1) = SSP(1) & " And [DefType] = False"
            ElseIf DatabaseType <> 1 And Users_EmpChk(19) = False Then
                SSP(1) = SSP(1) & " And [DefType] = 'False'"
            End If
            If DatabaseType = 1 And Users_EmpChk(96) = False Then
                SSP(18) = " And ACC_D_E.SP = False"
            ElseIf DatabaseType <> 1 And Users_EmpChk(96) = False Then
                SSP(18) = " And ACC_D_E.SP = 'False'"
            Else
                SSP(18) = ""
            End If
        End If
        Exit Sub
S_Save_Err:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Ok = False
        Close_Net()
    End Sub

    Private Function SqlQuote(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
End Class
