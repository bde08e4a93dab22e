Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    Private Sub S_Save()
        On Error GoTo S_Save_Err
        Dim CheckStr, SP, ff, ss As String
        Dim Cx As Boolean
        CheckStr = ""
        Cx = False
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Open_Net()
        If NumRec = 0 Then
            Cx = True
            NumRec = Add_Empty_Rec(2, "Users", 0, "", "", UUID)
            NumRec = Add_Empty_Rec(6, "Others", 0, "", "", UUID)
            NumRec = Add_Empty_Rec(4, "Constants", 0, "", "", UUID)
            NumRec = Add_Empty_Rec(15, "Emp_Users", 0, "", "", UUID)
        End If
        If Cx Then
            For I As Integer = 0 To 39
                If DatabaseType = 1 Then
                    CheckStr = CheckStr & "[Check" & Trim(Str(I)) & "] = " & Users_Check(I) & ", "
                Else
                    CheckStr = CheckStr & "[Check" & Trim(Str(I)) & "] = '" & Users_Check(I) & "', "
                End If
            Next
            SP = ""
            ff = ""
            ss = ""
            SP = CStr(Users_ScreenType)
            SP = SP & "|" & Users_Identification_ID
            SP = SP & "|" & Users_Identification_schemeID
            SP = SP & "|" & Users_PostalZone
            SP = SP & "|" & Users_BuildingNumber
            SP = SP & "|" & Users_CitySubdivisionName
            SP = SP & "|" & Users_CityName
            ff = Users_StreetName & "|" & Users_AdditionalStreetName
            ss = Users_TaxCategory & "|" & Users_TaxExemptionReason & "|" & Users_CountrySubentity
            Call UpDateData("Others", "[Text01] = '" & Replace(SP, "'", "''") & "', [Text02] = '" & Users_DefUnits & "', [Text03] = '" & Replace(Users_LogoFile, "'", "''") & "', [Text04] = '" & Replace(Users_ImageFolder, "'", "''") & "', [Text05] = '" & Replace(Users_DocFolder, "'", "''") & "', [Text06] = '" & Replace(Users_WelcomeText, "'", "''") & "', [Text07] = '" & Replace(Users_AmountDueText, "'", "''") & "', [Text08] = '" & Replace(Users_TotalText, "'", "''") & "', [Text09] = '" & Replace(Users_ChangeText, "'", "''") & "', [Text10] = '" & Users_ComBaudRate & "; " & Users_ComParity & "; " & Users_ComDataBits & "; " & Users_ComStopBits & "', [Text11] = '" & Replace(Users_QRCode, "'", "''") & "', [Text12] = '" & Replace(Users_Format, "'", "''") & "', [Text13] = '" & Replace(Users_BackUp, "'", "''") & "', [Text16] = '" & Replace(Users_RegistrationName, "'", "''") & "', [Text17] = '" & Replace(ff, "'", "''") & "', [Text18] = '" & Replace(ss, "'", "''") & "'", " Where [Number] = " & NumRec)
            Call UpDateData("Constants", CheckStr & "[Stock] = '" & Replace(Users_CPOSBank, "'", "''") & "', [SGroup] = '" & Replace(Users_CPOSBox, "'", "''") & "', [Kind] = '" & Replace(Users_Shift, "'", "''") & "', [Money] = '" & Replace(Users_Money, "'", "''") & "', [SalePrice] = '" & Replace(Users_LMoney, "'", "''") & "', [PurPrice] = '" & Replace(Users_VAT_No, "'", "''") & "', [PurPriceE] = '" & Users_WeekEnd & "', [Code1] = '" & Replace(Users_CCustomer, "'", "''") & "', [Name1] = '" & Replace(Users_Currency, "'", "''") & "|" & Format(Users_MaxChar, "000") & "|" & Replace(Users_ComPort, "'", "''") & "|" & Replace(Users_ScaleComPort, "'", "''") & "|" & Replace(Users_ScaleCommand, "'", "''") & "|" & Users_ScalePF1 & "|" & Users_ScalePT1 & "|" & Users_ScaleWF1 & "|" & Users_ScaleWL1 & "', [Code2] = '" & Replace(Users_CFPeriod, "'", "''") & "', [Name2] = '" & Format(Users_Curr(0), "00000") & "|" & Format(Users_Curr(1), "00000") & "|" & Format(Users_Curr(2), "00000") & "|" & Format(Users_Curr(3), "00000") & "', [Code3] = '" & Replace(Users_CGainLoss, "'", "''") & "', [Name3] = '" & Replace(Users_CBox, "'", "''") & "', [Code4] = '" & Replace(Users_CSupplier, "'", "''") & "', [Name4] = '" & Replace(Users_PEquation, "'", "''") & "', [Code5] = '" & Replace(Users_CBanks, "'", "''") & "', [Name5] = '" & Replace(Users_Depreciation, "'", "''") & "', [Code6] = '" & Replace(Users_CEmpWages, "'", "''") & "', [Name6] = '" & Replace(Users_Stock, "'", "''") & "', [Code7] = '" & Replace(Users_CAccWages, "'", "''") & "', [Name7] = '" & Users_DaysWork & "|" & Replace(Users_DailyFile, "'", "''") & "', [Code8] = '" & Replace(Users_CEmpAdvan, "'", "''") & "', [Name8] = '" & Users_EmpCode1 & "|" & Users_EmpCode2 & "', [Code9] = '" & Replace(Users_CBoxs, "'", "''") & "', [Name9] = '" & Users_EmpDate1 & "|" & Users_EmpDate2 & "', [Code10] = '" & Replace(Users_CCashCustomer, "'", "''") & "', [Name10] = '" & Users_EmpHou1 & "|" & Users_EmpHou2 & "', [Code11] = '" & Replace(Users_CTPeriod, "'", "''") & "', [Name11] = '" & Users_EmpHou3 & "|" & Users_EmpHou4 & "', [Name12] = '" & Replace(Users_Token, "'", "''") & "', [Code13] = '" & Replace(Users_CCapital, "'", "''") & "', [Name13] = '" & Replace(Users_InstanceID, "'", "''") & "', [Code14] = '" & Users_NHours & "', [NumCode1] = " & Users_Year & ", [NumCode2] = " & Users_CusPrice & ", [NumCode3] = " & Users_SupPrice & ", [NumCode4] = " & Users_DaysEdit & ", [NumCode5] = " & Users_ItmPrice & ", [NumCode6] = " & Users_CItPrice & ", [NumCode7] = " & Users_ScaleType & ", [NumCode8] = " & Users_ScaleBN & ", [NumCode9] = " & Users_ScaleBL & ", [NumCode10] = " & Users_ScalePF & ", [NumCode11] = " & Users_ScalePT & ", [NumCode12] = " & Users_ScaleWF & ", [NumCode13] = " & Users_ScaleWL & ", [NumCode14] = " & Users_ScaleDigits & ", [UserName] = '" & Replace(STitle, "'", "''") & "', [Title1] = '" & Replace(Users_Title1, "'", "''") & "', [Title2] = '" & Replace(Users_Title2, "'", "''") & "', [Title3] = '" & Replace(Users_Title3, "'", "''") & "', [Digits] = " & Users_Digits & ", [SDataBase] = '" & Replace(Users_DataBase, "'", "''") & "'", " Where [Number] = " & NumRec)
        End If
        If OldPass.Text = PassW Then PassW = NewPass.Text
        If DatabaseType = 1 Then
            CheckStr = ""
            For I As Integer = 1 To 84
                CheckStr = CheckStr & "[U" & Trim(Str(I)) & "] = " & CheckList(I) & ", "
            Next I
            Call UpDateData("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & Replace(PassW, "'", "''") & "', [Code] = " & Check0.Checked & ", " & CheckStr & "[U169] = " & CheckList(169), " Where [Number] = " & NumRec)
            CheckStr = ""
            For I As Integer = 85 To 168
                CheckStr = CheckStr & "[U" & Trim(Str(I)) & "] = " & CheckList(I) & ", "
            Next I
            Call UpDateData("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & Replace(PassW, "'", "''") & "', [Code] = " & Check0.Checked & ", " & CheckStr & "[U169] = " & CheckList(169), " Where [Number] = " & NumRec)
            'Emp.....
            CheckStr = ""
            For I As Integer = 1 To 50
                CheckStr = CheckStr & "[U" & Trim(Str(I)) & "] = " & ChkEmpList(I) & ", "
            Next
            Call UpDateData("Emp_Users", CheckStr & "[U100] = " & ChkEmpList(100), " Where [Number] = " & NumRec)
            CheckStr = ""
            For I As Integer = 51 To 99
                CheckStr = CheckStr & "[U" & Trim(Str(I)) & "] = " & ChkEmpList(I) & ", "
            Next
            Call UpDateData("Emp_Users", CheckStr & "[U100] = " & ChkEmpList(100), " Where [Number] = " & NumRec)
        Else
            CheckStr = ""
            For I As Integer = 1 To 168
                CheckStr = CheckStr & "[U" & Trim(Str(I)) & "] = '" & CheckList(I) & "', "
            Next I
            Call UpDateData("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & Replace(PassW, "'", "''") & "', [Code] = '" & Check0.Checked & "', " & CheckStr & "[U169] = '" & CheckList(169) & "'", " Where [Number] = " & NumRec)
            CheckStr = ""
            For I As Integer = 1 To 99
                CheckStr = CheckStr & "[U" & Trim(Str(I)) & "] = '" & ChkEmpList(I) & "', "
            Next I
            Call UpDateData("Emp_Users", CheckStr & "[U100] = '" & ChkEmpList(100) & "'", " Where [Number] = " & NumRec)
        End If
        CheckStr = ""
        For I As Integer = 0 To EditDays.Length - 1
            If CheckStr = "" Then CheckStr = Val(EditDays(I)) Else CheckStr = CheckStr & " " & Val(EditDays(I))
        Next
        Call UpDateData("Others", "[Text14] = '" & CheckStr & "'", " Where [Number] = " & NumRec)
        Close_Net()
        If NumRec = Users_Number Then
            Dim J As Byte = 0
            Users_EditDays = EditDays
            Users_UserName = UserName.Text
            Users_CheckL(0) = Check0.Checked
            For Wi As Integer = 1 To 169
                Users_CheckL(Wi) = CheckList(Wi)
                If (Wi = 7 Or Wi = 19 Or Wi = 26 Or Wi = 36 Or Wi = 46 Or Wi = 56 Or Wi = 66 Or Wi = 76 Or Wi = 86 Or Wi = 96 Or Wi = 106 Or Wi = 116 Or Wi = 126) And Users_CheckL(Wi) Then
                    SSP(J) = ""
                    J += 1
                ElseIf (Wi = 7 Or Wi = 19 Or Wi = 26 Or Wi = 36 Or Wi = 46 Or Wi = 56 Or Wi = 66 Or Wi = 76 Or Wi = 86 Or Wi = 96 Or Wi = 106 Or Wi = 116 Or Wi = 126) And Not Users_CheckL(Wi) Then
                    If DatabaseType = 1 Then SSP(J) = " And [SP] = False" Else SSP(J) = " And [SP] = 'False'"
                    J += 1
                End If
            Next Wi
            For Wi As Integer = 1 To 100
                Users_EmpChk(Wi) = ChkEmpList(Wi)
                If (Wi = 7 Or Wi = 57 Or Wi = 67 Or Wi = 77 Or Wi = 86) And Users_EmpChk(Wi) Then
                    SSP(J) = ""
                    J += 1
                ElseIf (Wi = 7 Or Wi = 57 Or Wi = 67 Or Wi = 77 Or Wi = 86) And Not Users_EmpChk(Wi) Then
                    If DatabaseType = 1 Then SSP(J) = " And [SP] = False" Else SSP(J) = " And [SP] = 'False'"
                    J += 1
                End If
            Next
            If DatabaseType = 1 And Not Users_EmpChk(19) Then
                SSP(1) = SSP(1) & " And [DefType] = False"
            ElseIf DatabaseType <> 1 And Not Users_EmpChk(19) Then
                SSP(1) = SSP(1) & " And [DefType] = 'False'"
            End If
            If DatabaseType = 1 And Not Users_EmpChk(96) Then
                SSP(18) = " And ACC_D_E.SP = False"
            ElseIf DatabaseType <> 1 And Not Users_EmpChk(96) Then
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
End Class
