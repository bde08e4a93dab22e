' Writes the form's settings back to the database and starts in-cell editing for its grids. S_Save
' reads the controls, packs several groups of values into pipe-separated strings, and sends them
' through UpDateData, DataUpDate, DeleteData and InsertData calls between Open_Net and Close_Net.
' Every text value goes through SqlText so it can sit inside a single-quoted SQL literal. After
' writing, S_Save reloads the constants through Read_Constants. On any runtime error it jumps to
' its handler, which closes the connection. pEditGrid takes a key from a grid and routes it into
' the matching text box found by index.
Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' With Resume Next, a missing DG or Text control only makes the following late-bound lines
        ' do nothing; no error is raised.
        On Error Resume Next
        ' Both controls are found by name anywhere in the nested control tree. For example, Index
        ' 1 finds DG1 and Text1. They are typed Object, so Item and Text are resolved at run time.
        Dim Dg As Object = Controls.Find("DG" & Index, True).FirstOrDefault(), TextBox As Object = Controls.Find("Text" & Index, True).FirstOrDefault()
        ' Enter (13) and Escape (27) never start editing; every other character falls through to
        ' one of the two branches.
        If Not Asc(KeyCode) = Keys.Enter And Not Asc(KeyCode) = Keys.Escape Then
            ' A zero character copies the current cell value into the text box, so the existing
            ' value is edited rather than replaced.
            If Asc(KeyCode) = 0 Then
                Call Activation_Item(Index, 2)
                TextBox.Text = Dg.Item(Col, Row).Value : SendKeys.Send("{End}")
            Else
                ' Any other key clears the box and resends the typed key through Key_Text. The
                ' caret then goes to the end, so the keystroke starts a new value.
                Call Activation_Item(Index, 2)
                TextBox.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string. Doubling each quote keeps
    ''' the value inside its literal, for example O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub S_Save()
        ' A runtime error in the save's own steps stops it at SaveFailed: it is reported and Ok is
        ' False, so leaving the screen after Yes keeps it open.
        On Error GoTo SaveFailed
        ' ScaleType stays 0 unless ScaleType2 is checked, so with neither option checked the scale
        ' type saved is 0.
        Dim ScaleType As Integer = 0, Access As String = "", Customer As String = "", Others As String = "", Parts As String = ""
        ' When Check_Sync reports True, the save stops before any connection is opened or anything
        ' is written.
        If Check_Sync(True) Then Ok = False : Exit Sub
        Call Open_Net() : History_Check(66, "", "", "")
        If ScaleType1.Checked Then ScaleType = 0
        If ScaleType2.Checked Then ScaleType = 1
        UpDateData("ACC_T", "[Note] = '" & SqlText(PartName.Text.Trim) & "', [NumDoc] = '" & SqlText(PartCode.Text.Trim) & "'", " Where T_UUID = '-110'")
        ' The shared Users_ copies are updated straight away, without waiting for the reload at
        ' the end.
        Users_PartName = PartName.Text.Trim : Users_PartCode = PartCode.Text.Trim
        ' Access is the screen flag (0 or 1) followed by six trimmed fields joined with "|", for
        ' example "0|123|X|12345|7|Sub|City". Its field order is the layout stored in Text01.
        If ScreenType1.Checked = True Then Access = "0" Else Access = "1"
        Access = Access & "|" & Identification_ID.Text.Trim
        Access = Access & "|" & Identification_schemeID.Text.Trim
        Access = Access & "|" & PostalZone.Text.Trim
        Access = Access & "|" & BuildingNumber.Text.Trim
        Access = Access & "|" & CitySubdivisionName.Text.Trim
        Access = Access & "|" & CityName.Text.Trim
        Customer = StreetName.Text.Trim & "|" & AdditionalStreetName.Text
        Others = TaxCategory.Text.Trim & "|" & TaxExemptionReason.Text & "|" & CountrySubentity.Text
        ' Only checked items are joined, with no leading separator. If A and C are checked the
        ' result is "A|C"; if none are checked it is "" and Text19 is cleared.
        For i = 0 To Me.Parts.Items.Count - 1
            If Me.Parts.GetItemChecked(i) = True Then
                If Parts = "" Then Parts = Me.Parts.Items.Item(i) Else Parts = Parts & "|" & Me.Parts.Items.Item(i)
            End If
        Next

            UpDateData("Others", "[Text01] = '" & SqlText(Access) & "', [Text03] = '" & SqlText(Users_LogoFile) & "', [Text04] = '" & SqlText(ImageFolder.Text) & "', [Text05] = '" & SqlText(DocFolder.Text) & "', [Text06] = '" & SqlText(WelcomeText.Text) &
                "', [Text07] = '" & SqlText(AmountDueText.Text) & "', [Text08] = '" & SqlText(TotalText.Text) & "', [Text09] = '" & SqlText(ChangeText.Text) & "', [Text10] = '" & SqlText(Text10.Text) & "', [Text12] = '" & SqlText(Text12.Text) & "', [Text13] = '" & SqlText(Text13.Text) & "', [Text16] = '" & SqlText(RegistrationName.Text) & "', [Text17] = '" & SqlText(Customer) & "', [Text18] = '" & SqlText(Others) & "'", "")

            ' Numeric fields go through Val, so non-numeric text saves as 0. Name1 pads MaxChar to
            ' three digits, so "7" becomes "007", and Name2 pads each currency to five digits, so
            ' "25" becomes "00025". Check22 takes Option221, not a Check22 box.
            UpDateData("Constants", "[Check5] = " & Change_To_String(Check5.Checked) & ", [Check6] = " & Change_To_String(Check6.Checked) & ", [Check7] = " & Change_To_String(Check7.Checked) & ", [Check9] = " & Change_To_String(Check9.Checked) & ", [Check8] = " &
                                                    Change_To_String(Check8.Checked) & ", [Check11] = " & Change_To_String(Check11.Checked) & ", [Check12] = " & Change_To_String(Check12.Checked) & ", [Check13] = " & Change_To_String(Check13.Checked) & ", [Check14] = " & Change_To_String(Check14.Checked) & ", [Check15] = " &
                                                    Change_To_String(Check15.Checked) & ", [Check22] = " & Change_To_String(Option221.Checked) & ", [Check24] = " & Change_To_String(Check24.Checked) & ", [Check25] = " & Change_To_String(Check25.Checked) & ", [Check26] = " & Change_To_String(Check26.Checked) & ", [Check28] = " &
                                                    Change_To_String(Check28.Checked) & ", [Check29] = " & Change_To_String(Check29.Checked) & ", [Check30] = " & Change_To_String(Check30.Checked) & ", [Check31] = " & Change_To_String(Check31.Checked) & ", [Check32] = " & Change_To_String(Check32.Checked) & ", [Check33] = " &
                                                    Change_To_String(Check33.Checked) & ", [Check37] = " & Change_To_String(Check37.Checked) & ", [Money] = '" & SqlText(Money.Text) & "', [SalePrice] = '" & SqlText(LMoney.Text) & "', [PurPrice] = '" & SqlText(VAT_No.Text) & "', [PurPriceE] = '" & WeekEnd.SelectedIndex & "', [Code1] = '" & SqlText(Code1.Text) &
                                                    "', [Name1] = '" & SqlText(Currency.Text) & "|" & Format(Val(MaxChar.Text), "000") & "|" & SqlText(ComPort.Text) & "|" & SqlText(ComPort1.Text) & "|" & SqlText(ScaleCommand.Text) & "|" & Val(ScalePF1.Text) & "|" & Val(ScalePT1.Text) & "|" & Val(ScaleWF1.Text) & "|" & Val(ScaleWL1.Text) & "', [Code2] = '" & SqlText(Code2.Text) &
                                                    "', [Name2] = '" & Format(Val(Curr1.Text), "00000") & "|" & Format(Val(Curr2.Text), "00000") & "|" & Format(Val(Curr3.Text), "00000") & "|" & Format(Val(Curr4.Text), "00000") & "', [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Code14.Text) & "', [Code4] = '" & SqlText(Code4.Text) &
                                                    "', [Name4] = '" & SqlText(Code15.Text) & "', [Code5] = '" & SqlText(Code5.Text) & "', [Name5] = '" & SqlText(Code16.Text) & "', [Code6] = '" & SqlText(Code6.Text) & "', [Code7] = '" & SqlText(Code7.Text) &
                                                    "', [Name7] = '" & SqlText(DaysWork.Text) & "|" & SqlText(DailyFile.Text) & "', [Code8] = '" & SqlText(Code8.Text) &
                                                    "', [Name8] = '" & Val(EmpCode1.Text) & "|" & Val(EmpCode2.Text) & "', [Code9] = '" & SqlText(Code9.Text) & "', [Name9] = '" & Val(EmpDate1.Text) & "|" & Val(EmpDate2.Text) &
                                                    "', [Name10] = '" & Val(EmpHou1.Text) & "|" & Val(EmpHou2.Text) &
                                                    "', [Code11] = '" & SqlText(Code11.Text) & "', [Name11] = '" & Val(EmpHou3.Text) & "|" & Val(EmpHou4.Text) &
                                                    "', [Code12] = '" & SqlText(Code12.Text) & "', [Name12] = '" & SqlText(Token.Text) & "', [Code13] = '" & SqlText(Code13.Text) & "', [Name13] = '" & SqlText(InstanceID.Text) & "', [Code14] = '" & Val(NHours.Text) &
                                                    "', [NumCode1] = " & Val(SYear.Text) & ", [NumCode2] = " & CusPrice.SelectedIndex & ", [NumCode3] = " & SupPrice.SelectedIndex & ", [NumCode5] = " & ItmPrice.SelectedIndex & ", [NumCode6] = " & CItPrice.SelectedIndex & ", [NumCode7] = " & ScaleType &
                                                    ", [NumCode8] = " & Val(ScaleBN.Text) & ", [NumCode9] = " & Val(ScaleBL.Text) & ", [NumCode10] = " & Val(ScalePF.Text) & ", [NumCode11] = " & Val(ScalePT.Text) & ", [NumCode12] = " & Val(ScaleWF.Text) & ", [NumCode13] = " & Val(ScaleWL.Text) &
                                                    ", [NumCode14] = " & Val(ScaleDigits.Text) & ", [Title1] = '" & SqlText(Title1.Text) & "', [Title2] = '" & SqlText(Title2.Text) & "', [Title3] = '" & SqlText(Title3.Text) & "', [Digits] = " & Val(Digits.Text) & ", [SDataBase] = '" & SqlText(SDataBase.Text) & "'", "")

            ' This second Constants update, unlike the first, is limited to the row whose Number
            ' equals NumRec.
            UpDateData("Constants", "[Check0] = " & Change_To_String(Check0.Checked) & ", [Check1] = " & Change_To_String(Check1.Checked) & ", [Check2] = " & Change_To_String(Check2.Checked) & ", [Check3] = " & Change_To_String(Check3.Checked) & ", [Check10] = " &
                                                    Change_To_String(Check10.Checked) & ", [Check16] = " & Change_To_String(Check16.Checked) & ", [Check17] = " & Change_To_String(Check17.Checked) & ", [Check18] = " & Change_To_String(Check18.Checked) & ", [Check19] = " & Change_To_String(Check19.Checked) & ", [Check20] = " &
                                                    Change_To_String(Check20.Checked) & ", [Check21] = " & Change_To_String(Check21.Checked) & ", [Check23] = " & Change_To_String(Check23.Checked) & ", [Check27] = " & Change_To_String(Check27.Checked) & ", [Check34] = " & Change_To_String(Check34.Checked) & ", [Check35] = " &
                                                    Change_To_String(Check35.Checked) & ", [Check36] = " & Change_To_String(Check36.Checked) & ", [Check39] = " & Change_To_String(Check39.Checked) &
                                                    ", [Stock] = '" & SqlText(Code17.Text) & "', [SGroup] = '" & SqlText(Code18.Text) & "', [Kind] = '" & Shift.SelectedIndex & "', [Name6] = '" & SqlText(Stock.Text) & "', [Code10] = '" & SqlText(Code10.Text) &
                                                    "', [SalePriceE] = '" & SqlText(PartCode.Text) & "', [Name14] = '" & SqlText(PartName.Text) & "', [NumCode4] = " & Val(DaysEdit.Text), " Where [Number] = " & NumRec)

        UpDateData("Others", "[Text02] = '" & Text02.SelectedIndex & "', [Text19] = '" & SqlText(Parts) & "'", " Where [Number] = " & NumRec)

        Dim j As Integer
        With DG1
            For j = 0 To .RowCount - 1
                ' Grid row j matches element j+1 of UnitPrice1 and UnitPrice2. A name is pushed
                ' out only when its cell differs from the value held there.
                If .Item(1, j).Value <> UnitPrice1(j + 1) Then
                    UpDateData("ACC_T", "[Note] = '" & SqlText(.Item(1, j).Value) & "'", " Where T_UUID = '-3' And [Num] = " & j + 1)
                    ' Renaming works by matching the old text: every ACC_A and Stock_F record
                    ' whose TSale equals the old name takes the new one.
                    DataUpDate("ACC_A", "[TSale] = '" & SqlText(.Item(1, j).Value) & "'", " Where [TSale] = '" & SqlText(UnitPrice1(j + 1)) & "'", "", "", 0, False)
                    DataUpDate("Stock_F", "[TSale] = '" & SqlText(.Item(1, j).Value) & "'", " Where [TSale] = '" & SqlText(UnitPrice1(j + 1)) & "'", "", "", 0, False)
                End If
                ' Column 0 is handled the same way against UnitPrice2, using T_UUID '-4' and ACC_A
                ' TSaleE, with no Stock_F change.
                If .Item(0, j).Value <> UnitPrice2(j + 1) Then
                    UpDateData("ACC_T", "[Note] = '" & SqlText(.Item(0, j).Value) & "'", " Where T_UUID = '-4' And [Num] = " & j + 1)
                    DataUpDate("ACC_A", "[TSaleE] = '" & SqlText(.Item(0, j).Value) & "'", " Where [TSaleE] = '" & SqlText(UnitPrice2(j + 1)) & "'", "", "", 0, False)
                End If
            Next
        End With

        With DG2
            ' All '-5' and '-6' rows are deleted first, so the saved list always matches the grid.
            ' j counts only the rows that get written.
            j = 0 : Call DeleteData("ACC_T", " Where T_UUID = '-5' Or T_UUID = '-6'")
            For i As Integer = 0 To .RowCount - 1
                ' A row is stored only when both cells are non-empty, and rows are renumbered
                ' without gaps. If rows 0 and 2 are filled and row 1 is blank, they are saved as
                ' Num 1 and Num 2.
                If .Item(0, i).Value <> "" And .Item(1, i).Value <> "" Then
                    Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-5', " & j + 1 & ", 0, 'حالة المواد', 0, '" & SqlText(.Item(1, i).Value) & "'")
                    Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-6', " & j + 1 & ", 0, 'حالة المواد', 0, '" & SqlText(.Item(0, i).Value) & "'")
                    ' ProductStatus1 and ProductStatus2 start at index 0, while Num in the table
                    ' starts at 1.
                    ProductStatus1(j) = .Item(1, i).Value : ProductStatus2(j) = .Item(0, i).Value : j += 1
                End If
            Next
        End With

        ' Constants are read again after the connection closes, so the form and the shared values
        ' reflect what was just written.
        Call Close_Net() : Call Read_Constants() : Call His_GeneralConnection(True)
        ' Exit Sub keeps a successful save from falling into the error handler below.
        Exit Sub
SaveFailed:
        ' The handler closes the connection before reporting the error message under STitle.
        Ok = False : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
End Class
