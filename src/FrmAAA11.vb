' Builds an account statement for the account code typed in SCode and writes it into a table in
' the temporary Access database Temp.mdb, then opens FrmANA11 on that table. MoveAC turns the
' form's check boxes and lists into SQL filter fragments (S1, S2, S3, S8, S9) and reads ACC_D_E
' entries into DT1 and DT2. It can sum an opening total and then hands each DT2 row to Add_To_Ti,
' which appends one or more records through the ADODB recordset TDataRc. Add_To_Ti carries a
' running total in Rased and a row counter in CN across calls, and reads IsView, IsInvoice, MainAC
' and LastDatabase, so MoveAC must open dbTemp and TDataRc and reset these fields before the first
' call. SCode_TextChanged must have looked the account up first, because it sets MainAC, NumCode,
' DDT, tMoney and tSolM, which MoveAC and Add_To_Ti read.
Imports System.Data.OleDb
Imports ADODB

''' <summary>
''' Statement options form. Me_Load localises the captions and restores the saved options, and
''' CmdOk_Click runs MoveAC and then opens the result form.
''' </summary>
Public Class FrmAAA11
    ''' <summary>
    ''' Date taken from the "Date" column of the ACC_A account row in SCode_TextChanged. When
    ''' Check05 is ticked, MoveAC copies it into FDate, replacing the user's start date.
    ''' </summary>
    Dim DDT As Date
    ''' <summary>
    ''' CN numbers the records written to the temp table and is shown in the caption as progress.
    ''' Rased is the running total carried from record to record, in the currency chosen in SMoney.
    ''' R1 holds the last factor returned by Find_SolM.
    ''' </summary>
    Dim CN, i As Int32, DS As New DataSet, Rased, R1 As Double
    ''' <summary>
    ''' DT1 holds every matching entry regardless of date and is used only for the opening total.
    ''' DT2 holds the entries inside the date range, and the row index X passed to Add_To_Ti always
    ''' points into DT2.
    ''' </summary>
    Dim DT1 As New DataTable, DT2 As New DataTable
    ''' <summary>
    ''' LSolM is a hidden list kept index-aligned with SMoney, so the same index gives a currency
    ''' and its rate.
    ''' </summary>
    Dim LSolM As New ListBox, ArNoInv As New ComboBox
    ''' <summary>
    ''' NumCode is the UUID of the account found for SCode. LastInv is the UUID of the previous DT2
    ''' row and is used to spot the first row of each document. LastDatabase is the database
    ''' currently being read and is stored in every record's NumCode field; it is empty for the
    ''' current database.
    ''' </summary>
    Dim NumCode, LastInv As String, LastDatabase As String = ""
    ''' <summary>
    ''' Opened by Open_Rec on the temp table inside MoveAC; each AddNew/Update in Add_To_Ti appends
    ''' to it, so it must be open before any Add_To_Ti call.
    ''' </summary>
    Dim TDataRc As New Recordset
    ''' <summary>
    ''' MoveAC sets IsView and IsInvoice before each Add_To_Ti call, and Add_To_Ti copies them into
    ''' the record. MainAC comes from the account's NoName column and switches code matching from
    ''' equality to prefix matching.
    ''' </summary>
    Dim IsView, IsInvoice, MainAC As Boolean
    ''' <summary>
    ''' Shared scratch strings. In MoveAC, S1 and S2 hold the Abeer conditions, S3 the common
    ''' filter, and S8 and S9 the account-code conditions. Add_To_Ti overwrites S1 and S4 to S7 for
    ''' its own lookups but never touches S3, S8 or S9, so the per-database loop in MoveAC can reuse
    ''' those after earlier Add_To_Ti calls.
    ''' </summary>
    Dim S1, S2, S3, S4, S5, S6, S7, S8, S9 As String
    '============================================================
    Private Sub C_Labels()
        Text = TAccounts05(0) & " ..."

        Label3.Text = TAccounts05(1) & " : "
        Label2.Text = TAccounts05(2) & " : "
        Label8.Text = TAccounts05(3) & " : "
        Label7.Text = TAccounts05(4) & " : "
        Label5.Text = TAccounts05(5) & " : "
        Label4.Text = TAccounts05(6) & " : "
        Label10.Text = TAccounts05(52) & " : "
        Label9.Text = TAccounts05(53) & " : "

        GroupBox2.Text = " " & TAccounts05(7) & " "
        GroupBox3.Text = " " & TAccounts05(8) & " "
        GroupBox4.Text = " " & TAccounts05(9) & " "
        Check01.Text = TAccounts05(10)
        Check02.Text = TAccounts05(11)
        Check03.Text = TAccounts05(12)
        Check04.Text = TAccounts05(13)

        List3.Items.Clear()
        ' i is a class-level field reused as the loop counter here and in several other methods.
        For i = 14 To 23
            List3.Items.Add(TAccounts05(i))
        Next
        List3.Items.Add(TAccounts05(45))
        List3.Items.Add(TAccounts05(46))
        List3.Items.Add(TAccounts05(47))
        For i = 24 To 28
            List3.Items.Add(TAccounts05(i))
        Next

        Label1.Text = TAccounts05(29) & " : "
        Label6.Text = TAccounts05(30) & " : "
        Check05.Text = TAccounts05(31)
        Check06.Text = TAccounts05(32)
        Check07.Text = TAccounts05(33)
        Check08.Text = TAccounts05(34)

        Check09.Text = TAccounts05(54)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub
    ''' <summary>
    ''' Appends records for one DT2 row X, chosen by Sam. Sam 0 writes the opening-total record and
    ''' does not use X. Sam 1 and 5 write one record from the E_Code side. Sam 2 and 3 write the
    ''' document's item lines. Sam 4 writes one record from the CodeD side with the two amount
    ''' columns swapped. When Old is True, stock lookups go through Read_To_Old_DataSet, which
    ''' MoveAC uses when reading another database.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Int32, ByVal Old As Boolean)
        ' A failing lookup or field assignment moves on to the next statement, so Update still
        ' runs and the record is saved with whatever was set before the failure.
        On Error Resume Next
        With TDataRc
            ' Opening record: Rased already holds the sum of earlier entries. Its sign picks the
            ' column: for example, Rased = -150.256 with Users_Digits = 2 gives Daen 150.26,
            ' SRased BalanceType1(3), and Rased field 150.26.
            If Sam = 0 Then
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                '------------------------------
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = ""
                .Fields("RecInv").Value = ""
                .Fields("NOrder").Value = ""
                .Fields("NoInv").Value = ""
                .Fields("Code").Value = 50
                ' Dated at the start of the range, which is the account's DDT when Check05 is
                ' ticked.
                .Fields("Date").Value = FDate.Value
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType1(2)
                    .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                ElseIf Rased < 0 Then
                    .Fields("SRased").Value = BalanceType1(3)
                    .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                End If
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                ' Index 0 is the entry Me_Load inserts at the top of SMoney. For it, the record is
                ' labelled with the account's own currency and rate that SCode_TextChanged stored
                ' in tMoney and tSolM.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = tMoney
                    .Fields("SolM").Value = tSolM
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If
                .Fields("NumCode").Value = ""
                .Fields("CodeA").Value = SCode.Text
                .Fields("NameA").Value = SName.Text
                .Fields("NoteA").Value = TAccounts05(36)
                .Fields("CCode").Value = ""
                .Fields("Customer").Value = ""
                .Fields("RMoney").Value = ""
                .Fields("SPart").Value = Users_PartName
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SendS").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("SType").Value = 0
                .Fields("SNumInv").Value = ""
                .Fields("SNumDoc").Value = ""
                .Fields("NumDoc").Value = ""
                .Fields("E_NumInv").Value = 0
                .Fields("IsView").Value = IsView
                ' The opening record is never treated as an invoice header.
                .Fields("IsInvoice").Value = False
                '------------------------------
                .Update()
                Me.Text = TAccounts05(0) & " ..." & CN
            ElseIf Sam = 1 Or Sam = 5 Then
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                '-----------------------------------------------------------
                .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                .Fields("NumInv").Value = DT2.Rows(X)("UUID").ToString
                .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                ' For Code 13 to 17, and only when Checks(7) (List3 item 4) is ticked, the order
                ' number is fetched from Stock_F by the document UUID just stored in NumInv.
                If Val(DT2.Rows(X)("Code").ToString) >= 13 And Val(DT2.Rows(X)("Code").ToString) <= 17 And Checks(7) Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "Stock_F", DS)
                    End If
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        .Fields("NOrder").Value = DS.Tables("Stock_F").Rows(0)("NumOrder").ToString
                    Else
                        .Fields("NOrder").Value = ""
                    End If
                    ' The table is cleared after each lookup so that the next fill into DS starts
                    ' empty and Rows(0) is the new result.
                    DS.Tables("Stock_F").Clear()
                Else
                    .Fields("NOrder").Value = ""
                End If
                .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                ' When the entry is already in the chosen currency, its difference is added
                ' unchanged. Otherwise Find_SolM gives a factor R1. For example, E_Maden 100,
                ' E_Daen 0 and R1 = 3.75 add 375 to Rased, and with a currency other than index 0
                ' selected, 375 is also stored in Maden.
                If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                    Rased += Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)
                    .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X)("E_Money").ToString, tMoney, Old, DT2.Rows(X)("UUID").ToString, Val(DT2.Rows(X)("E_SolM").ToString))
                    Rased += (Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)) * R1
                    ' With index 0 selected, the record keeps the entry's own amounts, currency
                    ' and rate, while Rased still advances by the converted value.
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                        .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                    Else
                        .Fields("Maden").Value = Math.Round(Val(DT2.Rows(X)("E_Maden").ToString) * R1, Users_Digits)
                        .Fields("Daen").Value = Math.Round(Val(DT2.Rows(X)("E_Daen").ToString) * R1, Users_Digits)
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If
                ' Rased is stored as an absolute running total after this entry, with its sign
                ' carried by SRased. The reset to 0 and "" covers the case where Rased is exactly
                ' zero.
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType1(2)
                ElseIf Rased < 0 Then
                    .Fields("SRased").Value = BalanceType1(3)
                End If
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                .Fields("NumCode").Value = LastDatabase
                ' For a main account, CodeA is whichever of the two codes starts with SCode. When
                ' only CodeD matches, its name is looked up in ACC_A through Read_To_DataSet
                ' whatever Old is. Otherwise the selected account's own code and name are used.
                If MainAC Then
                    If DT2.Rows(X)("E_Code").ToString Like SCode.Text & "*" Then
                        .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                        .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                    ElseIf DT2.Rows(X)("CodeD").ToString Like SCode.Text & "*" Then
                        .Fields("CodeA").Value = DT2.Rows(X)("CodeD").ToString
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & .Fields("CodeA").Value.ToString.Replace("'", "''") & "'", "ACC_A", DS)
                        .Fields("NameA").Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        DS.Tables("ACC_A").Clear()
                    End If
                Else
                    .Fields("CodeA").Value = SCode.Text
                    .Fields("NameA").Value = SName.Text
                End If
                ' For Sam 1, the header row of a document (IsView) prefers the row's Note and
                ' falls back to E_Note when Note is empty; the other rows use E_Note. Sam 5
                ' prefixes the note with the row's Name.
                If Sam = 1 Then
                    If IsView Then
                        If DT2.Rows(X)("Note").ToString = "" Then
                            .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                        Else
                            .Fields("NoteA").Value = DT2.Rows(X)("Note").ToString
                        End If
                    Else
                        .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                    End If
                ElseIf Sam = 5 Then
                    .Fields("NoteA").Value = DT2.Rows(X)("Name").ToString & " / " & DT2.Rows(X)("E_Note").ToString
                End If
                .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                .Fields("SPart").Value = DT2.Rows(X)("NameD").ToString
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                ' Send comes back as the text "True" or "False" and is converted to Boolean by the
                ' If.
                If DT2.Rows(X)("Send").ToString Then
                    .Fields("SendS").Value = BalanceType1(0)
                Else
                    .Fields("SendS").Value = BalanceType1(1)
                End If
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                ' For Code 6, and only when Checks(19) (List3 item 16) is ticked, TDate is read
                ' from ACC_K by the document UUID.
                If .Fields("Code").Value = 6 And Checks(19) Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "ACC_K", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "ACC_K", DS)
                    End If
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        .Fields("TDate").Value = CDate(DS.Tables("ACC_K").Rows(0)("TDate").ToString)
                    Else
                        .Fields("TDate").Value = ""
                    End If
                    DS.Tables("ACC_K").Clear()
                Else
                    .Fields("TDate").Value = ""
                End If
                .Fields("SType").Value = DT2.Rows(X)("Type").ToString
                .Fields("SNumInv").Value = DT2.Rows(X)("SNumInv").ToString
                .Fields("SNumDoc").Value = DT2.Rows(X)("SNumDoc").ToString
                .Fields("NumDoc").Value = DT2.Rows(X)("NumDoc").ToString
                .Fields("E_NumInv").Value = DT2.Rows(X)("E_NumInv").ToString
                .Fields("IsView").Value = IsView
                ' Code 13 both writes False and clears the shared IsInvoice field, so the field
                ' stays False until MoveAC assigns it again before its next call.
                If .Fields("Code").Value = 13 Then
                    IsInvoice = False
                    .Fields("IsInvoice").Value = False
                Else
                    .Fields("IsInvoice").Value = IsInvoice
                End If
                '-----------------------------------------------------------
                .Update()
                Me.Text = TAccounts05(0) & " ..." & CN
            ElseIf Sam = 2 Or Sam = 3 Then
                T_UUID = DT2.Rows(X)("UUID").ToString
                S1 = ""
                If Val(DT2.Rows(X)("Code").ToString) >= 13 And Val(DT2.Rows(X)("Code").ToString) <= 20 Then
                    S4 = "G_UUID"
                    S6 = "Stock_G"
                    S7 = " And TypeE = ''"
                ElseIf Val(DT2.Rows(X)("Code").ToString) = 8 Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And I_UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_I", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_I", DS)
                    End If
                    If DS.Tables("Stock_I").Rows.Count > 0 Then
                        S4 = "G_UUID"
                        S6 = "Stock_G"
                        S7 = " And TypeE = ''"
                        T_UUID = DS.Tables("Stock_I").Rows(0)("SDesc").ToString
                    Else
                        S4 = "M_UUID"
                        S6 = "Stock_M"
                        S7 = ""
                    End If
                    DS.Tables("Stock_I").Clear()
                End If
                ' The same order-number lookup as for Sam 1, kept in S1 so that every line of the
                ' document carries it.
                If Val(DT2.Rows(X)("Code").ToString) >= 13 And Val(DT2.Rows(X)("Code").ToString) <= 17 And Checks(7) Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_F", DS)
                    End If
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        S1 = DS.Tables("Stock_F").Rows(0)("NumOrder").ToString
                    Else
                        S1 = ""
                    End If
                    DS.Tables("Stock_F").Clear()
                Else
                    S1 = ""
                End If
                ' S6 and S4 name the table and key column chosen above. Lines are read in Num
                ' order, so the records follow the document's line order.
                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & T_UUID.Replace("'", "''") & "'" & S7 & " Order By [Num]", S6, DS)
                Else
                    Read_To_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & T_UUID.Replace("'", "''") & "'" & S7 & " Order By [Num]", S6, DS)
                End If
                ' S4 and S5 are reused from here on as the column names of a line's total and unit
                ' price.
                S4 = "Total"
                S5 = "UPrice"
                ' A document with no lines, when Check03 is clear (the Sam 3 case), still gets one
                ' summary record built like Sam 1, so its amount is counted in Rased.
                If DS.Tables(S6).Rows.Count = 0 And Check03.Checked = False Then
                    .AddNew()
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(X)("UUID").ToString
                    .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                    .Fields("NOrder").Value = S1
                    .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                    .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                    If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                        Rased += Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)
                        .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X)("E_Money").ToString, tMoney, Old, DT2.Rows(X)("UUID").ToString, Val(DT2.Rows(X)("E_SolM").ToString))
                        Rased += (Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)) * R1
                        If SMoney.SelectedIndex = 0 Then
                            .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                            .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                            .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                            .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                        Else
                            .Fields("Maden").Value = Math.Round(Val(DT2.Rows(X)("E_Maden").ToString) * R1, Users_Digits)
                            .Fields("Daen").Value = Math.Round(Val(DT2.Rows(X)("E_Daen").ToString) * R1, Users_Digits)
                            .Fields("Money").Value = SMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                        End If
                    End If
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Rased > 0 Then
                        .Fields("SRased").Value = BalanceType1(2)
                    ElseIf Rased < 0 Then
                        .Fields("SRased").Value = BalanceType1(3)
                    End If
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                    .Fields("NoteA").Value = DT2.Rows(X)("Note").ToString
                    .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                    .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                    .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                    .Fields("SPart").Value = DT2.Rows(X)("NameD").ToString
                    .Fields("Detail").Value = False
                    .Fields("Stock").Value = ""
                    .Fields("SGroup").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = ""
                    .Fields("NameI").Value = ""
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = ""
                    .Fields("Note").Value = ""
                    .Fields("Mensure").Value = ""
                    .Fields("Color").Value = ""
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0
                    If DT2.Rows(X)("Send").ToString Then
                        .Fields("SendS").Value = BalanceType1(0)
                    Else
                        .Fields("SendS").Value = BalanceType1(1)
                    End If
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = DT2.Rows(X)("Type").ToString
                    .Fields("SNumInv").Value = DT2.Rows(X)("SNumInv").ToString
                    .Fields("SNumDoc").Value = DT2.Rows(X)("SNumDoc").ToString
                    .Fields("NumDoc").Value = DT2.Rows(X)("NumDoc").ToString
                    .Fields("E_NumInv").Value = DT2.Rows(X)("E_NumInv").ToString
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = IsInvoice
                    .Update()
                    Me.Text = TAccounts05(0) & " ..." & CN
                End If
                ' One Detail = True record per line, each taking the next CN.
                For s As Int32 = 0 To DS.Tables(S6).Rows.Count - 1
                    .AddNew()
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(X)("UUID").ToString
                    .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                    .Fields("NOrder").Value = S1
                    .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                    .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                    If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                        ' Sam 2 follows a Sam 1 header that has already moved Rased, so its lines
                        ' carry zero amounts. Sam 3 replaces the header: each line's Total goes
                        ' into Maden if the entry's E_Maden is positive, and into Daen otherwise,
                        ' and Rased moves by that Total. For example, E_Maden 500 with lines of
                        ' 200 and 300 gives running totals of +200 and then +500.
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        ElseIf Sam = 3 Then
                            If Val(DT2.Rows(X)("E_Maden").ToString) > 0 Then
                                .Fields("Daen").Value = 0
                                Rased += Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                                .Fields("Maden").Value = Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                            Else
                                .Fields("Maden").Value = 0
                                Rased -= Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                                .Fields("Daen").Value = Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                            End If
                        End If
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                        .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(s).Item(S5).ToString)
                        .Fields("Total").Value = Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                    Else
                        ' Cross-currency lines use the entry's factor R1 for Rased. Maden, Daen,
                        ' UPrice and Total stay in the entry's own currency when index 0 is
                        ' selected, and are converted and rounded otherwise.
                        R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X)("E_Money").ToString, tMoney, Old, DT2.Rows(X)("UUID").ToString, Val(DT2.Rows(X)("E_SolM").ToString))
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        ElseIf Sam = 3 Then
                            If Val(DT2.Rows(X)("E_Maden").ToString) > 0 Then
                                Rased += Val(DS.Tables(S6).Rows(s).Item(S4).ToString) * R1
                                If SMoney.SelectedIndex = 0 Then
                                    .Fields("Daen").Value = 0
                                    .Fields("Maden").Value = Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                                Else
                                    .Fields("Daen").Value = 0
                                    .Fields("Maden").Value = Math.Round(Val(DS.Tables(S6).Rows(s).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            Else
                                Rased -= Val(DS.Tables(S6).Rows(s).Item(S4).ToString) * R1
                                If SMoney.SelectedIndex = 0 Then
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                                Else
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = Math.Round(Val(DS.Tables(S6).Rows(s).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            End If
                        End If
                        If SMoney.SelectedIndex = 0 Then
                            .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                            .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                            .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(s).Item(S5).ToString)
                            .Fields("Total").Value = Val(DS.Tables(S6).Rows(s).Item(S4).ToString)
                        Else
                            .Fields("Money").Value = SMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                            .Fields("UPrice").Value = Math.Round(Val(DS.Tables(S6).Rows(s).Item(S5).ToString) * R1, Users_Digits)
                            .Fields("Total").Value = Math.Round(Val(DS.Tables(S6).Rows(s).Item(S4).ToString) * R1, Users_Digits)
                        End If
                    End If
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    ' Only Sam 3 lines show a running total; Sam 2 lines keep Rased 0 and an empty
                    ' SRased.
                    If Sam = 3 Then
                        If Rased > 0 Then
                            .Fields("SRased").Value = BalanceType1(2)
                        ElseIf Rased < 0 Then
                            .Fields("SRased").Value = BalanceType1(3)
                        End If
                        .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                    .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                    .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                    .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                    .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                    .Fields("SPart").Value = DT2.Rows(X)("NameD").ToString
                    .Fields("Detail").Value = True
                    .Fields("Stock").Value = ""
                    .Fields("SGroup").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = ""
                    .Fields("NameI").Value = DS.Tables(S6).Rows(s).Item("Name").ToString
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = ""
                    .Fields("Note").Value = DS.Tables(S6).Rows(s).Item("Note").ToString
                    .Fields("Mensure").Value = ""
                    .Fields("Color").Value = ""
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = DS.Tables(S6).Rows(s).Item("Qty").ToString
                    If DT2.Rows(X)("Send").ToString Then
                        .Fields("SendS").Value = BalanceType1(0)
                    Else
                        .Fields("SendS").Value = BalanceType1(1)
                    End If
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = 0
                    .Fields("SNumInv").Value = ""
                    .Fields("SNumDoc").Value = ""
                    .Fields("NumDoc").Value = ""
                    .Fields("E_NumInv").Value = 0
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = False
                    ' Only Stock_G lines have item, stock, group and date columns to copy. Stock_M
                    ' lines keep the blank values set above.
                    If S6 = "Stock_G" Then
                        .Fields("Stock").Value = DS.Tables(S6).Rows(s).Item("Stock").ToString
                        .Fields("SGroup").Value = DS.Tables(S6).Rows(s).Item("SGroup").ToString
                        .Fields("NumCodeI").Value = DS.Tables(S6).Rows(s).Item("NumCode").ToString
                        .Fields("CodeI").Value = DS.Tables(S6).Rows(s).Item("Code").ToString
                        .Fields("Type").Value = DS.Tables(S6).Rows(s).Item("Type").ToString
                        .Fields("Serial").Value = DS.Tables(S6).Rows(s).Item("Serial").ToString
                        .Fields("Mensure").Value = DS.Tables(S6).Rows(s).Item("Mensure").ToString
                        .Fields("Color").Value = DS.Tables(S6).Rows(s).Item("Color").ToString
                        .Fields("Discount").Value = DS.Tables(S6).Rows(s).Item("Discount").ToString
                        .Fields("VAT").Value = DS.Tables(S6).Rows(s).Item("VAT").ToString
                        .Fields("Date1").Value = CDate(DS.Tables(S6).Rows(s).Item("Date1").ToString)
                        .Fields("Date2").Value = CDate(DS.Tables(S6).Rows(s).Item("Date2").ToString)
                    End If
                    .Update()
                    Me.Text = TAccounts05(0) & " ..." & CN
                Next
                DS.Tables(S6).Clear()
            ElseIf Sam = 4 Then
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                .Fields("NumInv").Value = DT2.Rows(X)("UUID").ToString
                .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                .Fields("NOrder").Value = ""
                .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString
                .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString
                If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                    Rased += Val(DT2.Rows(X)("E_Daen").ToString) - Val(DT2.Rows(X)("E_Maden").ToString)
                    .Fields("Maden").Value = DT2.Rows(X)("E_Daen").ToString
                    .Fields("Daen").Value = DT2.Rows(X)("E_Maden").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X)("E_Money").ToString, tMoney, Old, DT2.Rows(X)("UUID").ToString, Val(DT2.Rows(X)("E_SolM").ToString))
                    Rased += (Val(DT2.Rows(X)("E_Daen").ToString) - Val(DT2.Rows(X)("E_Maden").ToString)) * R1
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Maden").Value = DT2.Rows(X)("E_Daen").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                        .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                    Else
                        ' The text value is multiplied by R1 through implicit conversion to a
                        ' number, without Val.
                        .Fields("Maden").Value = Math.Round(DT2.Rows(X)("E_Daen").ToString * R1, Users_Digits)
                        .Fields("Daen").Value = Math.Round(DT2.Rows(X)("E_Maden").ToString * R1, Users_Digits)
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType1(2)
                ElseIf Rased < 0 Then
                    .Fields("SRased").Value = BalanceType1(3)
                End If
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                .Fields("NumCode").Value = LastDatabase
                If MainAC Then
                    If DT2.Rows(X)("E_Code").ToString Like SCode.Text & "*" Then
                        .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                        .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                    ElseIf DT2.Rows(X)("CodeD").ToString Like SCode.Text & "*" Then
                        .Fields("CodeA").Value = DT2.Rows(X)("CodeD").ToString
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & .Fields("CodeA").Value.ToString.Replace("'", "''") & "'", "ACC_A", DS)
                        .Fields("NameA").Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        DS.Tables("ACC_A").Clear()
                    End If
                Else
                    .Fields("CodeA").Value = SCode.Text
                    .Fields("NameA").Value = SName.Text
                End If
                ' The note always combines the row's Name and E_Note for this side.
                .Fields("NoteA").Value = DT2.Rows(X)("Name").ToString & " / " & DT2.Rows(X)("E_Note").ToString
                .Fields("CCode").Value = DT2.Rows(X)("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X)("Customer").ToString
                .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                .Fields("SPart").Value = DT2.Rows(X)("NameD").ToString
                .Fields("Detail").Value = False
                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                If DT2.Rows(X)("Send").ToString Then
                    .Fields("SendS").Value = BalanceType1(0)
                Else
                    .Fields("SendS").Value = BalanceType1(1)
                End If
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("SType").Value = 0
                .Fields("SNumInv").Value = ""
                .Fields("SNumDoc").Value = ""
                .Fields("NumDoc").Value = ""
                .Fields("E_NumInv").Value = 0
                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = False
                .Update()
                Me.Text = TAccounts05(0) & " ..." & CN
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds the whole statement. It saves the options into Checks, opens Temp.mdb, creates a new
    ''' table, builds the SQL filters, optionally writes an opening total, then walks DT2 and routes
    ''' each row to Add_To_Ti. When Check06 is ticked, it repeats the pass for each database in
    ''' DataBasesList into a second table, TTi1.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        ' Checks(0) to Checks(2) take Check02, Check03 and Check06, and Checks(3) onward take the
        ' List3 items in list order.
        Checks(0) = Check02.Checked
        Checks(1) = Check03.Checked
        Checks(2) = Check06.Checked
        For n As Int32 = 0 To List3.Items.Count - 1
            Checks(n + 3) = List3.GetItemChecked(n)
        Next
        IsView = False
        Cursor = Cursors.WaitCursor
        LastInv = ""
        ' dbTemp is closed first if its State is 1 (open), so that it can be reopened on the
        ' Temp.mdb beside the executable. Create_Tables(TTi, 2) makes a new empty table under the
        ' name Get_TableName returns.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        '----------------------------------------------------------
        S1 = ""
        S2 = ""
        S3 = ""
        CN = 0
        Rased = 0
        '----------------------------------------------------------
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                S3 = S3 & " And [SP] = False"
            Else
                S3 = S3 & " And [SP] = 'False'"
            End If
        End If
        '----------------------------------------------------------
        If Check01.Checked Then
            If SMoney.SelectedIndex > 0 Then
                S3 = S3 & " And E_Money = '" & SMoney.Text.Replace("'", "''") & "'"
            End If
        End If
        '----------------------------------------------------------
        If NameD.Text <> "" Then
            S3 = S3 & " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"
        End If
        '----------------------------------------------------------
        If Filter_Parts(2) = "" And Check04.Checked = False Then
            S3 = S3 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Check04.Checked = False Then S3 = S3 & Filter_Parts(2)
        End If
        '----------------------------------------------------------
        If Note1.Text.Trim <> "" Then
            S3 = S3 & " And E_Note Like '%" & Note1.Text.Trim.Replace("'", "''") & "%'"
        End If
        '----------------------------------------------------------
        If Note2.Text.Trim <> "" Then
            S3 = S3 & " And E_Note Not Like '%" & Note2.Text.Trim.Replace("'", "''") & "%'"
        End If
        '----------------------------------------------------------
        If Check05.Checked = True Then
            FDate.Value = DDT
            If DatabaseType = 1 Then
                S1 = " And [Abeer] = False"
            Else
                S1 = " And [Abeer] = 'False'"
            End If
            If DatabaseType = 1 Then
                S2 = " And E_Abeer = False"
            Else
                S2 = " And E_Abeer = 'False'"
            End If
        End If
        '----------------------------------------------------------
        If Check07.Checked = False Then
            S3 = S3 & " And (E_Maden + E_Daen) <> 0"
        End If
        '----------------------------------------------------------
        If Check08.Checked = False Then
            If DatabaseType = 1 Then
                S3 = S3 & " And [Send] = True"
            Else
                S3 = S3 & " And [Send] = 'True'"
            End If
        End If
        '----------------------------------------------------------
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                S3 = S3 & " And [NoInv] <> '" & List1.Items(i).ToString.Replace("'", "''") & "'"
            End If
        Next
        '----------------------------------------------------------
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                S3 = S3 & " And [NoInvE] <> '" & List2.Items(i).ToString.Replace("'", "''") & "'"
            End If
        Next
        '----------------------------------------------------------
        If CCode.Text <> "" Then
            S3 = S3 & " And CCode = '" & CCode.Text.Replace("'", "''") & "'"
        End If
        '----------------------------------------------------------
        If RMoney.Text <> "" Then
            S3 = S3 & " And E_RMoney = '" & RMoney.Text.Replace("'", "''") & "'"
        End If
        '----------------------------------------------------------
        If MainAC Then
            S8 = " And (([CodeD] Like '" & SCode.Text.Replace("'", "''") & "%'" & S1 & ") OR (E_Code Like '" & SCode.Text.Replace("'", "''") & "%'" & S2 & "))"
            S9 = "([CodeD] Like '" & SCode.Text.Replace("'", "''") & "%' OR E_Code Like '" & SCode.Text.Replace("'", "''") & "%')"
        Else
            S8 = " And (([CodeD] = '" & SCode.Text.Replace("'", "''") & "'" & S1 & ") OR (E_Code = '" & SCode.Text.Replace("'", "''") & "'" & S2 & "))"
            S9 = "([CodeD] = '" & SCode.Text.Replace("'", "''") & "' OR E_Code = '" & SCode.Text.Replace("'", "''") & "')"
        End If
        '----------------------------------------------------------
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' The ordering by E_Date, NumB, Number and Num sets the order in which the running total
        ' accumulates and keeps a document's rows together for the LastInv checks.
        If DatabaseType = 1 Then
            Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
        Else
            Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
        End If
        ' Unless Check09 is ticked, an opening total is summed from DT1, which holds all matching
        ' rows without the date range. Because DT1 is sorted by date, the loop stops at the first
        ' row that is not earlier than DT2's first row. With an empty DT2, rows up to TDate are
        ' summed instead.
        If Check09.Checked = False Then
            Read_To_DataTable("Select * From ACC_D_E WHERE " & S9 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
            If DT2.Rows.Count > 0 Then
                For r As Int32 = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(r)("E_Date").ToString) < CDate(DT2.Rows(0)("E_Date").ToString) Then
                        ' Rows matched on the E_Code side add E_Maden - E_Daen, and rows matched
                        ' on the CodeD side add E_Daen - E_Maden. For a non-main account, a row
                        ' whose two codes both equal SCode fits neither branch and adds nothing
                        ' here.
                        If (MainAC And DT1.Rows(r)("E_Code").ToString Like SCode.Text & "*") Or (Not MainAC And DT1.Rows(r)("E_Code").ToString = SCode.Text And DT1.Rows(r)("CodeD").ToString <> SCode.Text) Then
                            If DT1.Rows(r)("E_Money").ToString = SMoney.Text Then
                                Rased += Val(DT1.Rows(r)("E_Maden").ToString) - Val(DT1.Rows(r)("E_Daen").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(r)("E_Money").ToString, tMoney, False, DT1.Rows(r)("UUID").ToString, Val(DT1.Rows(r)("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(r)("E_Maden").ToString) - Val(DT1.Rows(r)("E_Daen").ToString)) * R1
                            End If
                        ElseIf (MainAC And DT1.Rows(r)("CodeD").ToString Like SCode.Text & "*") Or (Not MainAC And DT1.Rows(r)("CodeD").ToString = SCode.Text And DT1.Rows(r)("E_Code").ToString <> SCode.Text) Then
                            If DT1.Rows(r)("E_Money").ToString = SMoney.Text Then
                                Rased += Val(DT1.Rows(r)("E_Daen").ToString) - Val(DT1.Rows(r)("E_Maden").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(r)("E_Money").ToString, tMoney, False, DT1.Rows(r)("UUID").ToString, Val(DT1.Rows(r)("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(r)("E_Daen").ToString) - Val(DT1.Rows(r)("E_Maden").ToString)) * R1
                            End If
                        End If
                        ' Lets the window repaint and handle messages while the loop runs.
                        Application.DoEvents()
                    Else
                        Exit For
                    End If
                Next
            ElseIf DT1.Rows.Count > 0 Then
                For r As Int32 = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(r)("E_Date").ToString) <= TDate.Value Then
                        If (MainAC And DT1.Rows(r)("E_Code").ToString Like SCode.Text & "*") Or (Not MainAC And DT1.Rows(r)("E_Code").ToString = SCode.Text And DT1.Rows(r)("CodeD").ToString <> SCode.Text) Then
                            If DT1.Rows(r)("E_Money").ToString = SMoney.Text Then
                                Rased += Val(DT1.Rows(r)("E_Maden").ToString) - Val(DT1.Rows(r)("E_Daen").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(r)("E_Money").ToString, tMoney, False, DT1.Rows(r)("UUID").ToString, Val(DT1.Rows(r)("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(r)("E_Maden").ToString) - Val(DT1.Rows(r)("E_Daen").ToString)) * R1
                            End If
                        ElseIf (MainAC And DT1.Rows(r)("CodeD").ToString Like SCode.Text & "*") Or (Not MainAC And DT1.Rows(r)("CodeD").ToString = SCode.Text And DT1.Rows(r)("E_Code").ToString <> SCode.Text) Then
                            If DT1.Rows(r)("E_Money").ToString = SMoney.Text Then
                                Rased += Val(DT1.Rows(r)("E_Daen").ToString) - Val(DT1.Rows(r)("E_Maden").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(r)("E_Money").ToString, tMoney, False, DT1.Rows(r)("UUID").ToString, Val(DT1.Rows(r)("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(r)("E_Daen").ToString) - Val(DT1.Rows(r)("E_Maden").ToString)) * R1
                            End If
                        End If
                        Application.DoEvents()
                    Else
                        Exit For
                    End If
                Next
            End If
            DT1.Clear()
            ' The opening record is written only for a non-zero total, so a statement starting
            ' from zero begins with the first entry.
            If Rased <> 0 Then Add_To_Ti(0, 0, False)
        End If

        ' Routes each DT2 row. E_Code-side rows with Code up to 7 or 10 to 12, or any row when
        ' Check02 is clear, get a single Sam 1 record. Other codes are treated as documents: the
        ' first row of a new UUID becomes the header (IsView True), and on its first row with Num
        ' of 2 or less the item lines are added as Sam 2 (after a Sam 1 header) or Sam 3 (instead
        ' of one).
        For r As Int32 = 0 To DT2.Rows.Count - 1
            If (MainAC And DT2.Rows(r)("E_Code").ToString Like SCode.Text & "*") Or (Not MainAC And DT2.Rows(r)("E_Code").ToString = SCode.Text And DT2.Rows(r)("CodeD").ToString <> SCode.Text) Then
                If Val(DT2.Rows(r)("Code").ToString) <= 7 Then
                    IsInvoice = False
                    Add_To_Ti(1, r, False)
                ElseIf Val(DT2.Rows(r)("Code").ToString) >= 10 And Val(DT2.Rows(r)("Code").ToString) <= 12 Then
                    IsInvoice = False
                    Add_To_Ti(1, r, False)
                ElseIf Check02.Checked = False Then
                    IsInvoice = False
                    Add_To_Ti(1, r, False)
                Else
                    If Check03.Checked Then
                        If LastInv = DT2.Rows(r)("UUID").ToString Then
                            IsView = False
                            IsInvoice = False
                        Else
                            IsView = True
                            IsInvoice = True
                        End If
                        ' Only rows with Num of 2 or less can be flagged as an invoice header.
                        If Val(DT2.Rows(r)("Num").ToString) > 2 Then IsInvoice = False
                        Add_To_Ti(1, r, False)
                        If LastInv <> DT2.Rows(r)("UUID").ToString And Val(DT2.Rows(r)("Num").ToString) <= 2 Then Add_To_Ti(2, r, False)
                        LastInv = DT2.Rows(r)("UUID").ToString
                    ElseIf Check03.Checked = False Then
                        If LastInv = DT2.Rows(r)("UUID").ToString Then
                            IsView = False
                            IsInvoice = False
                        Else
                            IsView = True
                            IsInvoice = False
                        End If
                        If LastInv <> DT2.Rows(r)("UUID").ToString And Val(DT2.Rows(r)("Num").ToString) <= 2 Then
                            Add_To_Ti(3, r, False)
                        Else
                            Add_To_Ti(1, r, False)
                        End If
                        LastInv = DT2.Rows(r)("UUID").ToString
                    End If
                End If
            ElseIf (MainAC And DT2.Rows(r)("CodeD").ToString Like SCode.Text & "*") Or (Not MainAC And DT2.Rows(r)("CodeD").ToString = SCode.Text And DT2.Rows(r)("E_Code").ToString <> SCode.Text) Then
                Add_To_Ti(4, r, False)
            ElseIf (MainAC And DT2.Rows(r)("CodeD").ToString Like SCode.Text & "*") Or (Not MainAC And DT2.Rows(r)("CodeD").ToString = SCode.Text And DT2.Rows(r)("E_Code").ToString = SCode.Text) Then
                Add_To_Ti(4, r, False)
                Add_To_Ti(5, r, False)
            End If
            Application.DoEvents()
        Next
        ' The current database's pass ends here; its table TTi is complete.
        DT2.Clear()
        TDataRc.Close()
        '----------------------------------------------------------
        TTi1 = ""
        Checks(2) = False
        If Check06.Checked Then
            GoTo Gy2
        End If
        GoTo Gy1
Gy2:    '--------------------------------------------------------------------------------------------------
        Dim DBIndex As Int32 = 0
        ' Index 0 of DataBasesList is skipped. For each later database, CN, Rased and LastInv
        ' restart at zero, so its records carry no opening total. Every database that connects
        ' (PassGo) appends to the one table TTi1, created on the first success, and Old = True
        ' routes lookups to the old connection.
        For j1 As Int32 = 1 To DataBasesList.Length - 1
            LastDatabase = DataBasesList(j1)
            CN = 0
            Rased = 0
            LastInv = ""
            OldGeneralConnection(LastDatabase, False)
            If PassGo = True Then
                ' TTi1 is created only once, so every connected database appends to the same
                ' table.
                If TTi1 = "" Then
                    TTi1 = Get_TableName()
                    Create_Tables(TTi1, 2)
                End If
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                If DatabaseType = 1 Then
                    Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
                Else
                    Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
                End If
                ' The same routing as the main loop, with Old = True passed to Add_To_Ti.
                For r As Int32 = 0 To DT2.Rows.Count - 1
                    If (MainAC And DT2.Rows(r)("E_Code").ToString Like SCode.Text & "*") Or (Not MainAC And DT2.Rows(r)("E_Code").ToString = SCode.Text And DT2.Rows(r)("CodeD").ToString <> SCode.Text) Then
                        If Val(DT2.Rows(r)("Code").ToString) <= 7 Then
                            IsInvoice = False
                            Add_To_Ti(1, r, True)
                        ElseIf Val(DT2.Rows(r)("Code").ToString) >= 10 And Val(DT2.Rows(r)("Code").ToString) <= 12 Then
                            IsInvoice = False
                            Add_To_Ti(1, r, True)
                        ElseIf Check02.Checked = False Then
                            IsInvoice = False
                            Add_To_Ti(1, r, True)
                        Else
                            If Check03.Checked Then
                                If LastInv = DT2.Rows(r)("UUID").ToString Then
                                    IsView = False
                                    IsInvoice = False
                                Else
                                    IsView = True
                                    IsInvoice = True
                                End If
                                If Val(DT2.Rows(r)("Num").ToString) > 2 Then IsInvoice = False
                                Add_To_Ti(1, r, True)
                                If LastInv <> DT2.Rows(r)("UUID").ToString And Val(DT2.Rows(r)("Num").ToString) <= 2 Then Add_To_Ti(2, r, True)
                                LastInv = DT2.Rows(r)("UUID").ToString
                            ElseIf Check03.Checked = False Then
                                If LastInv = DT2.Rows(r)("UUID").ToString Then
                                    IsView = False
                                    IsInvoice = False
                                Else
                                    IsView = True
                                    IsInvoice = False
                                End If
                                If LastInv <> DT2.Rows(r)("UUID").ToString And Val(DT2.Rows(r)("Num").ToString) <= 2 Then
                                    Add_To_Ti(3, r, True)
                                Else
                                    Add_To_Ti(1, r, True)
                                End If
                                LastInv = DT2.Rows(r)("UUID").ToString
                            End If
                        End If
                    ElseIf (MainAC And DT2.Rows(r)("CodeD").ToString Like SCode.Text & "*") Or (Not MainAC And DT2.Rows(r)("CodeD").ToString = SCode.Text And DT2.Rows(r)("E_Code").ToString <> SCode.Text) Then
                        Add_To_Ti(4, r, True)
                    ElseIf (MainAC And DT2.Rows(r)("CodeD").ToString Like SCode.Text & "*") Or (Not MainAC And DT2.Rows(r)("CodeD").ToString = SCode.Text And DT2.Rows(r)("E_Code").ToString = SCode.Text) Then
                        Add_To_Ti(4, r, True)
                        Add_To_Ti(5, r, True)
                    End If
                    Application.DoEvents()
                Next
                DT2.Clear()
                TDataRc.Close()
                DBIndex += 1
            Else
                DBIndex -= 1
            End If
            ' Both old connections are closed after every attempt, whether or not it connected.
            OldGSQLConnection.Close()
            OldAccessConnection.Close()
        Next
        ' Renumbers the merged records by Date and then by their per-database Number, so they read
        ' 1..n in date order. Two databases with records 1 to 3 and 1 to 2 end up numbered 1 to 5.
        If TTi1 <> "" Then
            CN = 1
            Checks(2) = True
            Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
            Do Until TDataRc.EOF
                TDataRc.Fields("Number").Value = CN
                TDataRc.Update()
                TDataRc.MoveNext()
                Application.DoEvents()
                CN += 1
            Loop
            TDataRc.Close()
        End If
' Both paths end here to reset the caption, close Temp.mdb and restore the cursor.
Gy1:    '--------------------------------------------------------------------------------------------------
        Me.Text = TAccounts05(0) & " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Read_TAccounts(5) must run before C_Labels, which reads TAccounts05. A TAccounts05(35) entry
    ''' is inserted at index 0 of SMoney together with rate "1" at index 0 of LSolM, keeping the two
    ''' lists aligned. Assigning SCode.Text raises SCode_TextChanged, which looks up the account.
    ''' The saved options are restored last, after List1 and List3 are filled.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(5)
        C_Labels()
        Check04.Checked = Users_Check(17)
        Check04.Enabled = Users_Check(17)
        Read_PartName(NameD, "ACC_D", "NameD")
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_Money(SMoney, LSolM)
        Customer.Text = ""
        Add_List1(List1, List2, ArNoInv, 1)
        CCode.Text = ""

        SMoney.Items.Insert(0, TAccounts05(35))
        LSolM.Items.Insert(0, "1")
        SMoney.Text = TAccounts05(35)
        SName.Text = ""
        SCode.Text = tCode
        Restore_CmdOk_MouseDown()
    End Sub
    ''' <summary>
    ''' LastDatabase is cleared so that records from the current database get an empty NumCode. The
    ''' form stays disabled during MoveAC, because its DoEvents calls would otherwise let the user
    ''' click again mid-run. The selection is then passed to the result form through globals, and it
    ''' opens modeless or modal depending on Users_Check(10).
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim F As New FrmANA11
        F.Tag = MainAC
        LastDatabase = ""
        Enabled = False
        MoveAC()
        Enabled = True
        '-----------------------------
        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text
        T_UUID = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value
        '-----------------------------
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' A right click saves the options to ACC_T as rows with Number -90. Num 1 to 9 hold Check01 to
    ''' Check09, List3 items follow from Num 10, and List1 items come after those. With 18 List3
    ''' items, List1 starts at Num 28. The old rows are deleted first so each Num appears once.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
            '---------------------------------------------
            Data_POS_Delete("ACC_T", " Where [Number] = -90")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 7, 0, '', 0, '" & Check07.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 8, 0, '', 0, '" & Check08.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, 9, 0, '', 0, '" & Check09.Checked & "'")
            For i = 0 To List3.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, " & i + 10 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, " & i + List3.Items.Count + 10 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            '---------------------------------------------
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the -90 rows in Num order, so row k maps to the same position written by
    ''' CmdOk_MouseDown: rows 0 to 8 are the check boxes, then List3 from row 9, then List1. The
    ''' texts "True" and "False" convert to Boolean. Missing rows, for example after List1 grew,
    ''' fail and are skipped.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -90 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DS.Tables("ACC_T").Rows(0)("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1)("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2)("Note").ToString
            ' Check04 is restored only when Users_Check(17) allows it, so a saved value cannot
            ' enable that option for a user without the right.
            If Users_Check(17) Then Check04.Checked = DS.Tables("ACC_T").Rows(3)("Note").ToString
            Check05.Checked = DS.Tables("ACC_T").Rows(4)("Note").ToString
            Check06.Checked = DS.Tables("ACC_T").Rows(5)("Note").ToString
            Check07.Checked = DS.Tables("ACC_T").Rows(6)("Note").ToString
            Check08.Checked = DS.Tables("ACC_T").Rows(7)("Note").ToString
            Check09.Checked = DS.Tables("ACC_T").Rows(8)("Note").ToString
            For i = 0 To List3.Items.Count - 1
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 9)("Note").ToString)
            Next
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 9)("Note").ToString)
            Next
        End If
        ' Clears every table in DS, including ACC_T.
        DS.Clear()
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Looks up the account in ACC_A, with Check_Account(0) appended to the WHERE clause. Setting
    ''' SMoney to the account's currency raises SMoney_SelectedIndexChanged, which refreshes SolM,
    ''' so tSolM captures that currency's rate. SMoney is then put back, and tMoney keeps the
    ''' account's currency, unless Users_Check(16) switches SMoney to it. CmdOk is enabled only when
    ''' the account exists.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SCode.Text.Replace("'", "''") & "'" & Check_Account(0), "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tMoney = SMoney.Text
                tSolM = Val(SolM.Text)
                SMoney.Text = DS.Tables("ACC_A").Rows(0)("Money").ToString
                tSolM = Val(SolM.Text)
                SMoney.Text = tMoney
                tMoney = DS.Tables("ACC_A").Rows(0)("Money").ToString
                If Users_Check(16) Then SMoney.Text = DS.Tables("ACC_A").Rows(0)("Money").ToString
                DDT = CDate(DS.Tables("ACC_A").Rows(0)("Date").ToString)
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                ' NoName decides MainAC, so it changes whether MoveAC matches the code exactly or
                ' as a prefix.
                MainAC = CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString)
                CmdOk.Enabled = True
            Else
                SName.Text = ""
                NumCode = ""
                CmdOk.Enabled = False
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            NumCode = ""
            CmdOk.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shows the customer name for CCode from ACC_B, filtered by Check_Account(1), and clears it
    ''' when the code is not found or is empty.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & CCode.Text.Replace("'", "''") & "'" & Check_Account(1), "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the account picker when Users_CheckL(1) allows it. A result of 1 (OK) or 6 (Yes)
    ''' copies column 1 of the picked row into SCode, which raises the lookup in SCode_TextChanged.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same picker pattern for the customer code, gated by Users_EmpChk(71).
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim F As New FrmALA04
            tCode = CCode.Text
            tName = Customer.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps SolM showing the rate at the same index as the chosen currency, including "1" for the
    ''' index 0 entry.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    ''' <summary>
    ''' A zero or non-numeric rate becomes 1, so rates taken from SolM are never zero.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    ''' <summary>
    ''' Ticking Check02 also ticks Check03, and clearing it clears Check03, which selects between
    ''' the Sam 2 and Sam 3 layouts in MoveAC.
    ''' </summary>
    Private Sub Check02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check02.CheckedChanged
        Check03.Checked = Check02.Checked
    End Sub
    ''' <summary>
    ''' The start date is hidden while Check05 is ticked, because MoveAC replaces it with the
    ''' account's DDT.
    ''' </summary>
    Private Sub Check05_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check05.CheckedChanged
        FDate.Visible = Not Check05.Checked
    End Sub

    ''' <summary>
    ''' Shift plus left click on List1 or List3 is passed to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List3.MouseDown, List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub
End Class
