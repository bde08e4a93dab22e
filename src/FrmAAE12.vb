''' <summary>
''' Builds a statement for the account whose code is in SCode into a newly created table of
''' Temp.mdb, then opens FrmANE12. CmdOk_Click calls MoveAC, which turns the options into one SQL
''' filter, sums an opening balance from DT1 and walks the ledger rows of DT2 in date order, passing
''' each to Add_To_Ti to append rows through TDataRc. Rased, CN, LastInv, IsView and IsInvoice are
''' class fields that MoveAC sets and Add_To_Ti reads and changes, so their values carry from row to
''' row. With Check05 checked, archive databases are walked into a second table that is then
''' renumbered. Options persist as ACC_T rows with Number -89.
''' </summary>
Public Class FrmAAE12

    ''' <summary>
    ''' Scratch DataSet shared by every lookup in the form. Stock_F, ACC_K, Stock_I, the item
    ''' tables, ACC_B and ACC_T each land in a table of that name, and each is cleared after use so
    ''' DS holds none of their rows between calls.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Counter for the Number field of temp rows. It is raised before each Number write, so the
    ''' first row gets 1. MoveAC zeroes it for each run and for each archive, and the renumbering
    ''' pass reuses it.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Loop index shared by C_Labels, MoveAC and the save and restore handlers. SCode_KeyDown also
    ''' stores the dialog result in it, so no two of these may run inside one another's loops.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Every entry that passes the account and option filters, with no date bound. MoveAC reads it
    ''' only to build the opening balance and clears it straight after.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Ledger rows between FDate and TDate in date order. Add_To_Ti takes an index into this table,
    ''' so it must stay filled until the walk over it ends.
    ''' </summary>
    Dim DT2 As New DataTable

    ''' <summary>
    ''' Hidden list kept in step with SMoney: the rate at position k belongs to the currency at
    ''' position k. SMoney_SelectedIndexChanged uses that match to put the rate into SolM.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Hidden combo filled by Add_List1 alongside List2. Add_To_Ti reads it at the index of the
    ''' matching List2 item to replace SNumInv.
    ''' </summary>
    Dim EnNoInv As New ComboBox

    ''' <summary>
    ''' UUID of the loaded ACC_B row, or empty when no account matches. CmdOk_Click passes it on
    ''' through T_UUID.
    ''' </summary>
    Dim NumCode As String
    ''' <summary>
    ''' UUID of the last ledger row handed to Add_To_Ti. A row whose UUID differs from it starts a
    ''' new document, and that test decides IsView, IsInvoice and item expansion.
    ''' </summary>
    Dim LastInv As String
    ''' <summary>
    ''' Written into the NumCode field of every ledger and item row. It is empty during the
    ''' current-database pass and holds the DataBasesList entry during the archive pass.
    ''' </summary>
    Dim LastDatabase As String = ""

    ''' <summary>
    ''' The account's FRased from ACC_B, read when SCode changes. It is 0 when the code is empty,
    ''' has no match, or FRased fails to convert.
    ''' </summary>
    Dim FRased As Double
    ''' <summary>
    ''' Running balance carried across Add_To_Ti calls. Each row adds its Maden minus Daen, scaled
    ''' by R1 when the currency differs. Rows store its magnitude, with the sign kept in SRased.
    ''' </summary>
    Dim Rased As Double
    ''' <summary>
    ''' Factor last returned by Find_SolM. It is fetched again before each use, so the value left
    ''' between rows has no meaning.
    ''' </summary>
    Dim R1 As Double
    ''' <summary>
    ''' ADO recordset on the current temp table. MoveAC opens it on TTi or TTi1, and Add_To_Ti
    ''' appends to it with AddNew and Update.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' True only on the first row of a document while item expansion is on. MoveAC sets it False at
    ''' the start of each run, and it is stored on every row written.
    ''' </summary>
    Dim IsView As Boolean
    ''' <summary>
    ''' Copied into the IsInvoice field of ledger rows. MoveAC sets it before each Add_To_Ti call,
    ''' and a Code 13 row clears it.
    ''' </summary>
    Dim IsInvoice As Boolean
    ''' <summary>
    ''' Boolean taken from ACC_B NoName. It goes to FrmANE12 through Tag and makes MoveAC use a
    ''' prefix match on CCode.
    ''' </summary>
    Dim MainAC As Boolean

    ''' <summary>
    ''' Shared string slots. S0 is the column prefix, S3 the option filter, and S8 and S9 the CCode
    ''' filters. S1 holds the join clause in MoveAC, but Add_To_Ti reuses it for the NumOrder value.
    ''' S4 to S7 hold item-query pieces and then column names.
    ''' </summary>
    Dim S0 As String, S1 As String, S3 As String, S4 As String, S5 As String
    Dim S6 As String, S7 As String, S8 As String, S9 As String
    '=========================================================================================
    Private Sub C_Labels()

        ' Each caption comes from TAccounts06 or LCommand by a fixed index. The order in which
        ' list items are added here is what MoveAC and the save and restore handlers rely on.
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
        '...............................
        Check01.Text = TAccounts06(9)
        Check02.Text = TAccounts06(10)
        Check03.Text = TAccounts06(11)
        Check04.Text = TAccounts06(12)
        '...............................
        List3.Items.Clear()
        ' List3 ends with 18 items: TAccounts06 13 to 22 at positions 0 to 9, then 43 to 45 at 10
        ' to 12, then 23 to 27 at 13 to 17. Example: Checks(7) is position 4, which is
        ' TAccounts06(17), and Checks(19) is position 16, which is TAccounts06(26).
        For i = 13 To 22
            List3.Items.Add(TAccounts06(i))
        Next
        List3.Items.Add(TAccounts06(43))
        List3.Items.Add(TAccounts06(44))
        List3.Items.Add(TAccounts06(45))
        For i = 23 To 27
            List3.Items.Add(TAccounts06(i))
        Next
        '...............................
        List4.Items.Clear()
        ' List4 gets four items, all checked. Each index is compared with SNoName in MoveAC.
        For i = 0 To 3
            List4.Items.Add(FinalAccount2(i), True)
        Next
        '...............................
        Label1.Text = TAccounts06(28) & " : "
        Label6.Text = TAccounts06(29) & " : "
        '...............................
        Check05.Text = TAccounts06(30)
        Check06.Text = TAccounts06(31)
        Check07.Text = TAccounts06(32)
        Check09.Text = TAccounts06(49)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)

    End Sub
    '================================================================================
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' Any failing field write or lookup is skipped, and the row is still saved with whatever
        ' was set.
        On Error Resume Next

        ' Inside the With block every AddNew, Fields and Update call acts on TDataRc, which must
        ' already be open on the temp table when Add_To_Ti is called.
        With TDataRc
            ' Sam 0 writes the opening row, dated FDate with Code 50. Sam 1 copies one ledger
            ' entry. Sam 2 and Sam 3 expand an entry into its item lines.
            If Sam = 0 Then
                ' CN is raised after AddNew and before the Number write, so Numbers run 1, 2, 3 in
                ' the order rows are appended.
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = ""
                .Fields("RecInv").Value = ""
                .Fields("NOrder").Value = ""
                .Fields("NoInv").Value = ""
                .Fields("Code").Value = 50
                .Fields("Date").Value = FDate.Value
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                ' Example: Rased 120.5 sets Maden 120.5 with BalanceType2(2), and Rased -80 sets
                ' Daen 80 with BalanceType2(3). The other side keeps the 0 set just above.
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType2(2)
                    .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                ElseIf Rased < 0 Then
                    .Fields("SRased").Value = BalanceType2(3)
                    .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                End If
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                ' SMoney index 0 is the entry inserted in Me_Load. With it selected, the opening
                ' row uses the account's own currency held in tMoney and tSolM.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = tMoney
                    .Fields("SolM").Value = tSolM
                Else
                    ' Any other currency choice stores the chosen currency name and the typed
                    ' rate, converted with Val.
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If
                .Fields("NumCode").Value = ""
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                ' On the opening row NoteA is the fixed caption TAccounts06(34), and CCode and
                ' Customer come from the form fields rather than from a ledger row.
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
                ' IsView is False here, because MoveAC clears it before the opening row and only
                ' sets it again during the walk that follows.
                .Fields("IsView").Value = IsView
                .Fields("IsInvoice").Value = False
                .Update()
                ' The title shows CN after every row, so the user sees the count grow while
                ' DoEvents runs.
                Text = TAccounts06(0) & " ..." & CN

            ElseIf Sam = 1 Then
                ' One row copying ledger row X of DT2. The only extra reads are Stock_F for NOrder
                ' and ACC_K for TDate.
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                ' NumRec takes the ledger's NumB and RecInv takes the ledger's NumRec. NumInv
                ' holds the entry UUID, which the Stock_F and ACC_K lookups below use as their
                ' key.
                .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                .Fields("NumInv").Value = DT2.Rows(X).Item(S0 & "UUID").ToString
                .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                '------------------------------------------------------------------------
                If Val(DT2.Rows(X).Item(S0 & "Code").ToString) >= 13 And Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 17 _
                And Checks(7) = True Then
                    ' Old picks the archive connection through Read_To_Old_DataSet; False reads
                    ' the current database.
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & .Fields("NumInv").Value & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & .Fields("NumInv").Value & "'", "Stock_F", DS)
                    End If
                    ' Only the first Stock_F match is used. With no match, NOrder is left empty.
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        .Fields("NOrder").Value = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
                    Else
                        .Fields("NOrder").Value = ""
                    End If
                    ' The Stock_F rows are cleared after use, so DS holds none of them when the
                    ' next row is written.
                    DS.Tables("Stock_F").Clear()
                Else
                    .Fields("NOrder").Value = ""
                End If
                '------------------------------------------------------------------------
                .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
                ' Code is copied as the ledger text, and the Code 6 and Code 13 tests below read
                ' it back from this field.
                .Fields("Code").Value = DT2.Rows(X).Item(S0 & "Code").ToString
                .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString
                ' When E_Money equals the SMoney text, amounts are copied as stored and Rased
                ' moves by E_Maden minus E_Daen. Example: E_Maden 0 and E_Daen 40 lower Rased by
                ' 40.
                If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)
                    .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    ' Find_SolM gets the typed rate, the SMoney index, the entry's currency, the
                    ' account currency tMoney, Old, the entry UUID and the entry's own E_SolM.
                    R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item(S0 & "UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                    ' Rased always grows by the converted amount, (E_Maden - E_Daen) * R1, even
                    ' when the stored row keeps the original currency. Example: E_Maden 100,
                    ' E_Daen 0 and R1 3.75 add 375 to Rased. With SMoney index 0 the row still
                    ' shows 100 in E_Money; otherwise it shows 375, rounded to Users_Digits.
                    Rased = Rased + (Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)) * R1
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
                    .Fields("SRased").Value = BalanceType2(2)
                ElseIf Rased < 0 Then
                    .Fields("SRased").Value = BalanceType2(3)
                End If
                ' The Rased field stores the magnitude and SRased stores the sign: BalanceType2(2)
                ' for positive, BalanceType2(3) for negative, empty for zero. Example: Rased
                ' -250.456 with Users_Digits 2 is stored as 250.46 with BalanceType2(3).
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                ' NumCode tells which database a row came from: empty for the current one, the
                ' archive entry otherwise.
                .Fields("NumCode").Value = LastDatabase
                .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                .Fields("NameA").Value = DT2.Rows(X).Item(S0 & "Name").ToString

                ' NoteA takes the S0 & "Note" column over E_Note only on a document's first row,
                ' and only when that column is not empty. Every other row uses E_Note.
                If IsView = True Then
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
                ' The Send text is converted to Boolean. True gives BalanceType2(0) and False
                ' gives BalanceType2(1).
                If DT2.Rows(X).Item("Send").ToString Then
                    .Fields("SendS").Value = BalanceType2(0)
                Else
                    .Fields("SendS").Value = BalanceType2(1)
                End If
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                ' Checks(19) is List3 item 16. Only with it checked does a Code 6 row take TDate
                ' from ACC_K.
                If .Fields("Code").Value = 6 And Checks(19) = True Then
                    ' The ACC_K read follows the same Old switch as the Stock_F read and is again
                    ' keyed on NumInv.
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & .Fields("NumInv").Value & "'", "ACC_K", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & .Fields("NumInv").Value & "'", "ACC_K", DS)
                    End If

                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        ' Only the first ACC_K match counts, and its TDate text goes through CDate
                        ' before it is stored.
                        .Fields("TDate").Value = CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString)
                    Else
                        .Fields("TDate").Value = ""
                    End If
                    DS.Tables("ACC_K").Clear()
                Else
                    .Fields("TDate").Value = ""
                End If
                ' SType is the ledger's Type. SNumInv first holds the ledger's SNumInv and may be
                ' swapped just below.
                .Fields("SType").Value = DT2.Rows(X).Item("Type").ToString
                .Fields("SNumInv").Value = DT2.Rows(X).Item("SNumInv").ToString
                If DT2.Rows(X).Item("NumDoc").ToString <> "" Then
                    ' When NumDoc is set, SNumInv is replaced by the EnNoInv item at the position
                    ' of the matching List2 item, which relies on both lists holding items in the
                    ' same order. If FindString finds nothing, the EnNoInv read fails, Resume Next
                    ' skips it, and the raw SNumInv stays.
                    List2.SelectedIndex = List2.FindString(.Fields("SNumInv").Value)
                    .Fields("SNumInv").Value = EnNoInv.Items(List2.SelectedIndex)
                End If

                .Fields("SNumDoc").Value = DT2.Rows(X).Item("SNumDoc").ToString
                .Fields("NumDoc").Value = DT2.Rows(X).Item("NumDoc").ToString
                .Fields("E_NumInv").Value = DT2.Rows(X).Item("E_NumInv").ToString
                .Fields("IsView").Value = IsView
                ' Code 13 also clears the shared IsInvoice flag, not just this row's field.
                If .Fields("Code").Value = 13 Then
                    IsInvoice = False
                    .Fields("IsInvoice").Value = False
                Else
                    .Fields("IsInvoice").Value = IsInvoice
                End If

                .Update()
                Text = TAccounts06(0) & " ..." & CN

            ElseIf Sam = 2 Or Sam = 3 Then
                '--------------------------------------------------------------------------
                T_UUID = DT2.Rows(X).Item("UUID").ToString
                ' S1 is reset here because it carries the NumOrder written on every row of this
                ' call, so MoveAC's join text in S1 does not survive.
                S1 = ""
                ' Codes 13 to 20 read items from Stock_G, limited to TypeE = ''. Code 8 reads
                ' Stock_G through the SDesc of its Stock_I row with Num -9 when one exists, and
                ' otherwise reads Stock_M by M_UUID.
                If Val(DT2.Rows(X).Item(S0 & "Code").ToString) >= 13 And Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 20 Then
                    S4 = "G_UUID"
                    S6 = "Stock_G"
                    S7 = " And TypeE = ''"
                ElseIf Val(DT2.Rows(X).Item(S0 & "Code").ToString) = 8 Then
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And I_UUID = '" & T_UUID & "'", "Stock_I", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" & T_UUID & "'", "Stock_I", DS)
                    End If
                    If DS.Tables("Stock_I").Rows.Count > 0 Then
                        S4 = "G_UUID"
                        S6 = "Stock_G"
                        S7 = " And TypeE = ''"
                        ' From here the item query uses the linked SDesc value. NumInv on every
                        ' row still holds the entry's own UUID.
                        T_UUID = DS.Tables("Stock_I").Rows(0).Item("SDesc").ToString
                    Else
                        S4 = "M_UUID"
                        S6 = "Stock_M"
                        S7 = ""
                    End If
                    DS.Tables("Stock_I").Clear()
                End If
                '...............................................................................................
                If Val(DT2.Rows(X).Item(S0 & "Code").ToString) >= 13 And Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 17 _
                And Checks(7) = True Then
                    ' Code 8 never passes this test, so T_UUID is still the entry's own UUID here
                    ' and the NumOrder read matches the one Sam 1 does.
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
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
                '--------------------------------------------------------------------------
                If Old = True Then
                    ' The item query joins S6, S4, T_UUID and S7 and orders by Num so item rows
                    ' keep their stored order. The rows land in the DS table named by S6.
                    Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & T_UUID & "'" & S7 & " Order By [Num]", S6, DS)
                Else
                    Read_To_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & T_UUID & "'" & S7 & " Order By [Num]", S6, DS)
                End If
                '---------------------------------------------------
                S4 = "Total"
                ' From here S4 and S5 name the Total and UPrice columns of the item rows, not
                ' query pieces.
                S5 = "UPrice"
                '---------------------------------------------------
                '---------------------------------------------------
                If DS.Tables(S6).Rows.Count = 0 And Check03.Checked = False Then
                    ' Sam 2 is called only with Check03 checked, so this block is reached only
                    ' from Sam 3. An entry with no item rows still gets one plain row with its
                    ' full amount, and Rased still moves by it.
                    .AddNew()
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(X).Item(S0 & "UUID").ToString
                    .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                    ' NOrder reuses the S1 found above rather than reading Stock_F again.
                    .Fields("NOrder").Value = S1
                    .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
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
                        Rased = Rased + (Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)) * R1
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
                        .Fields("SRased").Value = BalanceType2(2)
                    ElseIf Rased < 0 Then
                        .Fields("SRased").Value = BalanceType2(3)
                    End If
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X).Item(S0 & "Name").ToString
                    ' Unlike the Sam 1 row, NoteA here is always the S0 & "Note" column, even when
                    ' it is empty.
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
                        .Fields("SendS").Value = BalanceType2(0)
                    Else
                        .Fields("SendS").Value = BalanceType2(1)
                    End If
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    ' TDate stays empty here, because only Sam 1 reads ACC_K.
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = DT2.Rows(X).Item("Type").ToString
                    .Fields("SNumInv").Value = DT2.Rows(X).Item("SNumInv").ToString
                    If DT2.Rows(X).Item("NumDoc").ToString <> "" Then
                        List2.SelectedIndex = List2.FindString(.Fields("SNumInv").Value)
                        .Fields("SNumInv").Value = EnNoInv.Items(List2.SelectedIndex)
                    End If
                    .Fields("SNumDoc").Value = DT2.Rows(X).Item("SNumDoc").ToString
                    .Fields("NumDoc").Value = DT2.Rows(X).Item("NumDoc").ToString
                    .Fields("E_NumInv").Value = DT2.Rows(X).Item("E_NumInv").ToString
                    .Fields("IsView").Value = IsView
                    ' IsInvoice is stored as MoveAC set it; this block has no Code 13 step.
                    .Fields("IsInvoice").Value = IsInvoice
                    .Update()
                    Text = TAccounts06(0) & " ..." & CN
                End If
                '---------------------------------------------------
                '---------------------------------------------------
                For S = 0 To DS.Tables(S6).Rows.Count - 1
                    ' Each item row gives one row with Detail True. The header fields repeat the
                    ' entry's values, so item rows carry the same NumInv, NumRec, Code and Date as
                    ' their entry.
                    .AddNew()
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(X).Item(S0 & "UUID").ToString
                    .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                    .Fields("NOrder").Value = S1
                    .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
                    .Fields("Code").Value = DT2.Rows(X).Item(S0 & "Code").ToString
                    .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString
                    '-------------------------------------------------------------
                    '-------------------------------------------------------------
                    If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                        ' Sam 2 item rows carry zero amounts and leave Rased alone, because the
                        ' header row written by Sam 1 already carried the entry. Sam 3 posts each
                        ' item Total on the side the entry used: Maden when E_Maden > 0, otherwise
                        ' Daen. Rased moves per item, so it ends at the sum of item Totals, not at
                        ' E_Maden or E_Daen. Example: items of 100 and 50 on a Maden entry give
                        ' Rased +100, then +150.
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        ElseIf Sam = 3 Then
                            If Val(DT2.Rows(X).Item("E_Maden").ToString) > 0 Then
                                .Fields("Daen").Value = 0
                                Rased = Rased + Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                                .Fields("Maden").Value = Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                            Else
                                .Fields("Maden").Value = 0
                                Rased = Rased - Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                                .Fields("Daen").Value = Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                            End If
                        End If
                        ' In the same currency the item's UPrice and Total are copied as stored.
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                        .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(S).Item(S5).ToString)
                        .Fields("Total").Value = Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                    Else
                        ' Example: an item Total of 200 with R1 0.5 under Sam 3 adds 100 to Rased.
                        ' With SMoney index 0 the row stores 200 in the entry's currency; any
                        ' other index stores 100 in the chosen currency.
                        R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item(S0 & "UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                        If Sam = 2 Then
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                        ElseIf Sam = 3 Then
                            If Val(DT2.Rows(X).Item("E_Maden").ToString) > 0 Then
                                Rased = Rased + Val(DS.Tables(S6).Rows(S).Item(S4).ToString) * R1
                                If SMoney.SelectedIndex = 0 Then
                                    .Fields("Daen").Value = 0
                                    .Fields("Maden").Value = Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                                Else
                                    .Fields("Daen").Value = 0
                                    .Fields("Maden").Value = Math.Round(Val(DS.Tables(S6).Rows(S).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            Else
                                Rased = Rased - Val(DS.Tables(S6).Rows(S).Item(S4).ToString) * R1
                                If SMoney.SelectedIndex = 0 Then
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                                Else
                                    .Fields("Maden").Value = 0
                                    .Fields("Daen").Value = Math.Round(Val(DS.Tables(S6).Rows(S).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            End If
                        End If
                        ' With SMoney index 0, item rows keep the entry's currency, rate and
                        ' unconverted UPrice and Total. Otherwise UPrice and Total are scaled by
                        ' R1 and rounded to Users_Digits.
                        If SMoney.SelectedIndex = 0 Then
                            .Fields("Money").Value = DT2.Rows(X).Item("E_Money").ToString
                            .Fields("SolM").Value = DT2.Rows(X).Item("E_SolM").ToString
                            .Fields("UPrice").Value = Val(DS.Tables(S6).Rows(S).Item(S5).ToString)
                            .Fields("Total").Value = Val(DS.Tables(S6).Rows(S).Item(S4).ToString)
                        Else
                            .Fields("Money").Value = SMoney.Text
                            .Fields("SolM").Value = Val(SolM.Text)
                            .Fields("UPrice").Value = Math.Round(Val(DS.Tables(S6).Rows(S).Item(S5).ToString) * R1, Users_Digits)
                            .Fields("Total").Value = Math.Round(Val(DS.Tables(S6).Rows(S).Item(S4).ToString) * R1, Users_Digits)
                        End If
                    End If
                    ' Sam 2 item rows keep Rased 0 and an empty SRased because they do not move
                    ' the balance. Sam 3 rows show the balance after each item.
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Sam = 3 Then
                        If Rased > 0 Then
                            .Fields("SRased").Value = BalanceType2(2)
                        ElseIf Rased < 0 Then
                            .Fields("SRased").Value = BalanceType2(3)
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
                    ' Detail True sets item rows apart from ledger and opening rows, which are
                    ' written with Detail False.
                    .Fields("Detail").Value = True
                    .Fields("Stock").Value = ""
                    .Fields("SGroup").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = ""
                    ' NameI, Note and Qty come from the item row for both Stock_G and Stock_M.
                    .Fields("NameI").Value = DS.Tables(S6).Rows(S).Item("Name").ToString
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = ""
                    .Fields("Note").Value = DS.Tables(S6).Rows(S).Item("Note").ToString
                    .Fields("Mensure").Value = ""
                    .Fields("Color").Value = ""
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = DS.Tables(S6).Rows(S).Item("Qty").ToString
                    If DT2.Rows(X).Item("Send").ToString Then
                        .Fields("SendS").Value = BalanceType2(0)
                    Else
                        .Fields("SendS").Value = BalanceType2(1)
                    End If
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    ' SType, SNumInv, SNumDoc, NumDoc and E_NumInv are blank or zero on item rows
                    ' and are filled only on ledger rows.
                    .Fields("SType").Value = 0
                    .Fields("SNumInv").Value = ""
                    .Fields("SNumDoc").Value = ""
                    .Fields("NumDoc").Value = ""
                    .Fields("E_NumInv").Value = 0
                    .Fields("IsView").Value = IsView
                    ' Item rows written by this loop always store IsInvoice False, whatever the
                    ' shared flag holds.
                    .Fields("IsInvoice").Value = False
                    ' Only Stock_G rows carry stock, group, item code, type, serial, discount, VAT
                    ' and dates. Stock_M rows keep the blank defaults set above.
                    If S6 = "Stock_G" Then
                        .Fields("Stock").Value = DS.Tables(S6).Rows(S).Item("Stock").ToString
                        .Fields("SGroup").Value = DS.Tables(S6).Rows(S).Item("SGroup").ToString
                        .Fields("NumCodeI").Value = DS.Tables(S6).Rows(S).Item("NumCode").ToString
                        .Fields("CodeI").Value = DS.Tables(S6).Rows(S).Item("Code").ToString
                        .Fields("Type").Value = DS.Tables(S6).Rows(S).Item("Type").ToString
                        .Fields("Serial").Value = DS.Tables(S6).Rows(S).Item("Serial").ToString
                        .Fields("Mensure").Value = DS.Tables(S6).Rows(S).Item("Mensure").ToString
                        .Fields("Color").Value = DS.Tables(S6).Rows(S).Item("Color").ToString
                        .Fields("Discount").Value = DS.Tables(S6).Rows(S).Item("Discount").ToString
                        .Fields("VAT").Value = DS.Tables(S6).Rows(S).Item("VAT").ToString
                        ' If Date1 or Date2 fails to convert, Resume Next skips the write and the
                        ' empty value set above stays.
                        .Fields("Date1").Value = CDate(DS.Tables(S6).Rows(S).Item("Date1").ToString)
                        .Fields("Date2").Value = CDate(DS.Tables(S6).Rows(S).Item("Date2").ToString)
                    End If
                    .Update()
                    Text = TAccounts06(0) & " ..." & CN
                Next
                ' The item rows are cleared after the loop, so the table named in S6 is empty when
                ' the next entry is expanded.
                DS.Tables(S6).Clear()
                '-----------------------------------------------
            End If
        End With

    End Sub
    '====================================================================================
    Private Sub MoveAC()
        ' With Resume Next, a failing query or field write skips only that statement. The run
        ' still reaches the end, where it closes dbTemp and restores the cursor.
        On Error Resume Next

        ' Snapshot of the options: Checks(0) is Check02, Checks(1) is Check03, Checks(2) is
        ' Check05, and Checks(3+k) is List3 item k. Add_To_Ti reads Checks(7) and Checks(19), so
        ' reordering List3 changes which options those tests see.
        Checks(0) = Check02.Checked
        Checks(1) = Check03.Checked
        Checks(2) = Check05.Checked
        For k = 0 To List3.Items.Count - 1
            Checks(3 + k) = List3.GetItemChecked(k)
        Next
        '------------------------------------------
        IsView = False
        ' The wait cursor stays until the end of the run, including any archive pass.
        Cursor = Cursors.WaitCursor
        ' An empty LastInv makes the first ledger row count as a new document.
        LastInv = ""
        ' The temp database is closed if still open, so each run reopens Temp.mdb.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        ' Jet 4.0 opens Temp.mdb in the Temp folder under the application's startup path.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Each run writes into a newly created table in Temp.mdb.
        TTi = Get_TableName()
        ' TTi gets a fresh name from Get_TableName and Create_Tables builds it with layout 2. The
        ' archive pass builds a second table the same way.
        Create_Tables(TTi, 2)
        '------------------------------------------
        S3 = ""
        '...........................................................................................................................................
        CN = 0
        ' The running total starts from the account's FRased, rounded to Users_Digits.
        Rased = Math.Round(FRased, Users_Digits)
        ' With DatabaseType 1 the ledger columns are read through the ACC_D_E. prefix in S0. Every
        ' Code, UUID, Name and Note read uses S0.
        If DatabaseType = 1 Then
            S0 = "ACC_D_E."
        Else
            S0 = ""
        End If
        '..................................................................................................
        If Check09.Checked = True Then
            ' Check09 also discards FRased, so the statement starts from zero.
            Rased = 0
        End If
        '..................................................................................................
        If Users_Check(36) = False Then
            ' DatabaseType 1 compares booleans and dates as Jet literals. Other types compare
            ' quoted text such as 'False'.
            If DatabaseType = 1 Then
                S3 = S3 & " And ACC_D_E.SP = False"
            Else
                S3 = S3 & " And ACC_D_E.SP = 'False'"
            End If
        End If
        ' The currency filter applies only with Check01 checked and a specific currency chosen,
        ' not with index 0.
        If Check01.Checked = True And SMoney.SelectedIndex > 0 Then
            ' Each typed value has its quotes doubled so it stays one SQL string literal. Example:
            ' a'b becomes 'a''b'.
            S3 = S3 & " And E_Money = '" & SMoney.Text.Replace("'", "''") & "'"
        End If
        ' A chosen NameD limits the statement to that one part name.
        If NameD.Text <> "" Then
            S3 = S3 & " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"
        End If
        ' With no Filter_Parts(2) value and Check04 unchecked, only entries of the user's part, or
        ' with no part, are kept. Check04 removes the part limit entirely.
        If Filter_Parts(2) = "" And Check04.Checked = False Then
            S3 = S3 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        ElseIf Check04.Checked = False Then
            ' Filter_Parts(2) is appended as it stands, so it has to begin with its own joining
            ' operator, as the other fragments begin with " And".
            S3 = S3 & Filter_Parts(2)
        End If
        If Note1.Text.Trim <> "" Then
            ' Like with % on both sides matches Note1 anywhere in E_Note; the Note2 test excludes
            ' its text in the same way.
            S3 = S3 & " And E_Note Like '%" & Note1.Text.Trim.Replace("'", "''") & "%'"
        End If
        If Note2.Text.Trim <> "" Then
            S3 = S3 & " And E_Note Not Like '%" & Note2.Text.Trim.Replace("'", "''") & "%'"
        End If
        ' With Check06 unchecked, entries whose E_Maden + E_Daen is zero are dropped.
        If Check06.Checked = False Then
            S3 = S3 & " And (E_Maden + E_Daen) <> 0"
        End If
        If Check07.Checked = False Then
            ' With Check07 unchecked only entries whose Send is True are kept, using the same
            ' literal rule as the SP test.
            If DatabaseType = 1 Then
                S3 = S3 & " And [Send] = True"
            Else
                S3 = S3 & " And [Send] = 'True'"
            End If
        End If
        ' An unchecked List1 or List2 item excludes that NoInvE or NoInv. An unchecked List4 item
        ' at index i excludes SNoName equal to i as text, so List4 order must match the stored
        ' SNoName values.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                S3 = S3 & " And [NoInvE] <> '" & List1.Items(i).ToString.Replace("'", "''") & "'"
            End If
        Next
        '---------------------------------------------------------------------------------------------------------------------------------------------
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                S3 = S3 & " And [NoInv] <> '" & List2.Items(i).ToString.Replace("'", "''") & "'"
            End If
        Next
        '--------------------------------------------------------------------------------------------------------------------
        For i = 0 To List4.Items.Count - 1
            If List4.GetItemChecked(i) = False Then
                S3 = S3 & " And [SNoName] <> '" & i & "'"
            End If
        Next
        '................................................................................................
        If RMoney.Text <> "" Then
            ' A typed RMoney keeps only entries with exactly that E_RMoney.
            S3 = S3 & " And E_RMoney = '" & RMoney.Text.Replace("'", "''") & "'"
        End If
        ' MainAC comes from ACC_B NoName. When it is true, the prefix match takes every account
        ' code starting with SCode. Example: 12 matches 12, 1201 and 125.
        If MainAC = True Then
            S8 = " And [CCode] Like '" & SCode.Text.Replace("'", "''") & "%'"
            S9 = "[CCode] Like '" & SCode.Text.Replace("'", "''") & "%'"
        Else
            ' Without MainAC, CCode must equal SCode exactly.
            S8 = " And [CCode] = '" & SCode.Text.Replace("'", "''") & "'"
            S9 = "[CCode] = '" & SCode.Text.Replace("'", "''") & "'"
        End If
        ' S1, S3, S8 and S9 are built once and reused by the archive pass below.
        S1 = " [ACC_D_E] INNER JOIN [ACC_A] ON ACC_D_E.E_Code = ACC_A.Code "
        '--------------------------------------------------------------------------------------------------------------------
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        '...........................................................join................................................................
        If DatabaseType = 1 Then
            ' The LastInv logic compares each row only with the one before it, so document
            ' grouping depends on this Order By.
            Read_To_DataTable("Select * From" & S1 & "WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
        Else
            ' Other database types compare E_Date with quoted text in the R_Date format instead of
            ' #-delimited Jet literals.
            Read_To_DataTable("Select * From" & S1 & "WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
        End If
        '...........................................................join................................................................

        If Check09.Checked = False Then
            ' DT1 uses the same join and S3 options, but S9 in place of S8 and no date bounds, so
            ' it covers the account's whole history.
            Read_To_DataTable("Select * From" & S1 & "WHERE " & S9 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT1)
            If DT2.Rows.Count > 0 Then
                For X = 0 To DT1.Rows.Count - 1
                    ' The opening balance adds every matching entry dated before the first row in
                    ' the range. DT1 and DT2 use the same filters, and DT2 is ordered by E_Date,
                    ' so these are the entries before FDate. The Exit For relies on DT1 also being
                    ' sorted by E_Date.
                    If CDate(DT1.Rows(X).Item("E_Date").ToString) < CDate(DT2.Rows(0).Item("E_Date").ToString) Then
                        ' The conversion follows Add_To_Ti: the same currency adds E_Maden minus
                        ' E_Daen as stored, and any other currency scales it by Find_SolM with Old
                        ' False. Example: a net 50 with R1 2 adds 100.
                        If DT1.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + Val(DT1.Rows(X).Item("E_Maden").ToString) - Val(DT1.Rows(X).Item("E_Daen").ToString)
                        Else
                            R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(X).Item("E_Money").ToString, tMoney, False, DT1.Rows(X).Item(S0 & "UUID").ToString, Val(DT1.Rows(X).Item("E_SolM").ToString))
                            Rased = Rased + (Val(DT1.Rows(X).Item("E_Maden").ToString) - Val(DT1.Rows(X).Item("E_Daen").ToString)) * R1
                        End If
                    Else
                        Exit For
                    End If
                    ' DoEvents keeps the window responsive during long loops, and the title shows
                    ' the row count CN.
                    Application.DoEvents()
                Next
            ElseIf DT1.Rows.Count > 0 Then
                ' When the range has no rows, this sums everything up to TDate. The single opening
                ' row written below then carries the balance at the end of the period.
                For X = 0 To DT1.Rows.Count - 1
                    ' Entries dated after TDate end the loop; because DT1 is sorted by date, no
                    ' later row could count.
                    If CDate(DT1.Rows(X).Item("E_Date").ToString) <= TDate.Value Then
                        If DT1.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + Val(DT1.Rows(X).Item("E_Maden").ToString) - Val(DT1.Rows(X).Item("E_Daen").ToString)
                        Else
                            R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(X).Item("E_Money").ToString, tMoney, False, DT1.Rows(X).Item(S0 & "UUID").ToString, Val(DT1.Rows(X).Item("E_SolM").ToString))
                            Rased = Rased + (Val(DT1.Rows(X).Item("E_Maden").ToString) - Val(DT1.Rows(X).Item("E_Daen").ToString)) * R1
                        End If
                    Else
                        Exit For
                    End If
                    Application.DoEvents()
                Next
            End If
            ' DT1 is cleared once the sum is done, because the walk below uses only DT2.
            DT1.Clear()
            '................................................................................
            If Rased <> 0 Then Add_To_Ti(0, 0, False)
        End If
        '.........................................................
        For h = 0 To DT2.Rows.Count - 1

            ' Codes up to 7 and codes 10 to 12 are always a single ledger row. Item expansion
            ' applies only to other codes, and only when Check02 is checked.
            If Val(DT2.Rows(h).Item(S0 & "Code").ToString) <= 7 Then
                ' Plain rows set IsInvoice False first, so the field does not keep a value left by
                ' an earlier document.
                IsInvoice = False
                Add_To_Ti(1, h, False)
            ElseIf Val(DT2.Rows(h).Item(S0 & "Code").ToString) >= 10 And Val(DT2.Rows(h).Item(S0 & "Code").ToString) <= 12 Then
                IsInvoice = False
                Add_To_Ti(1, h, False)
            ElseIf Check02.Checked = False Then
                IsInvoice = False
                Add_To_Ti(1, h, False)
            ElseIf Check03.Checked = True Then
                ' A row whose UUID differs from LastInv is a document's first row and gets IsView
                ' and IsInvoice True; later rows of the same document get both False. Example:
                ' rows A Num 1, A Num 2 and B Num 1 give True, False, True.
                If LastInv = DT2.Rows(h).Item(S0 & "UUID").ToString Then
                    IsView = False
                    IsInvoice = False
                Else
                    IsView = True
                    IsInvoice = True
                End If
                ' A first row with Num above 2 is still marked as shown, but it is not flagged as
                ' an invoice and gets no item rows below.
                If Val(DT2.Rows(h).Item("Num").ToString) > 2 Then
                    IsInvoice = False
                End If
                ' With Check03 the entry row is written first. The zero-amount Sam 2 item rows
                ' follow only on a document's first row with Num 1 or 2.
                Add_To_Ti(1, h, False)
                If LastInv <> DT2.Rows(h).Item(S0 & "UUID").ToString And Val(DT2.Rows(h).Item("Num").ToString) <= 2 Then
                    Add_To_Ti(2, h, False)
                End If
                ' LastInv is updated after the Add_To_Ti calls, so the test on the next row
                ' compares against this one.
                LastInv = DT2.Rows(h).Item(S0 & "UUID").ToString
            ElseIf Check03.Checked = False Then
                If LastInv = DT2.Rows(h).Item(S0 & "UUID").ToString Then
                    IsView = False
                    IsInvoice = False
                Else
                    ' Without Check03, IsInvoice is never set True in this branch, so these rows
                    ' store False.
                    IsView = True
                    IsInvoice = False
                End If
                ' Without Check03, a document's first row with Num up to 2 is replaced by Sam 3
                ' item rows that carry the amounts. Every other row of that document is a plain
                ' Sam 1 row.
                If LastInv <> DT2.Rows(h).Item(S0 & "UUID").ToString And Val(DT2.Rows(h).Item("Num").ToString) <= 2 Then
                    Add_To_Ti(3, h, False)
                Else
                    Add_To_Ti(1, h, False)
                End If
                LastInv = DT2.Rows(h).Item(S0 & "UUID").ToString
            End If

            Application.DoEvents()
        Next
        ' DT2 is emptied so the archive pass starts with a clear table.
        DT2.Clear()
        ' Closing TDataRc ends appends to TTi; the archive pass reopens it on TTi1.
        TDataRc.Close()
        ' TTi1 is emptied here and set again only when an archive table is created, so it stays
        ' empty after a run without archive rows.
        TTi1 = ""
        ' Checks(2) held Check05 during the walk. It is now False and becomes True only after
        ' archive rows have been renumbered.
        Checks(2) = False
        '----------------------------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------------------
        If Check05.Checked = True Then
            ' CO counts archives whose connection succeeded. The archive table is created for the
            ' first of them.
            Dim CO As Integer = 0
            ' The loop starts at 1, so DataBasesList(0) is not read here.
            For n = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(n)
                ' Each archive starts CN, Rased and LastInv afresh and gets no opening row, so
                ' Rased in archive rows sums only that archive's rows in the range.
                CN = 0
                Rased = 0
                LastInv = ""
                ' S1 is set again because Add_To_Ti overwrote it with a NumOrder value during the
                ' previous walk.
                S1 = " [ACC_D_E] INNER JOIN [ACC_A] ON ACC_D_E.E_Code = ACC_A.Code "
                '............................................
                OldGeneralConnection(LastDatabase, False)
                '............................................
                If PassGo = True Then
                    '-------------------------------------
                    If CO = 0 Then
                        ' The table is created only once; every later archive appends to the same
                        ' TTi1.
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    '-------------------------------------
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    '...........................................................join................................................................
                    If DatabaseType = 1 Then
                        ' The same date range, S8 and S3 filters as the main pass, read through
                        ' the archive connection.
                        Read_To_Old_DataTable("Select * From" & S1 & "WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
                    Else
                        Read_To_Old_DataTable("Select * From" & S1 & "WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], ACC_D_E.Number, [Num]", DT2)
                    End If
                    '...........................................................join................................................................
                    For X = 0 To DT2.Rows.Count - 1
                        ' The dispatch matches the main walk, but with Old True so every lookup
                        ' inside Add_To_Ti reads the archive.
                        If Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 7 Then
                            IsInvoice = False
                            Add_To_Ti(1, X, True)
                        ElseIf Val(DT2.Rows(X).Item(S0 & "Code").ToString) >= 10 And Val(DT2.Rows(X).Item(S0 & "Code").ToString) <= 12 Then
                            IsInvoice = False
                            Add_To_Ti(1, X, True)
                        ElseIf Check02.Checked = False Then
                            IsInvoice = False
                            Add_To_Ti(1, X, True)
                        ElseIf Check03.Checked = True Then
                            If LastInv = DT2.Rows(X).Item(S0 & "UUID").ToString Then
                                IsView = False
                                IsInvoice = False
                            Else
                                IsView = True
                                IsInvoice = True
                            End If
                            If Val(DT2.Rows(X).Item("Num").ToString) > 2 Then
                                IsInvoice = False
                            End If
                            Add_To_Ti(1, X, True)
                            If LastInv <> DT2.Rows(X).Item(S0 & "UUID").ToString And Val(DT2.Rows(X).Item("Num").ToString) <= 2 Then
                                Add_To_Ti(2, X, True)
                            End If
                            LastInv = DT2.Rows(X).Item(S0 & "UUID").ToString
                        ElseIf Check03.Checked = False Then
                            If LastInv = DT2.Rows(X).Item(S0 & "UUID").ToString Then
                                IsView = False
                                IsInvoice = False
                            Else
                                IsView = True
                                IsInvoice = False
                            End If
                            If LastInv <> DT2.Rows(X).Item(S0 & "UUID").ToString And Val(DT2.Rows(X).Item("Num").ToString) <= 2 Then
                                Add_To_Ti(3, X, True)
                            Else
                                Add_To_Ti(1, X, True)
                            End If
                            LastInv = DT2.Rows(X).Item(S0 & "UUID").ToString
                        End If
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    '-------------------------------------
                    CO += 1

                End If
                '............................................
                OldGSQLConnection.Close()
                ' Both archive connections are closed after every list entry, whether or not
                ' PassGo was set.
                OldAccessConnection.Close()
                '............................................
            Next
            '................................................................................
            If CO > 0 Then
                ' Number restarted at 1 in each archive, so all rows are renumbered 1..n in Date,
                ' then Number order. Example: two archives with Numbers 1 to 3 each become 1 to 6
                ' by date.
                CN = 1
                ' Checks(2) is True only when archive rows were written and renumbered.
                Checks(2) = True
                ' Sorting by Date and then Number keeps each archive's own order within a day
                ' while merging the archives.
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While TDataRc.EOF <> True
                    ' Only Number is rewritten; Rased and all other fields keep the values each
                    ' archive produced.
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN += 1
                End While
                TDataRc.Close()
            End If
            '----------------------------------------------------------------------------------------------------------------------------------
        End If
        '----------------------------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------------------
        Text = TAccounts06(0) & " ..."
        ' dbTemp is closed at the end of every run, which matches the reopen at the start of
        ' MoveAC.
        dbTemp.Close()
        Cursor = Cursors.Default

    End Sub
    '========================================================================================
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Read_TAccounts(6) is called before C_Labels, which reads TAccounts06.
        Read_TAccounts(6)
        '-----------------------------------------------------------------------------------------------
        C_Labels()
        '-------------------------------------
        Check04.Checked = Users_Check(17)
        ' Check04 lifts the part limit in MoveAC, so users without Users_Check(17) can neither see
        ' it checked nor change it.
        Check04.Enabled = Users_Check(17)
        '-------------------------------------
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        '-------------------------------------
        Read_PartName(NameD, "ACC_D", "NameD")
        ' Read_Money fills SMoney and LSolM side by side; their positions must match for the rate
        ' lookup.
        Read_Money(SMoney, LSolM)
        ' NumCode holds the text 0 until an account is loaded.
        NumCode = 0
        ' Add_List1 fills List1, List2 and EnNoInv. List2 and EnNoInv must keep matching positions
        ' for Add_To_Ti.
        Add_List1(List1, List2, EnNoInv, 1)
        '-------------------------------------
        SMoney.Items.Insert(0, TAccounts06(33))
        ' Inserting at 0 in both lists keeps them aligned. Index 0 has rate 1 and makes Add_To_Ti
        ' use the account's own currency.
        LSolM.Items.Insert(0, "1")
        ' SName starts empty, so an SCode with no match shows no name.
        SName.Text = ""
        ' SMoney starts on the index 0 caption before the account is loaded.
        SMoney.Text = TAccounts06(33)
        ' Assigning SCode raises TextChanged, which loads the account. It comes after SMoney is
        ' filled because the handler switches SMoney.
        SCode.Text = tCode
        ' The restore runs last because saved rows are read by position, which depends on the
        ' List3 and List1 counts already being filled.
        Restore_CmdOk_MouseDown()

    End Sub
    '========================================================================================
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click

        ' A new FrmANE12 is created for each click.
        Dim FrmAANE12 = New FrmANE12
        ' Tag takes MainAC from the last account lookup.
        FrmAANE12.Tag = MainAC
        ' LastDatabase is emptied because an earlier run's archive pass leaves the last archive
        ' name in it, and current-database rows must store an empty NumCode.
        LastDatabase = ""
        ' The form is disabled during MoveAC, because its DoEvents calls would otherwise let
        ' clicks reach the controls in the middle of a run.
        Enabled = False
        MoveAC()
        Enabled = True
        ' The globals tCode, tName and tCodeR take the account code, name and currency text shown
        ' when the run finished.
        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text
        ' These globals are set after MoveAC, because Add_To_Ti overwrites T_UUID while it runs.
        T_UUID = NumCode
        ' F_Date and T_Date keep the period the statement was built for.
        F_Date = FDate.Value
        T_Date = TDate.Value

        ' Users_Check(10) opens the viewer modeless; otherwise it opens as a modal dialog.
        If Users_Check(10) = True Then
            FrmAANE12.Show(Me)
        Else
            FrmAANE12.ShowDialog(Me)
        End If

    End Sub
    '========================================================================================
    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown

        ' Resume Next keeps one failed insert from stopping the others.
        On Error Resume Next
        MyBase.OnMouseDown(e)
        ' Only the right button saves; any other button does nothing here.
        If e.Button = MouseButtons.Right Then
            ' Each save replaces the whole option set: old -89 rows are deleted before the new
            ' rows are inserted.
            Cursor = Cursors.WaitCursor
            '--------------------------------------------------------------------------------------
            Data_POS_Delete("ACC_T", " Where [Number] = -89")
            '--------------------------------------------------------------------------------------
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 1, 0, '', 0, '" & Check01.Checked & "'")
            ' Num 1 to 8 hold Check01 to Check07 and then Check09, each stored as True or False
            ' text in Note.
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 7, 0, '', 0, '" & Check07.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, 8, 0, '', 0, '" & Check09.Checked & "'")
            '...................................................................................................................................
            For i = 0 To List3.Items.Count - 1
                ' List3 items follow from Num 9. Example: 18 List3 items take Num 9 to 26.
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, " & i + 9 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next
            '....................................................................................................................................
            For i = 0 To List1.Items.Count - 1
                ' List1 numbering continues after List3, so with 18 List3 items List1 item 0 is
                ' saved as Num 27. Changing List3's item count shifts every List1 entry.
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-89, " & i + List3.Items.Count + 9 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Cursor = Cursors.Default
        End If

    End Sub
    '============================================================================================================================================================================
    Private Sub Restore_CmdOk_MouseDown()
        ' Resume Next lets missing rows or failed conversions leave a control as it is.
        On Error Resume Next

        ' Rows come back in Num order, so Rows(k) holds Num k+1 as long as every number was saved.
        DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -89 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            ' Row k holds Num k+1, and its Note text True or False converts to Boolean. If a list
            ' has more items than were saved, the missing rows fail, Resume Next skips them, and
            ' those items keep their current state.
            Check01.Checked = DS.Tables("ACC_T").Rows(0).Item("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2).Item("Note").ToString
            ' Check04 is restored only when the user may change it; otherwise the value set in
            ' Me_Load stays.
            If Users_Check(17) = True Then Check04.Checked = DS.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check05.Checked = DS.Tables("ACC_T").Rows(4).Item("Note").ToString
            Check06.Checked = DS.Tables("ACC_T").Rows(5).Item("Note").ToString
            Check07.Checked = DS.Tables("ACC_T").Rows(6).Item("Note").ToString
            Check09.Checked = DS.Tables("ACC_T").Rows(7).Item("Note").ToString
            '................................................................................................................................
            For i = 0 To List3.Items.Count - 1
                ' Example: List3 item 0 reads Rows(8), which is Num 9.
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 8).Item("Note").ToString)
            Next
            '................................................................................................................................
            For i = 0 To List1.Items.Count - 1
                ' With 18 List3 items, List1 item 0 reads Rows(26), which is Num 27.
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 8).Item("Note").ToString)
            Next

        End If
        ' This clears every table in DS, not only ACC_T.
        DS.Clear()

    End Sub
    '============================================================================================================================================================================
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Close()
    End Sub
    '=============================================================================================================================
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        ' Resume Next lets a failed read or conversion skip that step; the fields assigned before
        ' it are kept.
        On Error Resume Next

        If SCode.Text <> "" Then
            ' Check_Account(1) appends a further condition to the ACC_B lookup, so a code outside
            ' it counts as no match.
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & SCode.Text.Replace("'", "''") & "'" & Check_Account(1), "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' SMoney is switched to the account's currency so that SelectedIndexChanged puts
                ' that currency's rate into SolM. The rate is read into tSolM, then the user's
                ' pick is restored. tMoney ends holding the account's currency.
                tMoney = SMoney.Text
                tSolM = Val(SolM.Text)
                SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                tSolM = Val(SolM.Text)
                SMoney.Text = tMoney
                tMoney = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                ' Users_Check(16) leaves the account's currency selected.
                If Users_Check(16) = True Then SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                ' FRased is zeroed first, so a value that fails CDbl leaves 0 instead of the
                ' previous account's balance.
                FRased = 0
                FRased = CDbl(DS.Tables("ACC_B").Rows(0).Item("FRased").ToString)
                SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' NumCode takes the account's UUID, which CmdOk_Click later hands on.
                NumCode = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                ' The NoName text converted to Boolean gives MainAC, which switches the CCode
                ' filter to a prefix match.
                MainAC = DS.Tables("ACC_B").Rows(0).Item("NoName").ToString
                ' OK is enabled only when the code matches an ACC_B row under the Check_Account(1)
                ' condition.
                CmdOk.Enabled = True
            Else
                ' With no match, the name, UUID and FRased are cleared and OK is disabled.
                SName.Text = ""
                NumCode = ""
                CmdOk.Enabled = False
                FRased = 0
            End If
            ' The ACC_B rows are cleared so DS holds no account rows between lookups.
            DS.Tables("ACC_B").Clear()
        Else
            ' An empty code clears the same state as a code with no match.
            SName.Text = ""
            NumCode = ""
            CmdOk.Enabled = False
            FRased = 0
        End If

    End Sub
    '=========================================================================================================================================================================================
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown

        On Error Resume Next

        ' F4 opens FrmALE04 only when Users_EmpChk(71) is set.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim FrmALE04 = New FrmALE04
            ' tCode and tName are set from the form before the dialog opens.
            tCode = SCode.Text
            tName = SName.Text
            ' ShowDialog's DialogResult is stored as its integer in the shared i.
            i = FrmALE04.ShowDialog(Me)
            ' Results 1 and 6 are DialogResult OK and Yes. Column 1 of the current row goes into
            ' SCode, which triggers the account lookup.
            If i = 1 Or i = 6 Then
                SCode.Text = FrmALE04.DG.Item(1, FrmALE04.DG.CurrentRow.Index).Value
            End If
        End If

    End Sub
    '================================================================================
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The rate at the same position in LSolM becomes SolM. Setting SolM.Text then runs
        ' SolM_TextChanged, which turns a zero rate into 1.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    '================================================================================
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' An empty, non-numeric or zero rate becomes 1, so amounts multiplied by SolM never
        ' collapse to zero. Setting Text raises the event once more, which then sees 1 and stops.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    '================================================================================
    Private Sub Check02_CheckedChanged(sender As Object, e As EventArgs) Handles Check02.CheckedChanged
        ' Check03 follows Check02 on every change, but it can still be cleared on its own
        ' afterwards.
        Check03.Checked = Check02.Checked
    End Sub
    '*******************************************************************************************************
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown, List3.MouseDown, List4.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Shift+left click on List1, List3 or List4 goes to Change_CheckedListBox. List2 is
            ' not wired to this handler.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

End Class
