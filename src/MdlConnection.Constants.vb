' Loads the settings for the user identified by Users_Number from that user's Others and Constants
' rows into module-level Users_* variables. It also resolves two account codes to names through
' ACC_A, fills unit and status lookup arrays from ACC_T, and builds eleven SQL filter fragments
' from a list of parts. A single DataSet, DsPTemp, receives every query under a fixed table name
' and is cleared once all values have been copied out. Because the whole routine runs under On
' Error Resume Next, any statement that fails is skipped and its target keeps whatever value it
' held before.
Imports ACCOUNT.MdlGeneral

Imports System.Security.Cryptography
Partial Module MdlConnection

    Public Sub Read_Constants()
        ' Under On Error Resume Next, a failing statement is skipped and execution continues with
        ' the next one. For example, if Text01 holds only three "|" fields, TX(3) through TX(6)
        ' each throw, so Users_PostalZone through Users_CityName keep their earlier values.
        On Error Resume Next
        Dim DsPTemp As New DataSet

        ' Both queries filter on Users_Number, so that value must be set before this routine is
        ' called. Every later Rows(0) read takes the first row returned for that number.
        Read_To_DataSet("SELECT * FROM Others Where [Number] = " & Users_Number, "Others", DsPTemp)
        Read_To_DataSet("SELECT * FROM Constants Where [Number] = " & Users_Number, "Constants", DsPTemp)

        ' Text01 packs seven "|"-separated fields: screen type, identification ID, scheme ID,
        ' postal zone, building number, city subdivision and city. Only the first is passed
        ' through Val, which gives 0 for text that does not start with a number.
        Dim TX() As String = DsPTemp.Tables("Others").Rows(0)("Text01").ToString.Split("|")
        Users_ScreenType = Val(TX(0))
        Users_Identification_ID = TX(1)
        Users_Identification_schemeID = TX(2)
        Users_PostalZone = TX(3)
        Users_BuildingNumber = TX(4)
        Users_CitySubdivisionName = TX(5)
        Users_CityName = TX(6)

        ' Val of an empty column gives 0, so an unset Text02 yields Users_DefUnits = 0.
        Users_DefUnits = Val(DsPTemp.Tables("Others").Rows(0)("Text02").ToString)
        Users_LogoFile = DsPTemp.Tables("Others").Rows(0)("Text03").ToString
        Users_ImageFolder = DsPTemp.Tables("Others").Rows(0)("Text04").ToString
        Users_DocFolder = DsPTemp.Tables("Others").Rows(0)("Text05").ToString

        Users_WelcomeText = DsPTemp.Tables("Others").Rows(0)("Text06").ToString
        Users_AmountDueText = DsPTemp.Tables("Others").Rows(0)("Text07").ToString
        Users_TotalText = DsPTemp.Tables("Others").Rows(0)("Text08").ToString
        Users_ChangeText = DsPTemp.Tables("Others").Rows(0)("Text09").ToString

        ' Text10 uses ";" rather than "|", in the order baud rate, parity, data bits, stop bits.
        ' For example, "9600;0;8;1" gives 9600, 0, 8 and 1.
        Dim T() As String = DsPTemp.Tables("Others").Rows(0)("Text10").ToString.Split(";")
        Users_ComBaudRate = Val(T(0))
        Users_ComParity = Val(T(1))
        Users_ComDataBits = Val(T(2))
        Users_ComStopBits = Val(T(3))

        Users_QRCode = DsPTemp.Tables("Others").Rows(0)("Text11").ToString
        Users_Format = DsPTemp.Tables("Others").Rows(0)("Text12").ToString
        Users_BackUp = DsPTemp.Tables("Others").Rows(0)("Text13").ToString
        ' A non-empty Text14 is split on spaces and replaces Users_EditDays wholesale, so the
        ' array's length follows the stored string. When Text14 is empty, elements 0 to 17 of the
        ' existing array are set to "0" instead; any index past its upper bound throws and is
        ' skipped.
        If DsPTemp.Tables("Others").Rows(0)("Text14").ToString <> "" Then
            Users_EditDays = DsPTemp.Tables("Others").Rows(0)("Text14").ToString.Split(" ")
        Else
            For i = 0 To 17
                Users_EditDays(i) = "0"
            Next
        End If
        ' The same pattern applies here with "|" as the separator; an empty Text15 blanks elements
        ' 0 to 7 of the existing Users_Inv_Barcode array.
        If DsPTemp.Tables("Others").Rows(0)("Text15").ToString <> "" Then
            Users_Inv_Barcode = DsPTemp.Tables("Others").Rows(0)("Text15").ToString.Split("|")
        Else
            For i = 0 To 7
                Users_Inv_Barcode(i) = ""
            Next
        End If
        Users_RegistrationName = DsPTemp.Tables("Others").Rows(0)("Text16").ToString

        ' Text17 holds street name | additional street name, and Text18 holds tax category |
        ' exemption reason | country subentity.
        Dim AA() As String = DsPTemp.Tables("Others").Rows(0)("Text17").ToString.Split("|")
        Users_StreetName = AA(0)
        Users_AdditionalStreetName = AA(1)

        Dim BB() As String = DsPTemp.Tables("Others").Rows(0)("Text18").ToString.Split("|")
        Users_TaxCategory = BB(0)
        Users_TaxExemptionReason = BB(1)
        Users_CountrySubentity = BB(2)

        ' ListOfParts drives the Filter_Parts built at the end. An empty Text19 splits into a
        ' single "" element, which the final If treats as having no parts.
        ListOfParts = DsPTemp.Tables("Others").Rows(0)("Text19").ToString.Split("|")
        '----------------------------------------------
        Users_CPOSBank = DsPTemp.Tables("Constants").Rows(0)("Stock").ToString

        ' The Stock column holds an ACC_A account code, and that account's name becomes
        ' Users_NPOSBank. Single quotes are doubled so that a code such as O'B becomes the literal
        ' 'O''B'. If no account matches, the name is set to "".
        Read_To_DataSet("Select [Name] FROM [ACC_A] Where [Code] = '" & Replace(Users_CPOSBank, "'", "''") & "'", "ACC_A", DsPTemp)
        If DsPTemp.Tables("ACC_A").Rows.Count > 0 Then
            Users_NPOSBank = DsPTemp.Tables("ACC_A").Rows(0)("Name").ToString
        Else
            Users_NPOSBank = ""
        End If

        Users_CPOSBox = DsPTemp.Tables("Constants").Rows(0)("SGroup").ToString
        ' The SGroup code is resolved the same way into Users_NPOSBox, reusing the "ACC_A" table
        ' name in DsPTemp.
        Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Users_CPOSBox, "'", "''") & "'", "ACC_A", DsPTemp)

        If DsPTemp.Tables("ACC_A").Rows.Count > 0 Then
            Users_NPOSBox = DsPTemp.Tables("ACC_A").Rows(0)("Name").ToString
        Else
            Users_NPOSBox = ""
        End If

        Users_Shift = DsPTemp.Tables("Constants").Rows(0)("Kind").ToString
        Users_Money = DsPTemp.Tables("Constants").Rows(0)("Money").ToString
        Users_LMoney = DsPTemp.Tables("Constants").Rows(0)("SalePrice").ToString


        ' Constants columns serve as generic slots whose names do not describe their contents. For
        ' example, PurPrice feeds the VAT number and PurPriceE feeds the weekend setting.
        Users_VAT_No = DsPTemp.Tables("Constants").Rows(0)("PurPrice").ToString

        Users_WeekEnd = DsPTemp.Tables("Constants").Rows(0)("PurPriceE").ToString
        Users_CCustomer = DsPTemp.Tables("Constants").Rows(0)("Code1").ToString

        ' Name1 packs nine "|" fields: currency, maximum character count, COM port, scale COM
        ' port, scale command, and four scale values converted with Val.
        Dim T1() As String = DsPTemp.Tables("Constants").Rows(0)("Name1").ToString.Split("|")
        Users_Currency = T1(0)
        Users_MaxChar = Val(T1(1))
        Users_ComPort = T1(2)

        Users_ScaleComPort = T1(3)
        Users_ScaleCommand = T1(4)
        Users_ScalePF1 = Val(T1(5))
        Users_ScalePT1 = Val(T1(6))
        Users_ScaleWF1 = Val(T1(7))
        Users_ScaleWL1 = Val(T1(8))


        Users_CFPeriod = DsPTemp.Tables("Constants").Rows(0)("Code2").ToString
        ' Name2 is read as fixed-width text: four 5-character slices starting at positions 1, 7,
        ' 13 and 19. Mid is 1-based, and one character is skipped between slices. For example,
        ' "12345x67890x..." gives Users_Curr(0) = 12345 and Users_Curr(1) = 67890.
        Users_Curr(0) = Val(Mid(DsPTemp.Tables("Constants").Rows(0)("Name2").ToString, 1, 5))
        Users_Curr(1) = Val(Mid(DsPTemp.Tables("Constants").Rows(0)("Name2").ToString, 7, 5))
        Users_Curr(2) = Val(Mid(DsPTemp.Tables("Constants").Rows(0)("Name2").ToString, 13, 5))
        Users_Curr(3) = Val(Mid(DsPTemp.Tables("Constants").Rows(0)("Name2").ToString, 19, 5))
        '------------------------------
        Users_CGainLoss = DsPTemp.Tables("Constants").Rows(0)("Code3").ToString
        Users_CBox = DsPTemp.Tables("Constants").Rows(0)("Name3").ToString
        '------------------------------
        Users_CSupplier = DsPTemp.Tables("Constants").Rows(0)("Code4").ToString
        Users_PEquation = DsPTemp.Tables("Constants").Rows(0)("Name4").ToString
        '------------------------------
        Users_CBanks = DsPTemp.Tables("Constants").Rows(0)("Code5").ToString
        Users_Depreciation = DsPTemp.Tables("Constants").Rows(0)("Name5").ToString

        Users_CEmpWages = DsPTemp.Tables("Constants").Rows(0)("Code6").ToString
        Users_Stock = DsPTemp.Tables("Constants").Rows(0)("Name6").ToString

        Users_CAccWages = DsPTemp.Tables("Constants").Rows(0)("Code7").ToString
        ' Name7 holds days worked | daily file. Name8 through Name11 each hold a numeric pair,
        ' split on "|" the same way and converted with Val.
        Dim T2() As String = DsPTemp.Tables("Constants").Rows(0)("Name7").ToString.Split("|")
        Users_DaysWork = Val(T2(0))
        Users_DailyFile = T2(1)

        Users_CEmpAdvan = DsPTemp.Tables("Constants").Rows(0)("Code8").ToString
        Dim T4() As String = DsPTemp.Tables("Constants").Rows(0)("Name8").ToString.Split("|")
        Users_EmpCode1 = Val(T4(0))
        Users_EmpCode2 = Val(T4(1))

        Users_CBoxs = DsPTemp.Tables("Constants").Rows(0)("Code9").ToString
        Dim T5() As String = DsPTemp.Tables("Constants").Rows(0)("Name9").ToString.Split("|")
        Users_EmpDate1 = Val(T5(0))
        Users_EmpDate2 = Val(T5(1))

        Users_CCashCustomer = DsPTemp.Tables("Constants").Rows(0)("Code10").ToString
        Dim T6() As String = DsPTemp.Tables("Constants").Rows(0)("Name10").ToString.Split("|")
        Users_EmpHou1 = Val(T6(0))
        Users_EmpHou2 = Val(T6(1))
        '------------------------------
        Users_CTPeriod = DsPTemp.Tables("Constants").Rows(0)("Code11").ToString
        Dim T7() As String = DsPTemp.Tables("Constants").Rows(0)("Name11").ToString.Split("|")
        Users_EmpHou3 = Val(T7(0))
        Users_EmpHou4 = Val(T7(1))
        '------------------------------
        Users_CEquation = DsPTemp.Tables("Constants").Rows(0)("Code12").ToString
        Users_Token = DsPTemp.Tables("Constants").Rows(0)("Name12").ToString
        '------------------------------
        Users_CCapital = DsPTemp.Tables("Constants").Rows(0)("Code13").ToString
        Users_InstanceID = DsPTemp.Tables("Constants").Rows(0)("Name13").ToString

        ' Code14 is converted with Val, so a blank value gives 0 hours.
        Users_NHours = Val(DsPTemp.Tables("Constants").Rows(0)("Code14").ToString)

        Users_Year = DsPTemp.Tables("Constants").Rows(0)("NumCode1").ToString
        Users_CusPrice = DsPTemp.Tables("Constants").Rows(0)("NumCode2").ToString
        Users_SupPrice = DsPTemp.Tables("Constants").Rows(0)("NumCode3").ToString

        Users_DaysEdit = DsPTemp.Tables("Constants").Rows(0)("NumCode4").ToString
        Users_ItmPrice = DsPTemp.Tables("Constants").Rows(0)("NumCode5").ToString
        Users_CItPrice = DsPTemp.Tables("Constants").Rows(0)("NumCode6").ToString

        Users_ScaleType = DsPTemp.Tables("Constants").Rows(0)("NumCode7").ToString
        Users_ScaleBN = DsPTemp.Tables("Constants").Rows(0)("NumCode8").ToString
        Users_ScaleBL = DsPTemp.Tables("Constants").Rows(0)("NumCode9").ToString
        Users_ScalePF = DsPTemp.Tables("Constants").Rows(0)("NumCode10").ToString
        Users_ScalePT = DsPTemp.Tables("Constants").Rows(0)("NumCode11").ToString
        Users_ScaleWF = DsPTemp.Tables("Constants").Rows(0)("NumCode12").ToString
        Users_ScaleWL = DsPTemp.Tables("Constants").Rows(0)("NumCode13").ToString
        Users_ScaleDigits = DsPTemp.Tables("Constants").Rows(0)("NumCode14").ToString

        Users_Title1 = DsPTemp.Tables("Constants").Rows(0)("Title1").ToString
        Users_Title2 = DsPTemp.Tables("Constants").Rows(0)("Title2").ToString
        Users_Title3 = DsPTemp.Tables("Constants").Rows(0)("Title3").ToString
        Users_Digits = DsPTemp.Tables("Constants").Rows(0)("Digits").ToString
        Users_DataBase = DsPTemp.Tables("Constants").Rows(0)("SDataBase").ToString

        ' Columns Check0 to Check39 are copied into Users_Check(0..39). Trim is needed because Str
        ' adds a leading space to non-negative numbers; for example, Str(5) is " 5", which becomes
        ' "Check5".
        For I = 0 To 39
            Users_Check(I) = DsPTemp.Tables("Constants").Rows(0)("Check" & Trim(Str(I))).ToString
        Next
        ' Check entries 25 and 26 also serve as the history and sync version values.
        HistoryVer = Users_Check(25)
        SycVer = Users_Check(26)

        Read_To_DataSet("SELECT * FROM Stock_V", "Stock_V", DsPTemp)
        ' SingleStock becomes True when Stock_V has zero or one row.
        If DsPTemp.Tables("Stock_V").Rows.Count > 1 Then SingleStock = False Else SingleStock = True
        ' SingleStock ends up False only when Stock_V has two or more rows and Users_Check(18) is
        ' True; otherwise it is forced to True.
        If Users_Check(18) = False And SingleStock = False Then SingleStock = True

        ' ACC_T rows with T_UUID -3 (and -4 below) fill UnitPrice1 (and UnitPrice2) from index 1
        ' upward in Num order. Index 0 is set separately after the reads.
        Read_To_DataSet("SELECT * FROM ACC_T Where [T_UUID] = '-3' Order By [Num]", "ACC_T", DsPTemp)
        For I = 0 To DsPTemp.Tables("ACC_T").Rows.Count - 1
            UnitPrice1(I + 1) = DsPTemp.Tables("ACC_T").Rows(I)("Note").ToString
        Next

        Read_To_DataSet("SELECT * FROM ACC_T Where [T_UUID] = '-4' Order By [Num]", "ACC_T", DsPTemp)
        For I = 0 To DsPTemp.Tables("ACC_T").Rows.Count - 1
            UnitPrice2(I + 1) = DsPTemp.Tables("ACC_T").Rows(I)("Note").ToString
        Next

        ' Rows with T_UUID -5 and -6 fill ProductStatus1 and ProductStatus2 starting at index 0,
        ' in Num order.
        Read_To_DataSet("SELECT * FROM ACC_T Where [T_UUID] = '-5' Order By [Num]", "ACC_T", DsPTemp)
        For I = 0 To DsPTemp.Tables("ACC_T").Rows.Count - 1
            ProductStatus1(I) = DsPTemp.Tables("ACC_T").Rows(I)("Note").ToString
        Next

        Read_To_DataSet("SELECT * FROM ACC_T Where [T_UUID] = '-6' Order By [Num]", "ACC_T", DsPTemp)
        For I = 0 To DsPTemp.Tables("ACC_T").Rows.Count - 1
            ProductStatus2(I) = DsPTemp.Tables("ACC_T").Rows(I)("Note").ToString
        Next

        ' Only the first row with T_UUID -110 is used. Its Num, NumK and Amount set the three
        ' quarter values, and its Note and NumDoc give the default part name and code.
        Read_To_DataSet("SELECT * FROM ACC_T Where [T_UUID] = '-110' Order By [Num]", "ACC_T", DsPTemp)
        Quarter1 = DsPTemp.Tables("ACC_T").Rows(0)("Num").ToString
        Quarter2 = DsPTemp.Tables("ACC_T").Rows(0)("NumK").ToString
        Quarter3 = DsPTemp.Tables("ACC_T").Rows(0)("Amount").ToString

        Users_PartName = DsPTemp.Tables("ACC_T").Rows(0)("Note").ToString
        Users_PartCode = DsPTemp.Tables("ACC_T").Rows(0)("NumDoc").ToString

        ' If either SalePriceE or Name14 is non-empty, both part code and part name are taken from
        ' Constants. A value that is blank there then overwrites the ACC_T default with "".
        If DsPTemp.Tables("Constants").Rows(0)("SalePriceE").ToString <> "" Or DsPTemp.Tables("Constants").Rows(0)("Name14").ToString <> "" Then
            Users_PartCode = DsPTemp.Tables("Constants").Rows(0)("SalePriceE").ToString
            Users_PartName = DsPTemp.Tables("Constants").Rows(0)("Name14").ToString
        End If

        ' Clear empties the rows of every table in DsPTemp. All needed values have already been
        ' copied into variables by this point.
        DsPTemp.Clear()

        ' These are set after the lookup loops, so index 0 of both arrays is "0" no matter what
        ' ACC_T returned.
        UnitPrice1(0) = "0"
        UnitPrice2(0) = "0"

        ' All eleven fragments are reset first, so an empty part list leaves them "" and a repeat
        ' call does not append to the previous filters.
        Filter_Parts(0) = ""
        Filter_Parts(1) = ""
        Filter_Parts(2) = ""
        Filter_Parts(3) = ""
        Filter_Parts(4) = ""
        Filter_Parts(5) = ""
        Filter_Parts(6) = ""
        Filter_Parts(7) = ""
        Filter_Parts(8) = ""
        Filter_Parts(9) = ""
        Filter_Parts(10) = ""

        ' Only the first element is tested. Any later empty elements still add a comparison with
        ' ''.
        If ListOfParts(0) <> "" Then
            For I = 0 To ListOfParts.Length - 1

                ' Each of the eleven fragments targets a different column but uses the same part
                ' values. The first part opens the group with " And ([Col] = 'x'", and each later
                ' part appends " Or [Col] = 'y'".
                If Filter_Parts(0) = "" Then
                    Filter_Parts(0) = " And ([Kind] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(0) = Filter_Parts(0) & " Or [Kind] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(1) = "" Then
                    Filter_Parts(1) = " And ([Addr6] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(1) = Filter_Parts(1) & " Or [Addr6] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(2) = "" Then
                    Filter_Parts(2) = " And ([NameD] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(2) = Filter_Parts(2) & " Or [NameD] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(3) = "" Then
                    Filter_Parts(3) = " And ([SPay] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(3) = Filter_Parts(3) & " Or [SPay] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(4) = "" Then
                    Filter_Parts(4) = " And ([Name1] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(4) = Filter_Parts(4) & " Or [Name1] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(5) = "" Then
                    Filter_Parts(5) = " And ([PassportNo] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(5) = Filter_Parts(5) & " Or [PassportNo] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(6) = "" Then
                    Filter_Parts(6) = " And ([NoTK] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(6) = Filter_Parts(6) & " Or [NoTK] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(7) = "" Then
                    Filter_Parts(7) = " And ([TPayE] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(7) = Filter_Parts(7) & " Or [TPayE] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(8) = "" Then
                    Filter_Parts(8) = " And ([SalesMan] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(8) = Filter_Parts(8) & " Or [SalesMan] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(9) = "" Then
                    Filter_Parts(9) = " And ([UserName] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(9) = Filter_Parts(9) & " Or [UserName] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

                If Filter_Parts(10) = "" Then
                    Filter_Parts(10) = " And ([NoInv] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                Else
                    Filter_Parts(10) = Filter_Parts(10) & " Or [NoInv] = '" & Replace(ListOfParts(I), "'", "''") & "'"
                End If

            Next

            ' Each group is closed with " Or [Col] = '')", so rows whose column is blank also
            ' match. For example, parts "A|B" give Filter_Parts(0) = " And ([Kind] = 'A' Or [Kind]
            ' = 'B' Or [Kind] = '')", a fragment meant to be appended to a WHERE clause.
            Filter_Parts(0) = Filter_Parts(0) & " Or [Kind] = '')"
            Filter_Parts(1) = Filter_Parts(1) & " Or [Addr6] = '')"
            Filter_Parts(2) = Filter_Parts(2) & " Or [NameD] = '')"
            Filter_Parts(3) = Filter_Parts(3) & " Or [SPay] = '')"
            Filter_Parts(4) = Filter_Parts(4) & " Or [Name1] = '')"
            Filter_Parts(5) = Filter_Parts(5) & " Or [PassportNo] = '')"
            Filter_Parts(6) = Filter_Parts(6) & " Or [NoTK] = '')"
            Filter_Parts(7) = Filter_Parts(7) & " Or [TPayE] = '')"
            Filter_Parts(8) = Filter_Parts(8) & " Or [SalesMan] = '')"
            Filter_Parts(9) = Filter_Parts(9) & " Or [UserName] = '')"
            Filter_Parts(10) = Filter_Parts(10) & " Or [NoInv] = '')"

        End If

    End Sub
End Module
