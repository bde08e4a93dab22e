' Builds a statement for the code typed in SCode by copying matching entry rows into a new table
' in the temporary database, then shows FrmANA12. MoveAC reads the rows in the date range into DT2
' and works out an opening value in Rased. Add_To_Ti then inserts each row through the ADO
' recordset TDataRc, keeping Rased as a running Maden-minus-Daen total and CN as the row number.
' Because of this, MoveAC must reset both and open TDataRc before any insert, and rows must be
' passed in date order. Invoice-type entries can be expanded into their item lines from the stock
' tables, and with Check05 the same query also runs against each further database in
' DataBasesList. The checkbox choices are saved to and restored from ACC_T rows whose Number is
' -89.
Imports System.Data.OleDb
Imports ADODB

Public Class FrmAAA12
    ''' <summary>
    ''' Scratch DataSet shared by every lookup. Each lookup clears its own table after reading, so
    ''' the next row-count test sees only fresh rows. Restore_CmdOk_MouseDown clears the whole set.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' CN is the running row number written into the Number column and is reset by MoveAC. i is a
    ''' shared loop index, and SCode_KeyDown also stores a dialog result in it.
    ''' </summary>
    Dim CN, i As Integer
    ''' <summary>
    ''' DT1 holds every filtered row of the code with no date limit and is used only for the opening
    ''' total. DT2 holds the rows inside FDate to TDate, which Add_To_Ti reads by index. Both are
    ''' cleared after each pass.
    ''' </summary>
    Dim DT1 As System.Data.DataTable = New System.Data.DataTable
    Dim DT2 As System.Data.DataTable = New System.Data.DataTable
    ''' <summary>
    ''' LSolM is a hidden list whose items run parallel to SMoney, so the same index gives a
    ''' currency and its rate. ArNoInv is only filled by Add_List1.
    ''' </summary>
    Dim LSolM As New ListBox, ArNoInv As New ComboBox
    ''' <summary>
    ''' LastInv holds the UUID of the previous DT2 row, so MoveAC can spot the first row of each
    ''' invoice. LastDatabase is copied into the NumCode column; it is empty for the current
    ''' database and holds the name of an older one otherwise.
    ''' </summary>
    Dim NumCode, LastInv As String, LastDatabase As String = ""
    ''' <summary>
    ''' FRased is the starting value read from ACC_B. Rased is the running total carried across
    ''' Add_To_Ti calls. R1 is the conversion factor returned by Find_SolM for a row in another
    ''' currency.
    ''' </summary>
    Dim FRased, Rased, R1 As Double
    ''' <summary>
    ''' Recordset over the temporary table that Add_To_Ti appends to. It has to be opened with
    ''' Open_Rec before Add_To_Ti is called and closed after each pass.
    ''' </summary>
    Dim TDataRc As Recordset = New Recordset
    ''' <summary>
    ''' IsView and IsInvoice are set by MoveAC for each row and copied into the inserted rows by
    ''' Add_To_Ti. MainAC comes from the NoName column of ACC_B and switches the CCode filter
    ''' between an exact match and a prefix match.
    ''' </summary>
    Dim IsView, IsInvoice, MainAC As Boolean
    ''' <summary>
    ''' Column prefix that is "ACC_D_E." when DatabaseType is 1 and empty otherwise. It is used for
    ''' columns such as Code, UUID, Name and Note, which need the table name when ACC_D_E and ACC_A
    ''' are joined.
    ''' </summary>
    Dim S0 As String
    ''' <summary>
    ''' SQL fragments and table or column names shared by MoveAC and Add_To_Ti. Add_To_Ti overwrites
    ''' S1 with an order number and S4 through S7 with stock table details. For that reason MoveAC
    ''' sets the join text in S1 again before each older database, while S3 and S8 are left
    ''' untouched and stay valid.
    ''' </summary>
    Dim S1, S3, S4, S5, S6, S7, S8, S9 As String

    ''' <summary>
    ''' Fills the captions from TAccounts06, so Read_TAccounts(6) must run first. List3 gets entries
    ''' 13 to 22, then 43 to 45, then 23 to 27, which makes 18 items. MoveAC maps item ii to
    ''' Checks(ii + 3), so Checks(7) in Add_To_Ti follows the fifth item (entry 17) and Checks(19)
    ''' follows the seventeenth (entry 26).
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts06(0) & " ..."

        Label3.Text = TAccounts06(1) & " : "
        Label8.Text = TAccounts06(2) & " : "
        Label7.Text = TAccounts06(3) & " : "
        Label5.Text = TAccounts06(4) & " : "
        Label4.Text = TAccounts06(5) & " : "
        Label10.Text = TAccounts06(47) & " : "
        Label9.Text = TAccounts06(48) & " : "

        GroupBox2.Text = " " & TAccounts06(6) & " "
        GroupBox3.Text = " " & TAccounts06(7) & " "
        GroupBox4.Text = " " & TAccounts06(8) & " "

        Check01.Text = TAccounts06(9)
        Check02.Text = TAccounts06(10)
        Check03.Text = TAccounts06(11)
        Check04.Text = TAccounts06(12)

        List3.Items.Clear()
        For i = 13 To 22
            List3.Items.Add(TAccounts06(i))
        Next
        List3.Items.Add(TAccounts06(43))
        List3.Items.Add(TAccounts06(44))
        List3.Items.Add(TAccounts06(45))
        For i = 23 To 27
            List3.Items.Add(TAccounts06(i))
        Next

        List4.Items.Clear()
        ' List4 starts fully checked. MoveAC excludes each unchecked item by its index, compared
        ' with SNoName.
        For i = 0 To 3
            List4.Items.Add(FinalAccount1(i), True)
        Next

        Label1.Text = TAccounts06(28) & " : "
        Label6.Text = TAccounts06(29) & " : "
        Check05.Text = TAccounts06(30)
        Check06.Text = TAccounts06(31)
        Check07.Text = TAccounts06(32)
        Check09.Text = TAccounts06(49)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Appends rows to TDataRc. Sam 0 writes the single opening-total row, Sam 1 copies DT2 row X
    ''' as one row, and Sam 2 or 3 writes item lines of the entry in DT2 row X. Old picks the
    ''' Read_To_Old_* readers, so lookups go to the older database that is currently open. Every
    ''' inserted row takes the next CN, and the caption shows that count as progress.
    ''' </summary>
    Private Sub Add_To_Ti(Sam As Byte, X As Integer, Old As Boolean)
        ' Any failing step, such as a missing column or a CDate on an empty string, is skipped,
        ' and the remaining fields are still set before Update.
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then
                .AddNew()

                ' CN is increased before it is written, so after MoveAC resets it to 0 the first
                ' row gets Number 1.
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = ""
                .Fields("RecInv").Value = ""
                .Fields("NOrder").Value = ""
                .Fields("NoInv").Value = ""
                ' The opening row gets the fixed Code 50 and empty link fields, while copied rows
                ' take their Code from DT2.
                .Fields("Code").Value = 50
                .Fields("Date").Value = FDate.Value
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                ' The sign of Rased decides which column gets the size and which BalanceType1
                ' label is used. For example, Rased -250.456 with Users_Digits 2 gives Daen
                ' 250.46, SRased BalanceType1(3) and Rased 250.46. A zero total leaves both
                ' columns 0 and SRased empty.
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType1(2)
                    .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                Else
                    If Rased < 0 Then
                        .Fields("SRased").Value = BalanceType1(3)
                        .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                End If
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                ' Index 0 is the entry inserted at load with rate "1". In that case the row takes
                ' tMoney and tSolM, which SCode_TextChanged set from the looked-up code.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = tMoney
                    .Fields("SolM").Value = tSolM
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If

                .Fields("NumCode").Value = ""
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                .Fields("NoteA").Value = TAccounts06(34)
                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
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
                .Fields("IsInvoice").Value = False
                .Update()

                Text = TAccounts06(0) & " ..." & CN
            ElseIf Sam = 1 Then
                .AddNew()

                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                .Fields("NumInv").Value = DT2.Rows(X).Item(S0 & "UUID").ToString
                .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString

                ' For codes 13 to 17, and only when Checks(7) is set, NOrder is taken from the
                ' Stock_F row with the same UUID. If there is no such row, NOrder stays empty.
                If Val(DT2.Rows(X).Item(S0 & "Code").ToString) >= 13 And Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 17 And Checks(7) Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & CStr(.Fields("NumInv").Value).Replace("'", "''") & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & CStr(.Fields("NumInv").Value).Replace("'", "''") & "'", "Stock_F", DS)
                    End If
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        .Fields("NOrder").Value = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
                    Else
                        .Fields("NOrder").Value = ""
                    End If
                    DS.Tables("Stock_F").Clear()
                Else
                    .Fields("NOrder").Value = ""
                End If

                .Fields("NoInv").Value = DT2.Rows(X).Item("NoInv").ToString
                .Fields("Code").Value = DT2.Rows(X).Item(S0 & "Code").ToString
                .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString

                ' A row in the selected currency adds its amounts unchanged. Any other row is
                ' scaled by R1 from Find_SolM. For example, E_Maden 100, E_Daen 0 and R1 3.75
                ' raise Rased by 375. The stored Maden stays 100 in the row's own currency when
                ' index 0 is selected, and becomes 375 (rounded) in SMoney's currency otherwise.
                If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)

                    .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item(S0 & "UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                    Rased += (Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)) * R1

                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                        .Fields("Money").Value = DT2.Rows(X).Item("E_Money").ToString
                        .Fields("SolM").Value = DT2.Rows(X).Item("E_SolM").ToString
                    Else
                        .Fields("Maden").Value = Math.Round(Val(DT2.Rows(X).Item("E_Maden").ToString) * R1, Users_Digits)
                        .Fields("Daen").Value = Math.Round(Val(DT2.Rows(X).Item("E_Daen").ToString) * R1, Users_Digits)
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If
                ' Rased is updated before this point, so each row's Rased and SRased show the
                ' total after that row is included.
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType1(2)
                Else
                    If Rased < 0 Then
                        .Fields("SRased").Value = BalanceType1(3)
                    End If
                End If
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                .Fields("NumCode").Value = LastDatabase
                .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                .Fields("NameA").Value = DT2.Rows(X).Item(S0 & "Name").ToString

                ' The first row of an invoice, where IsView is set, prefers the note from the
                ' prefixed Note column and falls back to E_Note when it is empty. Other rows
                ' always use E_Note.
                If IsView Then
                    If DT2.Rows(X).Item(S0 & "Note").ToString = "" Then
                        .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
                    Else
                        .Fields("NoteA").Value = DT2.Rows(X).Item(S0 & "Note").ToString
                    End If
                Else
                    .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
                End If
                .Fields("CCode").Value = DT2.Rows(X).Item("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X).Item("Customer").ToString
                .Fields("RMoney").Value = DT2.Rows(X).Item("E_RMoney").ToString
                .Fields("SPart").Value = DT2.Rows(X).Item("NameD").ToString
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
                ' The Send text is converted to Boolean by the If, so "True" chooses
                ' BalanceType1(0) and anything that converts to False chooses BalanceType1(1).
                If DT2.Rows(X).Item("Send").ToString Then
                    .Fields("SendS").Value = BalanceType1(0)
                Else
                    .Fields("SendS").Value = BalanceType1(1)
                End If

                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                ' Only Code 6 rows, and only while Checks(19) is set, fetch TDate from the ACC_K
                ' row with the matching UUID. Every other row gets an empty TDate.
                If .Fields("Code").Value = 6 And Checks(19) Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & CStr(.Fields("NumInv").Value).Replace("'", "''") & "'", "ACC_K", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & CStr(.Fields("NumInv").Value).Replace("'", "''") & "'", "ACC_K", DS)
                    End If
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        .Fields("TDate").Value = CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString)
                    Else
                        .Fields("TDate").Value = ""
                    End If
                    DS.Tables("ACC_K").Clear()
                Else
                    .Fields("TDate").Value = ""
                End If
                .Fields("SType").Value = DT2.Rows(X).Item("Type").ToString
                .Fields("SNumInv").Value = DT2.Rows(X).Item("SNumInv").ToString
                .Fields("SNumDoc").Value = DT2.Rows(X).Item("SNumDoc").ToString
                .Fields("NumDoc").Value = DT2.Rows(X).Item("NumDoc").ToString
                .Fields("E_NumInv").Value = DT2.Rows(X).Item("E_NumInv").ToString
                .Fields("IsView").Value = IsView

                ' Code 13 also clears the shared IsInvoice flag, so any call made before MoveAC
                ' sets the flag again sees False.
                If .Fields("Code").Value = 13 Then
                    IsInvoice = False
                    .Fields("IsInvoice").Value = False
                Else
                    .Fields("IsInvoice").Value = IsInvoice
                End If
                .Update()

                Text = TAccounts06(0) & " ..." & CN
            ElseIf Sam = 2 Or Sam = 3 Then
                ' T_UUID starts as the row's UUID. Codes 13 to 20 read item lines from Stock_G by
                ' G_UUID, limited to an empty TypeE. Code 8 first looks for a Stock_I row with Num
                ' -9: if one exists, its SDesc becomes the key into Stock_G, and otherwise Stock_M
                ' is read by M_UUID. S4, S6 and S7 are assigned only for these codes.
                T_UUID = DT2.Rows(X).Item("UUID").ToString
                S1 = ""
                If Val(DT2.Rows(X).Item(S0 & "Code").ToString) >= 13 And Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 20 Then
                    S4 = "G_UUID" : S6 = "Stock_G" : S7 = " And TypeE = ''"
                Else
                    If Val(DT2.Rows(X).Item(S0 & "Code").ToString) = 8 Then
                        If Old Then
                            Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And I_UUID = '" & CStr(T_UUID).Replace("'", "''") & "'", "Stock_I", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" & CStr(T_UUID).Replace("'", "''") & "'", "Stock_I", DS)
                        End If
                        If DS.Tables("Stock_I").Rows.Count > 0 Then
                            S4 = "G_UUID" : S6 = "Stock_G" : S7 = " And TypeE = ''"
                            T_UUID = DS.Tables("Stock_I").Rows(0).Item("SDesc").ToString
                        Else
                            S4 = "M_UUID" : S6 = "Stock_M" : S7 = ""
                        End If
                        DS.Tables("Stock_I").Clear()
                    End If
                End If
                ' Same Stock_F lookup as for a single row, but the order number is kept in S1, so
                ' the summary row and every item line below share it.
                If Val(DT2.Rows(X).Item(S0 & "Code").ToString) >= 13 And Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 17 And Checks(7) Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & CStr(T_UUID).Replace("'", "''") & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & CStr(T_UUID).Replace("'", "''") & "'", "Stock_F", DS)
                    End If
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        S1 = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
                    Else
                        S1 = ""
                    End If
                    DS.Tables("Stock_F").Clear()
                Else
                    S1 = ""
                End If

                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & CStr(T_UUID).Replace("'", "''") & "'" & S7 & " Order By [Num]", S6, DS)
                Else
                    Read_To_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & CStr(T_UUID).Replace("'", "''") & "'" & S7 & " Order By [Num]", S6, DS)
                End If
                ' After the query, S4 and S5 are reused as the names of the amount columns read
                ' from each item line.
                S4 = "Total" : S5 = "UPrice"
                ' When the entry has no item lines and Check03 is clear, one summary row is
                ' written instead, built like a Sam 1 row. The differences are that its note
                ' always comes from the prefixed Note column and TDate is left empty.
                If DS.Tables(S6).Rows.Count = 0 And Not Check03.Checked Then
                    .AddNew()

                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(X).Item(S0 & "UUID").ToString
                    .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                    .Fields("NOrder").Value = S1
                    .Fields("NoInv").Value = DT2.Rows(X).Item("NoInv").ToString
                    .Fields("Code").Value = DT2.Rows(X).Item(S0 & "Code").ToString
                    .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString

                    If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)

                        .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item(S0 & "UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                        Rased += (Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)) * R1

                        If SMoney.SelectedIndex = 0 Then
                            .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                            .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                            .Fields("Money").Value = DT2.Rows(X).Item("E_Money").ToString
                            .Fields("SolM").Value = DT2.Rows(X).Item("E_SolM").ToString
                        Else
                            .Fields("Maden").Value = Math.Round(Val(DT2.Rows(X).Item("E_Maden").ToString) * R1, Users_Digits)
                            .Fields("Daen").Value = Math.Round(Val(DT2.Rows(X).Item("E_Daen").ToString) * R1, Users_Digits)
                            .Fields("Money").Value = SMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                        End If
                    End If

                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Rased > 0 Then
                        .Fields("SRased").Value = BalanceType1(2)
                    Else
                        If Rased < 0 Then
                            .Fields("SRased").Value = BalanceType1(3)
                        End If
                    End If
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)

                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X).Item(S0 & "Name").ToString

                    .Fields("NoteA").Value = DT2.Rows(X).Item(S0 & "Note").ToString
                    .Fields("CCode").Value = DT2.Rows(X).Item("CCode").ToString
                    .Fields("Customer").Value = DT2.Rows(X).Item("Customer").ToString
                    .Fields("RMoney").Value = DT2.Rows(X).Item("E_RMoney").ToString
                    .Fields("SPart").Value = DT2.Rows(X).Item("NameD").ToString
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
                    If DT2.Rows(X).Item("Send").ToString Then
                        .Fields("SendS").Value = BalanceType1(0)
                    Else
                        .Fields("SendS").Value = BalanceType1(1)
                    End If

                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""

                    .Fields("SType").Value = DT2.Rows(X).Item("Type").ToString
                    .Fields("SNumInv").Value = DT2.Rows(X).Item("SNumInv").ToString
                    .Fields("SNumDoc").Value = DT2.Rows(X).Item("SNumDoc").ToString
                    .Fields("NumDoc").Value = DT2.Rows(X).Item("NumDoc").ToString
                    .Fields("E_NumInv").Value = DT2.Rows(X).Item("E_NumInv").ToString
                    .Fields("IsView").Value = IsView
                    .Fields("IsInvoice").Value = IsInvoice
                    .Update()

                    Text = TAccounts06(0) & " ..." & CN
                End If
                ' Writes one Detail row per item line in Num order. Sam 2 sets Maden and Daen to 0
                ' and leaves Rased unchanged, because in that mode the entry's own row already
                ' carries the amount. Sam 3 puts each line's Total on the same side as the entry:
                ' E_Maden 500 with lines of 200 and 300 raises Rased by 200 and then 300.
                For ii As Integer = 0 To DS.Tables(S6).Rows.Count - 1
                    .AddNew()

                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(X).Item(S0 & "UUID").ToString
                    .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                    .Fields("NOrder").Value = S1
                    .Fields("NoInv").Value = DT2.Rows(X).Item("NoInv").ToString
                    .Fields("Code").Value = DT2.Rows(X).Item(S0 & "Code").ToString
                    .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString

                    If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        Else
                            If Sam = 3 Then
                                If Val(DT2.Rows(X).Item("E_Maden").ToString) > 0 Then
                                    .Fields("Daen").Value = 0
                                    Rased += Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                                    .Fields("Maden").Value = Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                                Else
                                    .Fields("Maden").Value = 0
                                    Rased -= Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                                    .Fields("Daen").Value = Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                                End If
                            End If
                        End If

                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                        .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(ii).Item(S5).ToString)
                        .Fields("Total").Value = Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                    Else
                        ' R1 is fetched once per item line with the parent entry's currency and
                        ' rate, so all lines of one entry are scaled by the same factor.
                        R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item(S0 & "UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        Else
                            If Sam = 3 Then
                                If Val(DT2.Rows(X).Item("E_Maden").ToString) > 0 Then
                                    Rased += (Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)) * R1
                                    If SMoney.SelectedIndex = 0 Then
                                        .Fields("Daen").Value = 0
                                        .Fields("Maden").Value = Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                                    Else
                                        .Fields("Daen").Value = 0
                                        .Fields("Maden").Value = Math.Round(Val(DS.Tables(S6).Rows(ii).Item(S4).ToString) * R1, Users_Digits)
                                    End If
                                Else
                                    Rased -= (Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)) * R1
                                    If SMoney.SelectedIndex = 0 Then
                                        .Fields("Maden").Value = 0
                                        .Fields("Daen").Value = Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                                    Else
                                        .Fields("Maden").Value = 0
                                        .Fields("Daen").Value = Math.Round(Val(DS.Tables(S6).Rows(ii).Item(S4).ToString) * R1, Users_Digits)
                                    End If
                                End If
                            End If
                        End If

                        If SMoney.SelectedIndex = 0 Then
                            .Fields("Money").Value = DT2.Rows(X).Item("E_Money").ToString
                            .Fields("SolM").Value = DT2.Rows(X).Item("E_SolM").ToString
                            .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(ii).Item(S5).ToString)
                            .Fields("Total").Value = Val(DS.Tables(S6).Rows(ii).Item(S4).ToString)
                        Else
                            .Fields("Money").Value = SMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                            .Fields("UPrice").Value = Math.Round(Val(DS.Tables(S6).Rows(ii).Item(S5).ToString) * R1, Users_Digits)
                            .Fields("Total").Value = Math.Round(Val(DS.Tables(S6).Rows(ii).Item(S4).ToString) * R1, Users_Digits)
                        End If
                    End If

                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    ' Only Sam 3 rows carry the running total. Sam 2 item lines keep Rased 0 and
                    ' an empty SRased.
                    If Sam = 3 Then
                        If Rased > 0 Then
                            .Fields("SRased").Value = BalanceType1(2)
                        Else
                            If Rased < 0 Then
                                .Fields("SRased").Value = BalanceType1(3)
                            End If
                        End If
                        .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X).Item(S0 & "Name").ToString
                    .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
                    .Fields("CCode").Value = DT2.Rows(X).Item("CCode").ToString
                    .Fields("Customer").Value = DT2.Rows(X).Item("Customer").ToString
                    .Fields("RMoney").Value = DT2.Rows(X).Item("E_RMoney").ToString
                    .Fields("SPart").Value = DT2.Rows(X).Item("NameD").ToString
                    .Fields("Detail").Value = True
                    .Fields("Stock").Value = ""
                    .Fields("SGroup").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = ""
                    .Fields("NameI").Value = DS.Tables(S6).Rows(ii).Item("Name").ToString
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = ""
                    .Fields("Note").Value = DS.Tables(S6).Rows(ii).Item("Note").ToString
                    .Fields("Mensure").Value = ""
                    .Fields("Color").Value = ""
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = DS.Tables(S6).Rows(ii).Item("Qty").ToString
                    If DT2.Rows(X).Item("Send").ToString Then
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

                    ' Only Stock_G rows have stock, group, item code, discount, VAT and
                    ' Date1/Date2 columns. Rows from Stock_M keep the blank defaults set above.
                    If S6 = "Stock_G" Then
                        .Fields("Stock").Value = DS.Tables(S6).Rows(ii).Item("Stock").ToString
                        .Fields("SGroup").Value = DS.Tables(S6).Rows(ii).Item("SGroup").ToString
                        .Fields("NumCodeI").Value = DS.Tables(S6).Rows(ii).Item("NumCode").ToString
                        .Fields("CodeI").Value = DS.Tables(S6).Rows(ii).Item("Code").ToString
                        .Fields("Type").Value = DS.Tables(S6).Rows(ii).Item("Type").ToString
                        .Fields("Serial").Value = DS.Tables(S6).Rows(ii).Item("Serial").ToString
                        .Fields("Mensure").Value = DS.Tables(S6).Rows(ii).Item("Mensure").ToString
                        .Fields("Color").Value = DS.Tables(S6).Rows(ii).Item("Color").ToString
                        .Fields("Discount").Value = DS.Tables(S6).Rows(ii).Item("Discount").ToString
                        .Fields("VAT").Value = DS.Tables(S6).Rows(ii).Item("VAT").ToString
                        .Fields("Date1").Value = CDate(DS.Tables(S6).Rows(ii).Item("Date1").ToString)
                        .Fields("Date2").Value = CDate(DS.Tables(S6).Rows(ii).Item("Date2").ToString)
                    End If
                    .Update()

                    Text = TAccounts06(0) & " ..." & CN
                Next
                ' The stock table is cleared so that the next entry's row count reflects only its
                ' own lines.
                DS.Tables(S6).Clear()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the whole build. It copies the option states into Checks, creates the temporary table,
    ''' builds the shared filter S3 and fills DT2. It then works out the opening total and sends
    ''' each DT2 row to Add_To_Ti in the mode chosen by its Code and the invoice options. Checks(0)
    ''' to Checks(2) come from Check02, Check03 and Check05, and List3 fills Checks(3) upward.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Checks(0) = Check02.Checked : Checks(1) = Check03.Checked : Checks(2) = Check05.Checked
        For ii As Integer = 0 To List3.Items.Count - 1
            Checks(ii + 3) = List3.GetItemChecked(ii)
        Next

        IsView = False
        Cursor = Cursors.WaitCursor
        LastInv = ""
        ' State 1 means the connection is already open. It is closed first so that repeated runs
        ' can reopen it on the same file.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Each run creates a new table name, so rows from an earlier run are never appended to.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)

        S3 = "" : CN = 0
        ' The running total starts from the FRased value of the looked-up code. Check09 sets it to
        ' zero, and it also skips the opening-total pass further down.
        Rased = Math.Round(FRased, Users_Digits)
        If DatabaseType = 1 Then S0 = "ACC_D_E." Else S0 = ""

        If Check09.Checked Then Rased = 0
        ' Every fragment added to S3 starts with " And", so S3 can follow any WHERE clause: the
        ' date-range query, the all-dates query and the older-database queries. When DatabaseType
        ' is 1, Boolean columns are compared with bare True and False; otherwise they are compared
        ' with quoted strings.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S3 &= " And ACC_D_E.SP = False"
            Else
                S3 &= " And ACC_D_E.SP = 'False'"
            End If
        End If
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S3 &= " And E_Money = '" & SMoney.Text.Replace("'", "''") & "'"
        If NameD.Text <> "" Then S3 &= " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"
        ' When Filter_Parts(2) is empty, rows are limited to the user's part name or an empty
        ' NameD. Checking Check04 removes the part filter entirely.
        If Filter_Parts(2) = "" And Not Check04.Checked Then
            S3 &= " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not Check04.Checked Then S3 &= Filter_Parts(2)
        End If
        If Note1.Text.Trim <> "" Then S3 &= " And E_Note Like '%" & Note1.Text.Trim.Replace("'", "''") & "%'"
        If Note2.Text.Trim <> "" Then S3 &= " And E_Note Not Like '%" & Note2.Text.Trim.Replace("'", "''") & "%'"
        ' Unless Check06 is checked, rows where E_Maden plus E_Daen is zero are left out.
        If Not Check06.Checked Then S3 &= " And (E_Maden + E_Daen) <> 0"
        If Not Check07.Checked Then
            If DatabaseType = 1 Then
                S3 &= " And [Send] = True"
            Else
                S3 &= " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked item in List1 and List2 excludes its value. List4 is different and
        ' excludes by item index.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S3 &= " And [NoInv] <> '" & CStr(List1.Items(i)).Replace("'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S3 &= " And [NoInvE] <> '" & CStr(List2.Items(i)).Replace("'", "''") & "'"
        Next
        For i = 0 To List4.Items.Count - 1
            If Not List4.GetItemChecked(i) Then S3 &= " And [SNoName] <> '" & i & "'"
        Next
        If RMoney.Text <> "" Then S3 &= " And E_RMoney = '" & RMoney.Text.Replace("'", "''") & "'"

        ' A main code matches by prefix, so SCode "12" also picks up "1201" and "125". Otherwise
        ' CCode must equal SCode exactly. S8 is for after the date condition, and S9 is used on
        ' its own after WHERE.
        If MainAC Then
            S8 = " And [CCode] Like '" & SCode.Text.Replace("'", "''") & "%'"
            S9 = "[CCode] Like '" & SCode.Text.Replace("'", "''") & "%'"
        Else
            S8 = " And [CCode] = '" & SCode.Text.Replace("'", "''") & "'"
            S9 = "[CCode] = '" & SCode.Text.Replace("'", "''") & "'"
        End If
        S1 = " [ACC_D_E] INNER JOIN [ACC_A] ON ACC_D_E.E_Code = ACC_A.Code "
        ' The recordset is opened on the empty new table before any Add_To_Ti call, since every
        ' mode appends through it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Date limits are written with # delimiters when DatabaseType is 1 and as quoted strings
        ' otherwise, both formatted with R_Date. The ORDER BY puts rows in date order, which the
        ' running total depends on.
        If DatabaseType = 1 Then
            Read_To_DataTable("Select * From" & S1 & "WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
        Else
            Read_To_DataTable("Select * From" & S1 & "WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
        End If
        If Not Check09.Checked Then
            ' DT1 uses the same filters and order but has no date limit. It is used only to add up
            ' what comes before the period.
            Read_To_DataTable("Select * From" & S1 & "WHERE " & S9 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT1)

            ' Rows of DT1 dated before the first DT2 row are added, and the loop stops at the
            ' first row that is not earlier; this relies on the E_Date ordering. If the period has
            ' no rows, everything up to TDate is added instead. For example, FRased 100 with
            ' earlier rows of Maden 50 and Daen 30 gives an opening total of 120.
            If DT2.Rows.Count > 0 Then
                For ii As Integer = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(ii).Item("E_Date").ToString) < CDate(DT2.Rows(0).Item("E_Date").ToString) Then
                        If DT1.Rows(ii).Item("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + Val(DT1.Rows(ii).Item("E_Maden").ToString) - Val(DT1.Rows(ii).Item("E_Daen").ToString)
                        Else
                            R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(ii).Item("E_Money").ToString, tMoney, False, DT1.Rows(ii).Item(S0 & "UUID").ToString, Val(DT1.Rows(ii).Item("E_SolM").ToString))
                            Rased += (Val(DT1.Rows(ii).Item("E_Maden").ToString) - Val(DT1.Rows(ii).Item("E_Daen").ToString)) * R1
                        End If
                    Else
                        Exit For
                    End If

                    ' Lets the window repaint and process messages during long loops, since the
                    ' form is disabled but still visible.
                    Application.DoEvents()
                Next
            ElseIf DT1.Rows.Count > 0 Then
                For ii As Integer = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(ii).Item("E_Date").ToString) <= TDate.Value Then
                        If DT1.Rows(ii).Item("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + Val(DT1.Rows(ii).Item("E_Maden").ToString) - Val(DT1.Rows(ii).Item("E_Daen").ToString)
                        Else
                            R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(ii).Item("E_Money").ToString, tMoney, False, DT1.Rows(ii).Item(S0 & "UUID").ToString, Val(DT1.Rows(ii).Item("E_SolM").ToString))
                            Rased += (Val(DT1.Rows(ii).Item("E_Maden").ToString) - Val(DT1.Rows(ii).Item("E_Daen").ToString)) * R1
                        End If
                    Else
                        Exit For
                    End If

                    Application.DoEvents()
                Next
            End If
            DT1.Clear()

            ' An opening row is written only for a non-zero total. The first entry row then
            ' continues from that value.
            If Rased <> 0 Then Add_To_Ti(0, 0, False)
        End If
        ' Codes up to 7 and from 10 to 12 are always copied as a single row. Other codes follow
        ' the options. With Check02 clear they are also copied as single rows. With Check02 and
        ' Check03 both checked, the first row of each UUID is flagged and copied, then its item
        ' lines are added with no amounts. With only Check02 checked, the first row with Num up to
        ' 2 is replaced by Sam 3 item lines that carry the amounts.
        For ii As Integer = 0 To DT2.Rows.Count - 1
            If Val(DT2.Rows(ii).Item(S0 & "Code").ToString) <= 7 Then
                IsInvoice = False
                Add_To_Ti(1, ii, False)
            ElseIf Val(DT2.Rows(ii).Item(S0 & "Code").ToString) >= 10 And Val(DT2.Rows(ii).Item(S0 & "Code").ToString) <= 12 Then
                IsInvoice = False
                Add_To_Ti(1, ii, False)
            Else
                If Not Check02.Checked Then
                    IsInvoice = False
                    Add_To_Ti(1, ii, False)
                Else
                    If Check03.Checked Then
                        If LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString Then
                            IsView = False : IsInvoice = False
                        Else
                            IsView = True : IsInvoice = True
                        End If
                        ' Rows with Num above 2 are never flagged as invoices and never expanded.
                        If Val(DT2.Rows(ii).Item("Num").ToString) > 2 Then IsInvoice = False
                        Add_To_Ti(1, ii, False)
                        If LastInv <> DT2.Rows(ii).Item(S0 & "UUID").ToString And Val(DT2.Rows(ii).Item("Num").ToString) <= 2 Then Add_To_Ti(2, ii, False)
                        ' LastInv is updated only after the comparisons above, because those
                        ' comparisons need the previous row's UUID.
                        LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString
                    Else
                        If Not Check03.Checked Then
                            If LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString Then
                                IsView = False : IsInvoice = False
                            Else
                                IsView = True : IsInvoice = False
                            End If
                            If LastInv <> DT2.Rows(ii).Item(S0 & "UUID").ToString And Val(DT2.Rows(ii).Item("Num").ToString) <= 2 Then
                                Add_To_Ti(3, ii, False)
                            Else
                                Add_To_Ti(1, ii, False)
                            End If
                            LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString
                        End If
                    End If
                End If
            End If
            Application.DoEvents()
        Next
        ' The temporary table for the current database is now complete, so the recordset is closed
        ' before any older database is read.
        DT2.Clear()
        TDataRc.Close()

        ' Checks(2) ends up True only when at least one older database produced a table, whatever
        ' Check05 set earlier.
        TTi1 = "" : Checks(2) = False
        If Check05.Checked Then
            Dim CountDB As Integer = 0
            ' DataBasesList(0) is skipped. Only entries 1 onward are opened. S3 and S8 from the
            ' current run are reused and S1 is set to the same join, so the same filters and date
            ' range apply.
            For iDB As Integer = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(iDB)
                ' Each older database starts with a zero running total and no opening row, and its
                ' rows are numbered again from 1.
                CN = 0 : Rased = 0 : LastInv = ""
                S1 = " [ACC_D_E] INNER JOIN [ACC_A] ON ACC_D_E.E_Code = ACC_A.Code "
                ' PassGo, set by OldGeneralConnection, decides whether this database is read. Both
                ' old connections are closed after each database either way.
                OldGeneralConnection(LastDatabase, False)
                If PassGo Then
                    ' All older databases append to the single table TTi1. It is created only
                    ' while TTi1 is still empty.
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    ' The recordset is reopened on TTi1 for each database, so the rows of every
                    ' older database end up appended to one table.
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = 1 Then
                        Read_To_Old_DataTable("Select * From" & S1 & "WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
                    Else
                        Read_To_Old_DataTable("Select * From" & S1 & "WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
                    End If

                    ' Same dispatch as for the current database, with Old set to True so that the
                    ' stock, Stock_F and ACC_K lookups also go to the older database.
                    For ii As Integer = 0 To DT2.Rows.Count - 1
                        If Val(DT2.Rows(ii).Item(S0 & "Code").ToString) <= 7 Then
                            IsInvoice = False
                            Add_To_Ti(1, ii, True)
                        ElseIf Val(DT2.Rows(ii).Item(S0 & "Code").ToString) >= 10 And Val(DT2.Rows(ii).Item(S0 & "Code").ToString) <= 12 Then
                            IsInvoice = False
                            Add_To_Ti(1, ii, True)
                        Else
                            If Not Check02.Checked Then
                                IsInvoice = False
                                Add_To_Ti(1, ii, True)
                            Else
                                If Check03.Checked Then
                                    If LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString Then
                                        IsView = False : IsInvoice = False
                                    Else
                                        IsView = True : IsInvoice = True
                                    End If
                                    If Val(DT2.Rows(ii).Item("Num").ToString) > 2 Then IsInvoice = False
                                    Add_To_Ti(1, ii, True)
                                    If LastInv <> DT2.Rows(ii).Item(S0 & "UUID").ToString And Val(DT2.Rows(ii).Item("Num").ToString) <= 2 Then Add_To_Ti(2, ii, True)
                                    LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString
                                Else
                                    If Not Check03.Checked Then
                                        If LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString Then
                                            IsView = False : IsInvoice = False
                                        Else
                                            IsView = True : IsInvoice = False
                                        End If
                                        If LastInv <> DT2.Rows(ii).Item(S0 & "UUID").ToString And Val(DT2.Rows(ii).Item("Num").ToString) <= 2 Then
                                            Add_To_Ti(3, ii, True)
                                        Else
                                            Add_To_Ti(1, ii, True)
                                        End If
                                        LastInv = DT2.Rows(ii).Item(S0 & "UUID").ToString
                                    End If
                                End If
                            End If
                        End If
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    CountDB += 1
                Else
                    CountDB -= 1
                End If
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
            ' Renumbers TTi1 in Date then Number order, so rows from different databases end up in
            ' one chronological sequence. For example, rows from one database on days 5 and 9 and
            ' a row from another on day 7 become 1, 2 and 3 in day order.
            If TTi1 <> "" Then
                CN = 1
                Checks(2) = True
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do While Not TDataRc.EOF
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN += 1
                Loop
                TDataRc.Close()
            End If
        End If
        ' The caption loses the row count, and the temporary database is closed only after every
        ' table is filled.
        Text = TAccounts06(0) & " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Read_TAccounts must run before C_Labels because the captions come from TAccounts06. The
    ''' extra entry at index 0 is inserted into SMoney and LSolM together, which keeps their indexes
    ''' matched. The saved options are restored last, once List1 and List3 have their items.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TAccounts(6) : C_Labels()
        ' Check04 can be changed only when Users_Check(17) allows it; otherwise it stays
        ' unchecked.
        Check04.Checked = Users_Check(17) : Check04.Enabled = Users_Check(17)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_Money(SMoney, LSolM) : NumCode = 0
        Read_PartName(NameD, "ACC_D", "NameD")
        Add_List1(List1, List2, ArNoInv, 1)
        SMoney.Items.Insert(0, TAccounts06(33)) : LSolM.Items.Insert(0, "1")

        SName.Text = "" : SMoney.Text = TAccounts06(33)
        ' Assigning SCode fires SCode_TextChanged, which looks up the code and enables or disables
        ' CmdOk.
        SCode.Text = tCode
        Restore_CmdOk_MouseDown()
    End Sub

    ''' <summary>
    ''' The form is disabled while MoveAC runs, so the build cannot be started twice. The shared
    ''' values are set afterwards, before FrmANA12 opens modeless or modal depending on
    ''' Users_Check(10).
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim Frm As New FrmANA12 With {
            .Tag = MainAC
        }
        LastDatabase = ""
        Enabled = False
        MoveAC()
        Enabled = True

        tCode = SCode.Text : tName = SName.Text : tCodeR = SMoney.Text : T_UUID = NumCode
        F_Date = FDate.Value : T_Date = TDate.Value

        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' A right click saves the current options as ACC_T rows with Number -89, after deleting the
    ''' old ones. Num 1 to 8 hold the eight checkboxes, Num 9 upward hold List3, and List1 follows.
    ''' With 18 List3 items, the first List1 item is saved as Num 27. Each state is stored as "True"
    ''' or "False" in Note.
    ''' </summary>
    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next

        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -89")

            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 7, 0, '', 0, '" & Check07.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 8, 0, '', 0, '" & Check09.Checked & "'")
            For i = 0 To List3.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, " & i + 9 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, " & i + List3.Items.Count + 9 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Restores the states by row position in Num order, so row k matches Num k + 1. The List3
    ''' offset of 8 and the List1 offset of List3.Items.Count + 8 mirror the save order. If fewer
    ''' rows exist than items, for example after List1 has grown, the missing rows raise errors that
    ''' are skipped, and those items keep their current state.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -89 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DS.Tables("ACC_T").Rows(0).Item("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2).Item("Note").ToString
            If Users_Check(17) Then Check04.Checked = DS.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check05.Checked = DS.Tables("ACC_T").Rows(4).Item("Note").ToString
            Check06.Checked = DS.Tables("ACC_T").Rows(5).Item("Note").ToString
            Check07.Checked = DS.Tables("ACC_T").Rows(6).Item("Note").ToString
            Check09.Checked = DS.Tables("ACC_T").Rows(7).Item("Note").ToString

            For i = 0 To List3.Items.Count - 1
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 8).Item("Note").ToString)
            Next

            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 8).Item("Note").ToString)
            Next
        End If
        ' Clearing the whole set also empties any other table left in DS.
        DS.Clear()
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Looks up the typed code in ACC_B. SMoney is briefly set to that row's currency so that
    ''' SMoney_SelectedIndexChanged loads its rate into SolM, and that rate is captured in tSolM.
    ''' SMoney is then put back, and tMoney keeps the row's currency; Add_To_Ti uses both when index
    ''' 0 is selected. Users_Check(16) leaves the row's currency selected.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & SCode.Text.Replace("'", "''") & "'" & Check_Account(1), "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                tMoney = SMoney.Text
                tSolM = Val(SolM.Text)
                SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                tSolM = Val(SolM.Text)
                SMoney.Text = tMoney
                tMoney = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                If Users_Check(16) Then SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                ' FRased is zeroed first, so if the assignment from the column fails and is
                ' skipped, the value stays 0 rather than carrying over from the previous code.
                FRased = 0
                FRased = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
                SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                NumCode = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                MainAC = DS.Tables("ACC_B").Rows(0).Item("NoName").ToString
                CmdOk.Enabled = True
            Else
                ' An unknown or empty code disables CmdOk, so MoveAC only runs for a code that was
                ' found.
                SName.Text = "" : NumCode = "" : CmdOk.Enabled = False
                FRased = 0
            End If
            DS.Tables("ACC_B").Clear()
        Else
            SName.Text = "" : NumCode = "" : CmdOk.Enabled = False
            FRased = 0
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens FrmALA04 as a picker. A result of 1 or 6, which are the values of
        ' DialogResult.OK and DialogResult.Yes, copies column 1 of the current grid row into
        ' SCode, and that starts a new lookup.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim Frm As New FrmALA04
            tCode = SCode.Text : tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' LSolM runs parallel to SMoney, so the same index gives the rate for the chosen currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub

    ''' <summary>
    ''' A blank, non-numeric or zero rate is replaced with 1.
    ''' </summary>
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Check03 follows Check02 whenever Check02 changes, but it can still be set on its own
    ''' afterwards.
    ''' </summary>
    Private Sub Check02_CheckedChanged(sender As Object, e As EventArgs) Handles Check02.CheckedChanged
        Check03.Checked = Check02.Checked
    End Sub

    ''' <summary>
    ''' A Shift+left click on List1, List3 or List4 passes the list to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown, List3.MouseDown, List4.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> Nothing Then sender = Change_CheckedListBox(sender)
        End If
    End Sub
End Class
