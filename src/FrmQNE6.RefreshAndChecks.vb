' Loads and edits two grids on a voucher form: DG1 lists the documents this voucher pays, and DG2
' lists its account entries. Ref clears a grid and refills it from DS. It reads the current
' voucher's rows by UUID, or the history data when OpenHistory is set, and then adds 50 blank
' rows. Check_Wafa turns text typed into a lookup column into a filled row when exactly one record
' matches; otherwise it opens a picker form for that row. PSetCellValue runs when an editor
' control closes: it writes the value from whichever editor is visible, hides that editor and
' resets bDoNotEdit. Ref and Check_Wafa share DS and may switch the connection away from DataName,
' switching back before they return.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module08
Imports ACCOUNT.Module09
Partial Public Class FrmQNE6
    Inherits System.Windows.Forms.Form

#Region "Referesh----------------------------------------------------------------------------------------------------------------------------------------------------------"
    ''' <summary>
    ''' Index 1 rebuilds DG1 and Index 2 rebuilds DG2; any other value does nothing. Because of On
    ''' Error Resume Next, a failed query or conversion skips only that statement, so a grid row can
    ''' be left partly filled rather than stopping the load.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim I, J, K As Integer
        Dim T1 As DataGridView
        ' S3 holds the database name the connection currently points at, starting at DataName, so
        ' the loop below only switches when a line's Note names a different one.
        Dim S3 As String = DataName
        Dim F5 As Boolean = False
        If Index = 1 Then
            T1 = DG1
            ' The loop bound is evaluated once, so removing row 0 that many times empties the grid
            ' even as RowCount shrinks.
            For I = 0 To T1.RowCount - 1
                T1.Rows.RemoveAt(0)
            Next I
            DG_Size(1)
            ' J is the last grid row written. It starts at -1 so the first found document lands on
            ' row 0, and it advances only when ACC_K has the document, so J can trail K.
            J = -1
            Call Read_SNoInv()
            ' A voucher with a UUID reads its own ACC_T lines in Num order. An empty UUID reads
            ' Stock_V with Number = 0 into the ACC_T table name instead. History reads every ACC_T
            ' line whose T_UUID is not '0' through Read_To_His_DataSet.
            If OpenHistory = False And UUID <> "" Then
                Call Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '" & Replace(UUID, "'", "''") & "' Order By Num", "ACC_T", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_T", DS)
            Else
                Call Read_To_His_DataSet("SELECT * FROM [ACC_T] Where T_UUID <> '0' Order By [Num]", "ACC_T", DS)
            End If

            ' Each voucher line's Note names the database its document is in. The connection
            ' switches only when that name changes and is not empty, and a line with an empty Note
            ' switches back to DataName. F5 records that a switch happened.
            For K = 0 To DS.Tables("ACC_T").Rows.Count - 1
                If S3 <> DS.Tables("ACC_T").Rows(K).Item("Note").ToString And DS.Tables("ACC_T").Rows(K).Item("Note").ToString <> "" Then
                    S3 = DS.Tables("ACC_T").Rows(K).Item("Note").ToString
                    F5 = True
                    Call Check_DatabaseName(S3, True)
                ElseIf DS.Tables("ACC_T").Rows(K).Item("Note").ToString = "" And S3 <> DataName Then
                    S3 = DataName
                    Call GeneralConnection(DataName, False)
                End If
                ' The line's NumDoc is matched against ACC_K.UUID on whichever connection the
                ' switch above left active. A line whose document is not found adds no grid row.
                Call Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(DS.Tables("ACC_T").Rows(K).Item("NumDoc").ToString, "'", "''") & "'", "ACC_K", DS)
                If DS.Tables("ACC_K").Rows.Count > 0 Then
                    T1.RowCount += 1
                    J += 1
                    ' The stored NoInv is found exactly in ArNoInv and the same index is selected
                    ' in ACombo1, so column 0 shows ACombo1's text for that type while its Tag
                    ' keeps the raw NoInv. The two combos are read as parallel lists.
                    ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString)
                    ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                    T1(0, J).Value = ACombo1.Text
                    T1(0, J).Tag = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                    T1(1, J).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                    T1(2, J).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                    T1(3, J).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                    T1(4, J).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                    ' Column 5 restates the document amount at the voucher rate in SolM.Text, and
                    ' Users_Check(33) decides the direction. With Amount 100, document SolM 2 and
                    ' voucher SolM 4, it gives 100*2/4 = 50 when set and 100*4/2 = 200 otherwise,
                    ' rounded to Users_Digits places.
                    If Users_Check(33) = True Then
                        T1(5, J).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                    Else
                        T1(5, J).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)), Users_Digits)
                    End If
                    ' CDate parses the stored date and Format rewrites it as dd/MM/yyyy. A value
                    ' that does not parse raises an error that is skipped, leaving the cell empty.
                    T1(6, J).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "dd/MM/yyyy")
                    T1(7, J).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "dd/MM/yyyy")
                    ' Column 8 is the amount this voucher line pays, taken from ACC_T as stored
                    ' and not converted, unlike column 5.
                    T1(8, J).Value = DS.Tables("ACC_T").Rows(K).Item("Amount").ToString
                    T1(9, J).Value = DocumentStatus2(Val(DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString))
                    T1(10, J).Value = DS.Tables("ACC_K").Rows(0).Item("Note").ToString
                    T1(11, J).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                    ' Column 12 keeps the ACC_T NumDoc, which is the ACC_K UUID. Column 14 keeps
                    ' the line's database name, which Check_Wafa later reads to run lookups in
                    ' that database.
                    T1(12, J).Value = DS.Tables("ACC_T").Rows(K).Item("NumDoc").ToString
                    T1(13, J).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                    T1(14, J).Value = DS.Tables("ACC_T").Rows(K).Item("Note").ToString
                    T1(15, J).Value = DS.Tables("ACC_K").Rows(0).Item("Code1").ToString                  ' الرقم المحدد بالاستعلام
                End If
                ' Clearing after each document keeps the next read's Count test and Rows(0) about
                ' that document alone.
                DS.Tables("ACC_K").Clear()
            Next K
            ' Returns the connection to DataName if the last line processed left it on another
            ' database.
            If F5 = True And S3 <> DataName Then
                Call GeneralConnection(DataName, False)
            End If
            ' Fifty empty rows follow the loaded ones for manual entry.
            T1.RowCount += 50
            DS.Tables("ACC_T").Clear()
            T1 = Nothing
        ElseIf Index = 2 Then
            T1 = DG2
            For I = 0 To T1.RowCount - 1
                T1.Rows.RemoveAt(0)
            Next I
            DG_Size(2)

            ' Entries whose RMoney is 'Expenses' are left out both for the current voucher and in
            ' history mode. As in DG1, an empty UUID reads Stock_V with Number = 0 under the ACC_E
            ' table name.
            If OpenHistory = False And UUID <> "" Then
                Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Call Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            End If

            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                DG2.RowCount += 1
                DG2.Rows(I).HeaderCell.Value = (I + 1).ToString
                DG2(0, I).Value = DS.Tables("ACC_E").Rows(I).Item("Maden").ToString
                DG2(1, I).Value = DS.Tables("ACC_E").Rows(I).Item("Daen").ToString
                DG2(2, I).Value = DS.Tables("ACC_E").Rows(I).Item("Code").ToString
                DG2(3, I).Value = DS.Tables("ACC_E").Rows(I).Item("Name").ToString
                DG2(4, I).Value = DS.Tables("ACC_E").Rows(I).Item("CCode").ToString
                DG2(5, I).Value = DS.Tables("ACC_E").Rows(I).Item("Customer").ToString
                DG2(6, I).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
                DG2(7, I).Value = DS.Tables("ACC_E").Rows(I).Item("Money").ToString                   'العمله
                DG2(8, I).Value = DS.Tables("ACC_E").Rows(I).Item("SolM").ToString
                DG2(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString), "dd/MM/yyyy")
                DG2(10, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                DG2(11, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                DG2(12, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                ' Column 13 shows SNumInv when it has a value and falls back to RMoney when it is
                ' empty.
                If DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString = "" Then
                    DG2(13, I).Value = DS.Tables("ACC_E").Rows(I).Item("RMoney").ToString
                Else
                    DG2(13, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString
                End If
                DG2(14, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString

            Next I
            T1.RowCount += 50
            DS.Tables("ACC_E").Clear()
            T1 = Nothing
        End If
    End Sub

#Region "Check_Date"

    ''' <summary>
    ''' Index picks DG1 or DG2, Col is the edited column, and TextValue is the editor's text. Lookup
    ''' columns are resolved against their tables; any other column just receives the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' FindString matches the first item that begins with the text, ignoring case. An
                ' unknown type clears columns 0 to 15.
                If Col = 0 And ACombo1.FindString(TextValue) = -1 Then
                    .Item(0, Row).Value = ""
                    .Item(1, Row).Value = ""
                    .Item(2, Row).Value = ""
                    .Item(3, Row).Value = ""
                    .Item(4, Row).Value = ""
                    .Item(5, Row).Value = ""
                    .Item(6, Row).Value = ""
                    .Item(7, Row).Value = ""
                    .Item(8, Row).Value = ""
                    .Item(9, Row).Value = ""
                    .Item(10, Row).Value = ""
                    .Item(11, Row).Value = ""
                    .Item(12, Row).Value = ""
                    .Item(13, Row).Value = ""
                    .Item(14, Row).Value = ""
                    .Item(15, Row).Value = ""
                ElseIf Col = 0 And ACombo1.FindString(TextValue) > -1 Then
                    ' A typed prefix takes the first type it starts; a whole type name takes that type.
                    Dim k As Integer = ACombo1.FindStringExact(TextValue)
                    If k = -1 Then k = ACombo1.FindString(TextValue)
                    If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                    ' Picking a different type clears columns 1 to 15, since they describe a
                    ' document of the old type. Re-entering the same type keeps the row as it is.
                    If .Item(0, Row).Value <> TextValue Then
                        .Item(1, Row).Value = ""
                        .Item(2, Row).Value = ""
                        .Item(3, Row).Value = ""
                        .Item(4, Row).Value = ""
                        .Item(5, Row).Value = ""
                        .Item(6, Row).Value = ""
                        .Item(7, Row).Value = ""
                        .Item(8, Row).Value = ""
                        .Item(9, Row).Value = ""
                        .Item(10, Row).Value = ""
                        .Item(11, Row).Value = ""
                        .Item(12, Row).Value = ""
                        .Item(13, Row).Value = ""
                        .Item(14, Row).Value = ""
                        .Item(15, Row).Value = ""
                    End If
                    .Item(0, Row).Value = TextValue
                    ACombo1.SelectedIndex = k
                    ' The Tag takes the ArNoInv item at ACombo1's index, giving the stored code
                    ' that Ref also places in this Tag.
                    .Item(0, Row).Tag = ArNoInv.Items(ACombo1.SelectedIndex)
                ElseIf (Col = 1 Or Col = 2 Or Col = 3 Or Col = 4) And TextValue <> "" Then
                    ' Lookups run against the database named in column 14 when it differs from
                    ' DataName. The same test at the end switches back, on the name read here, as
                    ' the picker may clear column 14.
                    Dim RowData As String = Convert.ToString(.Item(14, Row).Value)
                    If .Item(14, Row).Value <> DataName And .Item(14, Row).Value <> "" Then
                        Call Check_DatabaseName(.Item(14, Row).Value, True)
                    End If
                    If Col = 1 Then
                        ' Each search is a contains match (LIKE '%text%') on the edited column and
                        ' only considers ACC_K rows with NCustomer = 0. Single quotes are doubled
                        ' before the text goes into the SQL.
                        Call Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & Replace(TextValue, "'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    ElseIf Col = 2 Then
                        Call Read_To_DataSet("SELECT * FROM [ACC_K] Where [Name1] like '%" & Replace(TextValue, "'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    ElseIf Col = 3 Then
                        Call Read_To_DataSet("SELECT * FROM [ACC_K] Where [Customer] like '%" & Replace(TextValue, "'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    ElseIf Col = 4 Then
                        Call Read_To_DataSet("SELECT * FROM [ACC_K] Where [Name2] like '%" & Replace(TextValue, "'", "''") & "%' And [NCustomer] = 0", "ACC_K", DS)
                    End If
                    ' Exactly one match fills the row directly, while zero or several matches open
                    ' the FrmQL5 picker for this row. Here column 8 defaults to the unpaid
                    ' balance, Amount minus SolPay, converted like column 5. For example, Amount
                    ' 100, SolPay 40, document SolM 2 and voucher SolM 4 with Users_Check(33) set
                    ' give 60*2/4 = 30.
                    If DS.Tables("ACC_K").Rows.Count = 1 Then
                        .Item(0, Row).Tag = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                        ' Column 0 takes NoInvE from the record here, whereas Ref uses ACombo1's
                        ' text. Column 14 is not written, so the row keeps its database name.
                        .Item(0, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NoInvE").ToString
                        .Item(1, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                        .Item(4, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                        If Users_Check(33) = True Then
                            .Item(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)), Users_Digits)
                        End If
                        .Item(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "dd/MM/yyyy")
                        .Item(7, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "dd/MM/yyyy")
                        If Users_Check(33) = True Then
                            .Item(8, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                        Else
                            .Item(8, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)), Users_Digits)
                        End If
                        .Item(9, Row).Value = DocumentStatus2(Val(DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString))
                        .Item(10, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Note").ToString
                        .Item(11, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                        .Item(12, Row).Value = DS.Tables("ACC_K").Rows(0).Item("UUID").ToString
                        .Item(13, Row).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                        .Item(15, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Code1").ToString
                        ' Both totals are recomputed because a new document changes the amount to
                        ' settle in DG2.
                        Call SumNumbers(1, False)
                        Call SumNumbers(2, False)
                    Else
                        If Col = 1 Then                                             'رقم الفاتورة
                            DS.Clear()
                            ' The picker receives the text in the slot matching the searched
                            ' field, with the other three left empty, and the grid row to fill.
                            Call Activation_FrmQL5(TextValue, "", "", "", Row)
                        ElseIf Col = 2 Then
                            DS.Clear()
                            Call Activation_FrmQL5("", TextValue, "", "", Row)
                        ElseIf Col = 3 Then
                            DS.Clear()
                            Call Activation_FrmQL5("", "", TextValue, "", Row)      ' الاسم
                        ElseIf Col = 4 Then
                            DS.Clear()
                            Call Activation_FrmQL5("", "", "", TextValue, Row)      ' السجل
                        End If
                    End If
                    ' Clearing every DS table here, and the switch back below, happen whether the
                    ' row was filled or the picker was opened.
                    DS.Clear()
                    If RowData <> DataName And RowData <> "" Then
                        Call GeneralConnection(DataName, False)
                    End If
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Account code (column 2) or name (column 3) is searched with a contains match,
                ' with SSP(0) appended to the WHERE text as a further condition.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then               'نوع الحساب
                    If Col = 2 Then
                        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    End If

                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' NoName is read as a string and used as a condition. When it converts to
                        ' True, message 125 is shown and the account is not placed in the row.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            ' The single match, the row and SMoney.Text go to Read_From_ACC_A, and
                            ' DG2's totals are then refreshed.
                            Call Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                            Call SumNumbers(2, False)
                        End If
                    Else
                        If Col = 2 Then                                             ' الحساب
                            DS.Clear()
                            Call Activation_FrmAL01(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Call Activation_FrmAL01("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then     ' السم تكلفة
                    If Col = 4 Then
                        Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    End If

                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                            MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Call Read_From_ACC_B(DG2, Row, DS, 0, 0)
                        End If
                    Else
                        If Col = 4 Then
                            DS.Clear()
                            Call Activation_FrmAL04(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Call Activation_FrmAL04("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 7 And TextValue <> "" Then                                 ' العمله
                    ' LIKE without wildcards compares the whole currency text. The first match
                    ' sets the currency and its rate in column 8, and no match leaves both cells
                    ' unchanged.
                    Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        Call SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    ' Any other DG2 column keeps the typed text, trimmed.
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Commits whichever editor is visible over the current cell and hides it. Index 1 serves DG1
    ''' through Text1 or ACombo1; Index 2 serves DG2 through Text2, TDate2 or ACombo2.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' Column 8 of DG1 is the paid amount and is stored as a number through Val
                    ' without a lookup, so "abc" becomes 0. Both totals then follow the change.
                    If Col = 8 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call SumNumbers(1, False)
                        Call SumNumbers(2, False)
                    Else
                        Call Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    Call Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    ' Columns 0 and 1 are both zeroed before the new value is written, so a row
                    ' holds an amount on one side only.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                        ' Typing "=" fills the amount that balances the voucher. The totals are
                        ' refreshed first so Betwen.Text is current. A row with no currency, no
                        ' account or the base currency SMoney takes Betwen as is. Otherwise the
                        ' amount is converted by the row rate in column 8: with Betwen 100, SolM 1
                        ' and row rate 4, Users_Check(33) set gives 100*1/4 = 25, and unset gives
                        ' 100*4/1 = 400.
                        If Text2.Text = "=" Then
                            Call SumNumbers(2, False)
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            ElseIf Users_Check(33) = True Then
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        Call SumNumbers(2, False)
                    Else
                        If Col = 8 Then
                            ' A rate is accepted only when the row has a currency and the typed
                            ' value is non-zero; otherwise the old rate stays.
                            If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                                .Item(Col, Row).Value = Val(Text2.Text)
                                Call SumNumbers(2, False)
                            End If
                        Else
                            ' Every other DG2 column typed into Text2 goes through Check_Wafa,
                            ' which looks up the account, cost and currency columns.
                            Call Check_Wafa(2, Text2.Text, Col, Row)
                        End If
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible = True Then
                    ' When Check_For_Quarter returns True for the picked date, today's date is
                    ' stored instead.
                    If Check_For_Quarter(TDate2.Value) = True Then TDate2.Value = Now.Date
                    .Item(Col, Row).Value = Format(TDate2.Value, "dd/MM/yyyy") : TDate2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Call Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                ' Resetting bDoNotEdit on both grids runs whichever editor was visible, even when
                ' none was.
                bDoNotEdit = False
            End With
        End If
    End Sub
#End Region


End Class
