' Builds an account statement for the account typed in SCode over the FDate–TDate range and writes
' it row by row into a table in a temporary .mdb database, then opens FrmANE11 to show it. MoveAC
' turns the form's options into SQL filters and can sum an opening balance from earlier ledger
' entries. It then walks the ACC_D_E entries in date order, calling Add_To_Ti once or twice per
' entry to append rows through the shared TDataRc recordset. The running balance is kept in Rased
' and the row counter in CN; MoveAC resets both and Add_To_Ti advances them, so rows must be added
' in the order they are to be numbered and balanced. With Check06 the pass repeats over each
' archive database into a second table, which is then renumbered by date. A right-click on CmdOk
' saves the option checkboxes and lists to ACC_T rows with Number -90, and the form restores them
' on load.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Win32
''' <summary>
''' The fields below are working state for one statement run. MoveAC sets them before each pass and
''' Add_To_Ti reads and advances them, so Add_To_Ti depends on MoveAC having prepared them first.
''' </summary>
Public Class FrmAAE11
    ''' <summary>
    ''' Holds the account's own date, read from the ACC_A "Date" column in SCode_TextChanged. When
    ''' Check05 is ticked, MoveAC copies it into FDate as the start of the range.
    ''' </summary>
    Private DDT As Date
    ''' <summary>
    ''' CN is the running row number written to each appended row's Number column; MoveAC resets it
    ''' to 0 before each pass and Add_To_Ti increments it. i is a loop index shared by several
    ''' methods, and SCode_KeyDown and CCode_KeyDown also use it to hold a dialog result.
    ''' </summary>
    Private CN, i As Integer
    ''' <summary>
    ''' Scratch DataSet for one-off lookups (Stock_F, Stock_G, Stock_M, Stock_I, ACC_K, ACC_A,
    ''' ACC_T). Each lookup reads row 0 or walks the rows and then clears that table before the next
    ''' lookup with the same name.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Rased is the running balance in the currency chosen in SMoney. Each entry adds its Maden
    ''' minus Daen, or the reverse for the CodeD side, so a positive value means Maden exceeds Daen.
    ''' R1 is the latest multiplier from Find_SolM, applied to amounts whose currency differs from
    ''' SMoney.
    ''' </summary>
    Private Rased, R1 As Double
    ''' <summary>
    ''' DT1 holds the account's matching entries with no date limit and is used only for the opening
    ''' balance. DT2 holds the entries inside the date range; Add_To_Ti reads DT2 row X.
    ''' </summary>
    Private DT1, DT2 As New DataTable
    ''' <summary>
    ''' Hidden list kept parallel to SMoney. SMoney_SelectedIndexChanged copies SMoney's index into
    ''' it, and Me_Load inserts "1" at index 0 to match the extra first SMoney item.
    ''' </summary>
    Private LSolM As New ListBox
    ''' <summary>
    ''' Filled by Add_List1 together with List1 and List2. Add_To_Ti reads the item at List2's
    ''' matching index, so this list must hold, at each index, the counterpart of List2's item.
    ''' </summary>
    Private EnNoInv As New ComboBox
    ''' <summary>
    ''' NumCode is the UUID of the account found in SCode_TextChanged and is passed on through
    ''' T_UUID. LastInv is the UUID of the previous entry handled, so only the first line of each
    ''' invoice gets the invoice expansion.
    ''' </summary>
    Private NumCode, LastInv As String
    ''' <summary>
    ''' Empty for the current database and set to each archive's name during the Check06 pass. Every
    ''' Sam 1 to 5 row stores it in its NumCode column, which tells archive rows from current ones.
    ''' </summary>
    Private LastDatabase As String = ""
    ''' <summary>
    ''' Recordset on whichever temp table MoveAC last opened with Open_Rec. Add_To_Ti appends to it
    ''' without knowing which table that is.
    ''' </summary>
    Private TDataRc As Recordset = New Recordset
    ''' <summary>
    ''' IsView and IsInvoice are set by MoveAC just before each Add_To_Ti call and copied into the
    ''' row. MainAC comes from the account's NoName column; when it is True, the account code is
    ''' matched as a prefix (Like "code*"), otherwise exactly.
    ''' </summary>
    Private IsView, IsInvoice, MainAC As Boolean
    ''' <summary>
    ''' Scratch strings for SQL fragments. Add_To_Ti overwrites S1 and S4 to S7 as its own working
    ''' values, while MoveAC reads only S3, S8 and S9 after its first Add_To_Ti call, so that reuse
    ''' leaves MoveAC's filters intact.
    ''' </summary>
    Dim S1, S2, S3, S4, S5, S6, S7, S8, S9 As String

    ''' <summary>
    ''' Fills captions from TAccounts05. The order of List3 items matters, because MoveAC maps List3
    ''' position n to Checks(n + 3) and the saved ACC_T rows follow the same positions.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAccounts05(0) & " ..."
        Me.Label3.Text = TAccounts05(1) & " : "
        Me.Label2.Text = TAccounts05(2) & " : "
        Me.Label8.Text = TAccounts05(3) & " : "
        Me.Label7.Text = TAccounts05(4) & " : "
        Me.Label5.Text = TAccounts05(5) & " : "
        Me.Label4.Text = TAccounts05(6) & " : "
        Me.Label10.Text = TAccounts05(52) & " : "
        Me.Label9.Text = TAccounts05(53) & " : "
        Me.GroupBox2.Text = " " & TAccounts05(7) & " "
        Me.GroupBox3.Text = " " & TAccounts05(8) & " "
        Me.GroupBox4.Text = " " & TAccounts05(9) & " "
        Me.Check01.Text = TAccounts05(10)
        Me.Check02.Text = TAccounts05(11)
        Me.Check03.Text = TAccounts05(12)
        Me.Check04.Text = TAccounts05(13)
        ' List3 gets 18 items in the order TAccounts05 14–23, then 45–47, then 24–28. So position
        ' 4 (TAccounts05(18)) feeds Checks(7) and position 16 (TAccounts05(27)) feeds Checks(19),
        ' both read in Add_To_Ti; reordering these adds changes which option drives which
        ' behaviour.
        Me.List3.Items.Clear()
        For i = 14 To 23
            Me.List3.Items.Add(TAccounts05(i))
        Next
        Me.List3.Items.Add(TAccounts05(45))
        Me.List3.Items.Add(TAccounts05(46))
        Me.List3.Items.Add(TAccounts05(47))
        For i = 24 To 28
            Me.List3.Items.Add(TAccounts05(i))
        Next
        Me.Label1.Text = TAccounts05(29) & " : "
        Me.Label6.Text = TAccounts05(30) & " : "
        Me.Check05.Text = TAccounts05(31)
        Me.Check06.Text = TAccounts05(32)
        Me.Check07.Text = TAccounts05(33)
        Me.Check08.Text = TAccounts05(34)
        Me.Check09.Text = TAccounts05(54)
        ' Button captions come from LCommand rather than TAccounts05.
        Me.CmdOk.Text = LCommand(68)
        Me.CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Appends rows for DT2 row X to TDataRc; Sam selects the row shape. 0 is the opening-balance
    ''' row. 1 is the entry's own line. 5 is like 1 but the note is prefixed with the name. 2 lists
    ''' invoice items with zero amounts. 3 lists invoice items whose totals carry the amount. 4 is
    ''' an entry where the account is on the CodeD side. Old routes lookups through the archive
    ''' readers. Every row written bumps CN and records the running Rased.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' With On Error Resume Next, a statement that raises an error is passed over and execution
        ' continues with the next one, up to and including Update.
        On Error Resume Next
        With TDataRc
            ' Sam 0 does not read DT2; it turns the opening Rased into one row dated FDate with
            ' Code 50 and blank or zero values elsewhere.
            If Sam = 0 Then 'First Record
                .AddNew()
                CN += 1
                !Number = CN
                !NumRec = 0
                !NumInv = ""
                !RecInv = ""
                !NOrder = ""
                !NoInv = ""
                !Code = 50
                !Date = FDate.Value
                !Maden = 0
                !Daen = 0
                !Rased = 0
                !SRased = ""
                ' The sign picks the column. For example, Rased = -120.456 with Users_Digits = 2
                ' gives Daen 120.46, SRased BalanceType2(3) and Rased 120.46. A zero balance
                ' leaves both columns at 0 and SRased empty.
                If Rased > 0 Then
                    !SRased = BalanceType2(2)
                    !Maden = Math.Round(Rased, Users_Digits)
                ElseIf Rased < 0 Then
                    !SRased = BalanceType2(3)
                    !Daen = Math.Round(Math.Abs(Rased), Users_Digits)
                End If
                !Rased = Math.Round(Math.Abs(Rased), Users_Digits)
                ' SMoney index 0 is the item inserted on load. It takes tMoney and tSolM, which
                ' SCode_TextChanged set from the account's own currency and that currency's SolM.
                If SMoney.SelectedIndex = 0 Then
                    !Money = tMoney
                    !SolM = tSolM
                Else
                    !Money = SMoney.Text
                    !SolM = Val(SolM.Text)
                End If
                !NumCode = ""
                !CodeA = SCode.Text
                !NameA = SName.Text
                !NoteA = TAccounts05(36)
                !CCode = ""
                !Customer = ""
                !RMoney = ""
                !SPart = Users_PartName
                !Detail = False
                !Stock = ""
                !SGroup = ""
                !NumCodeI = 0
                !CodeI = ""
                !NameI = ""
                !Type = ""
                !Serial = ""
                !Note = ""
                !Mensure = ""
                !Color = ""
                !Discount = 0
                !VAT = 0
                !Qty = 0
                !UPrice = 0
                !Total = 0
                !SendS = ""
                !Date1 = ""
                !Date2 = ""
                !TDate = ""
                !SType = 0
                !SNumInv = ""
                !SNumDoc = ""
                !NumDoc = ""
                !E_NumInv = 0
                !IsView = IsView
                !IsInvoice = False
                .Update()
                ' The caption shows CN as a progress count while rows are written.
                Me.Text = TAccounts05(0) & " ..." & CN

            ElseIf Sam = 1 Or Sam = 5 Then 'Main Record
                ' Sam 1 and 5 write one row per ledger line, copying its keys and adding its
                ' amounts to the running balance.
                .AddNew()
                CN += 1
                !Number = CN
                !NumRec = DT2.Rows(X).Item("NumB").ToString
                !NumInv = DT2.Rows(X).Item("UUID").ToString
                !RecInv = DT2.Rows(X).Item("NumRec").ToString
                ' Only for Code 13 to 17 and only when Checks(7) (List3 position 4) is on: NOrder
                ' is read from Stock_F by the entry's UUID. Old chooses the archive reader, so the
                ' lookup goes to the same database as DT2.
                If Val(DT2.Rows(X).Item("Code").ToString) >= 13 And Val(DT2.Rows(X).Item("Code").ToString) <= 17 And Checks(7) = True Then
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & !NumInv.Value.ToString.Replace("'", "''") & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & !NumInv.Value.ToString.Replace("'", "''") & "'", "Stock_F", DS)
                    End If
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        !NOrder = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
                    Else
                        !NOrder = ""
                    End If
                    ' Cleared so the next Stock_F lookup starts from an empty table.
                    DS.Tables("Stock_F").Clear()
                Else
                    !NOrder = ""
                End If
                !NoInv = DT2.Rows(X).Item("NoInvE").ToString
                !Code = DT2.Rows(X).Item("Code").ToString
                !Date = DT2.Rows(X).Item("E_Date").ToString
                ' If the entry is already in the chosen currency, amounts are copied as they are
                ' and Rased moves by Maden minus Daen.
                If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)
                    !Maden = DT2.Rows(X).Item("E_Maden").ToString
                    !Daen = DT2.Rows(X).Item("E_Daen").ToString
                    !Money = SMoney.Text
                    !SolM = Val(SolM.Text)
                Else
                    ' Otherwise R1 from Find_SolM converts the entry. For example, E_Maden 100,
                    ' E_Daen 0 and R1 3.75 add 375 to Rased. With SMoney index 0 the row keeps the
                    ' entry's own amounts and currency while the balance still uses the converted
                    ' 375; with any other index the row shows 375 in SMoney's currency.
                    R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item("UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                    Rased += (Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)) * R1
                    If SMoney.SelectedIndex = 0 Then
                        !Maden = DT2.Rows(X).Item("E_Maden").ToString
                        !Daen = DT2.Rows(X).Item("E_Daen").ToString
                        !Money = DT2.Rows(X).Item("E_Money").ToString
                        !SolM = DT2.Rows(X).Item("E_SolM").ToString
                    Else
                        !Maden = Math.Round(Val(DT2.Rows(X).Item("E_Maden").ToString) * R1, Users_Digits)
                        !Daen = Math.Round(Val(DT2.Rows(X).Item("E_Daen").ToString) * R1, Users_Digits)
                        !Money = SMoney.Text
                        !SolM = Val(SolM.Text)
                    End If
                End If
                !Rased = 0
                !SRased = ""
                ' Rased is stored as an absolute rounded value, so the debit or credit side of the
                ' balance is carried only by SRased.
                If Rased > 0 Then
                    !SRased = BalanceType2(2)
                ElseIf Rased < 0 Then
                    !SRased = BalanceType2(3)
                End If
                !Rased = Math.Round(Math.Abs(Rased), Users_Digits)
                !NumCode = LastDatabase
                ' In prefix mode the row shows whichever side matched SCode. When that side is
                ' CodeD, DT2 has no name for it, so the name is fetched from ACC_A by code.
                If MainAC = True Then
                    If DT2.Rows(X).Item("E_Code").ToString Like SCode.Text & "*" Then
                        !CodeA = DT2.Rows(X).Item("E_Code").ToString
                        !NameA = DT2.Rows(X).Item("Name").ToString
                    ElseIf DT2.Rows(X).Item("CodeD").ToString Like SCode.Text & "*" Then
                        !CodeA = DT2.Rows(X).Item("CodeD").ToString
                        ' This lookup uses Read_To_DataSet whatever the value of Old.
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & !CodeA.Value.ToString.Replace("'", "''") & "'", "ACC_A", DS)
                        !NameA = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        DS.Tables("ACC_A").Clear()
                    End If
                Else
                    !CodeA = SCode.Text
                    !NameA = SName.Text
                End If
                ' Sam 1 on the first line of an invoice (IsView True) prefers the entry's Note and
                ' falls back to E_Note. Sam 5 writes "Name / E_Note".
                If Sam = 1 Then
                    If IsView = True Then
                        If DT2.Rows(X).Item("Note").ToString = "" Then
                            !NoteA = DT2.Rows(X).Item("E_Note").ToString
                        Else
                            !NoteA = DT2.Rows(X).Item("Note").ToString
                        End If
                    Else
                        !NoteA = DT2.Rows(X).Item("E_Note").ToString
                    End If
                ElseIf Sam = 5 Then
                    !NoteA = DT2.Rows(X).Item("Name").ToString & " / " & DT2.Rows(X).Item("E_Note").ToString
                End If
                !CCode = DT2.Rows(X).Item("CCode").ToString
                !Customer = DT2.Rows(X).Item("Customer").ToString
                !RMoney = DT2.Rows(X).Item("E_RMoney").ToString
                !SPart = DT2.Rows(X).Item("NameD").ToString
                !Detail = False
                !Stock = ""
                !SGroup = ""
                !NumCodeI = 0
                !CodeI = ""
                !NameI = ""
                !Type = ""
                !Serial = ""
                !Note = ""
                !Mensure = ""
                !Color = ""
                !Discount = 0
                !VAT = 0
                !Qty = 0
                !UPrice = 0
                !Total = 0
                ' The Send flag becomes one of two labels, BalanceType2(0) or BalanceType2(1).
                If DT2.Rows(X).Item("Send").ToString = True Then
                    !SendS = BalanceType2(0)
                Else
                    !SendS = BalanceType2(1)
                End If
                !Date1 = ""
                !Date2 = ""
                ' Only for Code 6 and only when Checks(19) (List3 position 16) is on: TDate is
                ' read from ACC_K by the entry's UUID. Otherwise TDate stays empty.
                If !Code.Value = 6 And Checks(19) = True Then
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & !NumInv.Value.ToString.Replace("'", "''") & "'", "ACC_K", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & !NumInv.Value.ToString.Replace("'", "''") & "'", "ACC_K", DS)
                    End If
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        !TDate = CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString)
                    Else
                        !TDate = ""
                    End If
                    DS.Tables("ACC_K").Clear()
                Else
                    !TDate = ""
                End If
                !SType = DT2.Rows(X).Item("Type").ToString
                !SNumInv = DT2.Rows(X).Item("SNumInv").ToString
                ' When the entry has a NumDoc, SNumInv is replaced by the EnNoInv item at the
                ' index where List2.FindString finds the first item starting with the current
                ' SNumInv. This moves List2's selection as a side effect.
                If DT2.Rows(X).Item("NumDoc").ToString <> "" Then
                    List2.SelectedIndex = List2.FindString(!SNumInv.Value)
                    !SNumInv = EnNoInv.Items.Item(List2.SelectedIndex)
                End If
                !SNumDoc = DT2.Rows(X).Item("SNumDoc").ToString
                !NumDoc = DT2.Rows(X).Item("NumDoc").ToString
                !E_NumInv = DT2.Rows(X).Item("E_NumInv").ToString
                !IsView = IsView
                ' Code 13 clears the IsInvoice field as well as the row value, so the field stays
                ' False until MoveAC sets it again for the next call.
                If !Code.Value = 13 Then
                    IsInvoice = False
                    !IsInvoice = False
                Else
                    !IsInvoice = IsInvoice
                End If
                .Update()
                Me.Text = TAccounts05(0) & " ..." & CN

            ElseIf Sam = 2 Or Sam = 3 Then 'Stock & Detail Stock
                ' Sam 2 and 3 list the items behind an invoice entry. T_UUID starts as the entry's
                ' UUID, and S6, S4 and S7 select the item table, its key column and an extra
                ' filter.
                T_UUID = DT2.Rows(X).Item("UUID").ToString
                S1 = ""
                ' Codes 13 to 20 read Stock_G rows whose G_UUID is the entry UUID and whose TypeE
                ' is empty.
                If Val(DT2.Rows(X).Item("Code").ToString) >= 13 And Val(DT2.Rows(X).Item("Code").ToString) <= 20 Then '04/11/2022
                    S4 = "G_UUID"
                    S6 = "Stock_G"
                    S7 = " And TypeE = ''"
                ElseIf Val(DT2.Rows(X).Item("Code").ToString) = 8 Then
                    '--------------------------------------------------------
                    If Old = True Then
                        ' For Code 8, a Stock_I row with Num -9 for this entry marks a link. Its
                        ' SDesc becomes the UUID used for the Stock_G lookup; without such a row
                        ' the items come from Stock_M by M_UUID.
                        Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And I_UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_I", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_I", DS)
                    End If
                    If DS.Tables("Stock_I").Rows.Count > 0 Then
                        S4 = "G_UUID"
                        S6 = "Stock_G"
                        S7 = " And TypeE = ''"
                        ' Replacing T_UUID here also redirects the Stock_F lookup and the item
                        ' query below to the linked UUID.
                        T_UUID = DS.Tables("Stock_I").Rows(0).Item("SDesc").ToString
                    Else
                        S4 = "M_UUID"
                        S6 = "Stock_M"
                        S7 = ""
                    End If
                    DS.Tables("Stock_I").Clear()
                    '--------------------------------------------------------
                End If
                ' The order number kept in S1 is written to every row produced for this invoice.
                If Val(DT2.Rows(X).Item("Code").ToString) >= 13 And Val(DT2.Rows(X).Item("Code").ToString) <= 17 And Checks(7) = True Then
                    If Old = True Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_F", DS)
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
                If Old = True Then
                    ' Items come back ordered by Num, so detail rows follow the invoice's item
                    ' order.
                    Read_To_Old_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & T_UUID.Replace("'", "''") & "'" & S7 & " Order By [Num]", S6, DS)
                Else
                    Read_To_DataSet("SELECT * FROM " & S6 & " Where " & S4 & " = '" & T_UUID.Replace("'", "''") & "'" & S7 & " Order By [Num]", S6, DS)
                End If
                ' From here S4 and S5 name the Total and UPrice columns of the item rows; they are
                ' no longer the key column and filter used above.
                S4 = "Total"    '03/10/2022
                S5 = "UPrice"    '03/10/2022
                ' When the invoice has no items and Check03 is off, a single header row like Sam 1
                ' is written. In that mode MoveAC calls Sam 3 instead of Sam 1, so without this
                ' row the entry and its amount would not appear. With Check03 on, MoveAC has
                ' already written the Sam 1 row.
                If DS.Tables(S6).Rows.Count = 0 And Check03.Checked = False Then
                    .AddNew()
                    CN += 1
                    !Number = CN
                    !NumRec = DT2.Rows(X).Item("NumB").ToString
                    !NumInv = DT2.Rows(X).Item("UUID").ToString
                    !RecInv = DT2.Rows(X).Item("NumRec").ToString
                    !NOrder = S1
                    !NoInv = DT2.Rows(X).Item("NoInvE").ToString
                    !Code = DT2.Rows(X).Item("Code").ToString
                    !Date = DT2.Rows(X).Item("E_Date").ToString
                    If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)
                        !Maden = DT2.Rows(X).Item("E_Maden").ToString
                        !Daen = DT2.Rows(X).Item("E_Daen").ToString
                        !Money = SMoney.Text
                        !SolM = Val(SolM.Text)
                    Else
                        R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item("UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                        Rased += (Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)) * R1
                        If SMoney.SelectedIndex = 0 Then
                            !Maden = DT2.Rows(X).Item("E_Maden").ToString
                            !Daen = DT2.Rows(X).Item("E_Daen").ToString
                            !Money = DT2.Rows(X).Item("E_Money").ToString
                            !SolM = DT2.Rows(X).Item("E_SolM").ToString
                        Else
                            !Maden = Math.Round(Val(DT2.Rows(X).Item("E_Maden").ToString) * R1, Users_Digits)
                            !Daen = Math.Round(Val(DT2.Rows(X).Item("E_Daen").ToString) * R1, Users_Digits)
                            !Money = SMoney.Text
                            !SolM = Val(SolM.Text)
                        End If
                    End If
                    !Rased = 0
                    !SRased = ""
                    If Rased > 0 Then
                        !SRased = BalanceType2(2)
                    ElseIf Rased < 0 Then
                        !SRased = BalanceType2(3)
                    End If
                    !Rased = Math.Round(Math.Abs(Rased), Users_Digits)
                    !NumCode = LastDatabase
                    !CodeA = DT2.Rows(X).Item("E_Code").ToString
                    !NameA = DT2.Rows(X).Item("Name").ToString
                    !NoteA = DT2.Rows(X).Item("Note").ToString
                    !CCode = DT2.Rows(X).Item("CCode").ToString
                    !Customer = DT2.Rows(X).Item("Customer").ToString
                    !RMoney = DT2.Rows(X).Item("E_RMoney").ToString
                    !SPart = DT2.Rows(X).Item("NameD").ToString
                    !Detail = False
                    !Stock = ""
                    !SGroup = ""
                    !NumCodeI = 0
                    !CodeI = ""
                    !NameI = ""
                    !Type = ""
                    !Serial = ""
                    !Note = ""
                    !Mensure = ""
                    !Color = ""
                    !Discount = 0
                    !VAT = 0
                    !Qty = 0
                    !UPrice = 0
                    !Total = 0
                    If DT2.Rows(X).Item("Send").ToString = True Then
                        !SendS = BalanceType2(0)
                    Else
                        !SendS = BalanceType2(1)
                    End If
                    !Date1 = ""
                    !Date2 = ""
                    !TDate = ""
                    !SType = DT2.Rows(X).Item("Type").ToString
                    !SNumInv = DT2.Rows(X).Item("SNumInv").ToString
                    If DT2.Rows(X).Item("NumDoc").ToString <> "" Then
                        List2.SelectedIndex = List2.FindString(!SNumInv.Value)
                        !SNumInv = EnNoInv.Items.Item(List2.SelectedIndex)
                    End If
                    !SNumDoc = DT2.Rows(X).Item("SNumDoc").ToString
                    !NumDoc = DT2.Rows(X).Item("NumDoc").ToString
                    !E_NumInv = DT2.Rows(X).Item("E_NumInv").ToString
                    !IsView = IsView
                    !IsInvoice = IsInvoice
                    .Update()
                    Me.Text = TAccounts05(0) & " ..." & CN
                End If
                ' One Detail row per item, all sharing the entry's keys, date and codes.
                For j As Integer = 0 To DS.Tables(S6).Rows.Count - 1
                    .AddNew()
                    CN += 1
                    !Number = CN
                    !NumRec = DT2.Rows(X).Item("NumB").ToString
                    !NumInv = DT2.Rows(X).Item("UUID").ToString
                    !RecInv = DT2.Rows(X).Item("NumRec").ToString
                    !NOrder = S1
                    !NoInv = DT2.Rows(X).Item("NoInvE").ToString
                    !Code = DT2.Rows(X).Item("Code").ToString
                    !Date = DT2.Rows(X).Item("E_Date").ToString
                    If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                        ' Sam 2 leaves Maden and Daen at 0 because the Sam 1 row already carries
                        ' the entry's amount. Sam 3 posts each item Total on the side where the
                        ' entry has its amount and moves Rased per item. For example, E_Maden 150
                        ' with item totals 100 and 50 gives rows with Maden 100 then 50 and
                        ' balances +100 then +150 over the prior balance.
                        If Sam = 2 Then
                            !Maden = 0
                            !Daen = 0
                        Else    'Sam = 3 
                            If Val(DT2.Rows(X).Item("E_Maden").ToString) > 0 Then
                                !Daen = 0
                                Rased += Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                                !Maden = Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                            Else
                                !Maden = 0
                                Rased -= Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                                !Daen = Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                            End If
                        End If
                        !Money = SMoney.Text
                        !SolM = Val(SolM.Text)
                        !UPrice = Val(DS.Tables(S6).Rows(j).Item(S5).ToString)
                        !Total = Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                    Else
                        ' In a foreign currency R1 is fetched again for each item row and applied
                        ' to the item totals the same way as to whole entries.
                        R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item("UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))

                        If Sam = 2 Then
                            !Maden = 0
                            !Daen = 0
                        Else    'Sam = 3 
                            If Val(DT2.Rows(X).Item("E_Maden").ToString) > 0 Then
                                Rased += Val(DS.Tables(S6).Rows(j).Item(S4).ToString) * R1
                                If SMoney.SelectedIndex = 0 Then
                                    !Daen = 0
                                    !Maden = Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                                Else
                                    !Daen = 0
                                    !Maden = Math.Round(Val(DS.Tables(S6).Rows(j).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            Else
                                Rased -= Val(DS.Tables(S6).Rows(j).Item(S4).ToString) * R1
                                If SMoney.SelectedIndex = 0 Then
                                    !Maden = 0
                                    !Daen = Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                                Else
                                    !Maden = 0
                                    !Daen = Math.Round(Val(DS.Tables(S6).Rows(j).Item(S4).ToString) * R1, Users_Digits)
                                End If
                            End If
                        End If
                        ' With SMoney index 0, item rows keep the entry's currency and raw prices.
                        ' Otherwise UPrice and Total are converted by R1 and rounded to
                        ' Users_Digits.
                        If SMoney.SelectedIndex = 0 Then
                            !Money = DT2.Rows(X).Item("E_Money").ToString
                            !SolM = DT2.Rows(X).Item("E_SolM").ToString
                            !UPrice = Val(DS.Tables(S6).Rows(j).Item(S5).ToString)
                            !Total = Val(DS.Tables(S6).Rows(j).Item(S4).ToString)
                        Else
                            !Money = SMoney.Text
                            !SolM = Val(SolM.Text)
                            !UPrice = Math.Round(Val(DS.Tables(S6).Rows(j).Item(S5).ToString) * R1, Users_Digits)   '10/05/2022 'Note : UPrice & Debit/Credit is SolM & Total is Rased
                            !Total = Math.Round(Val(DS.Tables(S6).Rows(j).Item(S4).ToString) * R1, Users_Digits)    '05/02/2023
                        End If
                    End If
                    !Rased = 0
                    !SRased = ""
                    ' Only Sam 3 item rows show the running balance; Sam 2 item rows keep Rased 0
                    ' and an empty SRased.
                    If Sam = 3 Then
                        If Rased > 0 Then
                            !SRased = BalanceType2(2)
                        ElseIf Rased < 0 Then
                            !SRased = BalanceType2(3)
                        End If
                        !Rased = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                    !NumCode = LastDatabase
                    !CodeA = DT2.Rows(X).Item("E_Code").ToString
                    !NameA = DT2.Rows(X).Item("Name").ToString
                    !NoteA = DT2.Rows(X).Item("E_Note").ToString
                    !CCode = DT2.Rows(X).Item("CCode").ToString
                    !Customer = DT2.Rows(X).Item("Customer").ToString
                    !RMoney = DT2.Rows(X).Item("E_RMoney").ToString
                    !SPart = DT2.Rows(X).Item("NameD").ToString
                    !Detail = True
                    !Stock = ""
                    !SGroup = ""
                    !NumCodeI = 0
                    !CodeI = ""
                    !NameI = DS.Tables(S6).Rows(j).Item("Name").ToString
                    !Type = ""
                    !Serial = ""
                    !Note = DS.Tables(S6).Rows(j).Item("Note").ToString
                    !Mensure = ""
                    !Color = ""
                    !Discount = 0
                    !VAT = 0
                    !Qty = DS.Tables(S6).Rows(j).Item("Qty").ToString
                    If DT2.Rows(X).Item("Send").ToString = True Then
                        !SendS = BalanceType2(0)
                    Else
                        !SendS = BalanceType2(1)
                    End If
                    !Date1 = ""
                    !Date2 = ""
                    !TDate = ""
                    !SType = 0
                    !SNumInv = ""
                    !SNumDoc = ""
                    !NumDoc = ""
                    !E_NumInv = 0
                    !IsView = IsView
                    !IsInvoice = False
                    ' Only Stock_G rows carry stock, group, item code, type, serial, measure,
                    ' colour, discount, VAT and the two dates; Stock_M items keep the blanks set
                    ' above.
                    If S6 = "Stock_G" Then
                        !Stock = DS.Tables(S6).Rows(j).Item("Stock").ToString
                        !SGroup = DS.Tables(S6).Rows(j).Item("SGroup").ToString
                        !NumCodeI = DS.Tables(S6).Rows(j).Item("NumCode").ToString
                        !CodeI = DS.Tables(S6).Rows(j).Item("Code").ToString
                        !Type = DS.Tables(S6).Rows(j).Item("Type").ToString
                        !Serial = DS.Tables(S6).Rows(j).Item("Serial").ToString
                        !Mensure = DS.Tables(S6).Rows(j).Item("Mensure").ToString
                        !Color = DS.Tables(S6).Rows(j).Item("Color").ToString
                        !Discount = DS.Tables(S6).Rows(j).Item("Discount").ToString
                        !VAT = DS.Tables(S6).Rows(j).Item("VAT").ToString
                        !Date1 = CDate(DS.Tables(S6).Rows(j).Item("Date1").ToString)
                        !Date2 = CDate(DS.Tables(S6).Rows(j).Item("Date2").ToString)
                    End If
                    .Update()
                    Me.Text = TAccounts05(0) & " ..." & CN
                Next
                ' Cleared so the next invoice's item query starts from an empty table.
                DS.Tables(S6).Clear()
            ElseIf Sam = 4 Then
                .AddNew()
                CN += 1
                !Number = CN
                !NumRec = DT2.Rows(X).Item("NumB").ToString
                !NumInv = DT2.Rows(X).Item("UUID").ToString
                !RecInv = DT2.Rows(X).Item("NumRec").ToString
                !NOrder = ""
                !NoInv = DT2.Rows(X).Item("NoInvE").ToString
                !Code = DT2.Rows(X).Item("Code").ToString
                !Date = DT2.Rows(X).Item("E_Date").ToString
                If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + Val(DT2.Rows(X).Item("E_Daen").ToString) - Val(DT2.Rows(X).Item("E_Maden").ToString)
                    !Maden = DT2.Rows(X).Item("E_Daen").ToString
                    !Daen = DT2.Rows(X).Item("E_Maden").ToString
                    !Money = SMoney.Text
                    !SolM = Val(SolM.Text)
                Else
                    R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT2.Rows(X).Item("E_Money").ToString, tMoney, Old, DT2.Rows(X).Item("UUID").ToString, Val(DT2.Rows(X).Item("E_SolM").ToString))
                    Rased += (Val(DT2.Rows(X).Item("E_Daen").ToString) - Val(DT2.Rows(X).Item("E_Maden").ToString)) * R1
                    If SMoney.SelectedIndex = 0 Then
                        !Maden = DT2.Rows(X).Item("E_Daen").ToString
                        !Daen = DT2.Rows(X).Item("E_Maden").ToString
                        !Money = DT2.Rows(X).Item("E_Money").ToString
                        !SolM = DT2.Rows(X).Item("E_SolM").ToString
                    Else
                        !Maden = Math.Round(DT2.Rows(X).Item("E_Daen").ToString * R1, Users_Digits)
                        !Daen = Math.Round(DT2.Rows(X).Item("E_Maden").ToString * R1, Users_Digits)
                        !Money = SMoney.Text
                        !SolM = Val(SolM.Text)
                    End If
                End If
                !Rased = 0
                !SRased = ""
                If Rased > 0 Then
                    !SRased = BalanceType2(2)
                ElseIf Rased < 0 Then
                    !SRased = BalanceType2(3)
                End If
                !Rased = Math.Round(Math.Abs(Rased), Users_Digits)
                !NumCode = LastDatabase
                ' Same choice of displayed code and name as in Sam 1 and 5.
                If MainAC = True Then
                    If DT2.Rows(X).Item("E_Code").ToString Like SCode.Text & "*" Then
                        !CodeA = DT2.Rows(X).Item("E_Code").ToString
                        !NameA = DT2.Rows(X).Item("Name").ToString
                    ElseIf DT2.Rows(X).Item("CodeD").ToString Like SCode.Text & "*" Then
                        !CodeA = DT2.Rows(X).Item("CodeD").ToString
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & !CodeA.Value.ToString.Replace("'", "''") & "'", "ACC_A", DS)
                        !NameA = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        DS.Tables("ACC_A").Clear()
                    End If
                Else
                    !CodeA = SCode.Text
                    !NameA = SName.Text
                End If
                !NoteA = DT2.Rows(X).Item("Name").ToString & " / " & DT2.Rows(X).Item("E_Note").ToString
                !CCode = DT2.Rows(X).Item("CCode").ToString
                !Customer = DT2.Rows(X).Item("Customer").ToString
                !RMoney = DT2.Rows(X).Item("E_RMoney").ToString
                !SPart = DT2.Rows(X).Item("NameD").ToString
                !Detail = False
                !Stock = ""
                !SGroup = ""
                !NumCodeI = 0
                !CodeI = ""
                !NameI = ""
                !Type = ""
                !Serial = ""
                !Note = ""
                !Mensure = ""
                !Color = ""
                !Discount = 0
                !VAT = 0
                !Qty = 0
                !UPrice = 0
                !Total = 0
                If DT2.Rows(X).Item("Send").ToString = True Then
                    !SendS = BalanceType2(0)
                Else
                    !SendS = BalanceType2(1)
                End If
                !Date1 = ""
                !Date2 = ""
                !TDate = ""
                !SType = 0
                !SNumInv = ""
                !SNumDoc = ""
                !NumDoc = ""
                !E_NumInv = 0
                !IsView = IsView
                !IsInvoice = False
                .Update()
                Me.Text = TAccounts05(0) & " ..." & CN
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the whole statement. It copies the options into Checks, builds filters, writes an
    ''' optional opening row and one or more rows per entry into a new temp table, then optionally
    ''' repeats this for the archives. The caller is expected to have disabled the form, since
    ''' DoEvents runs inside the loops.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        ' Checks(0) to Checks(2) mirror three checkboxes, and List3 position n goes to Checks(n +
        ' 3). Checks(2) is set again below according to whether an archive table was filled.
        Checks(0) = Check02.Checked
        Checks(1) = Check03.Checked
        Checks(2) = Check06.Checked
        For n As Integer = 0 To List3.Items.Count - 1
            Checks(n + 3) = List3.GetItemChecked(n)
        Next
        ' IsView starts False; later assignments come only from the invoice branches in the loops.
        IsView = False
        Me.Cursor = Cursors.WaitCursor

        LastInv = ""
        ' ADODB state 1 means open. The temp database is reopened from the Temp folder under the
        ' startup path for every run.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' A fresh table name is taken for every run, and the current database's rows go into TTi.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)

        ' S1 and S2 hold the Abeer filters for the CodeD side and the E_Code side; S3 gathers the
        ' filters common to every query.
        S1 = ""
        S2 = "" 'Find Abeer
        S3 = "" 'Find Other Conditions
        CN = 0
        Rased = 0
        ' Users_Check(36) turns off the SP filter. DatabaseType 1 takes bare Boolean literals and
        ' #-delimited dates, other types quoted strings, and this pattern repeats below.
        If Users_Check(36) = True Then
        ElseIf DatabaseType = 1 Then
            S3 += " And [SP] = False"
        Else
            S3 += " And [SP] = 'False'"
        End If
        ' The currency filter applies only when Check01 is on and a real currency, not the index-0
        ' item, is chosen.
        If Check01.Checked = True And SMoney.SelectedIndex > 0 Then S3 &= " And E_Money = '" & SMoney.Text & "'"
        If NameD.Text <> "" Then S3 &= " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"
        ' Without Check04 the entries are limited to the user's own part or no part, unless
        ' Filter_Parts(2) gives a ready-made part filter.
        If Filter_Parts(2) = "" And Check04.Checked = False Then
            S3 &= " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        ElseIf Check04.Checked = False Then
            S3 += Filter_Parts(2)
        End If
        ' Note1 keeps entries whose E_Note contains it; Note2 drops entries whose E_Note contains
        ' it.
        If Note1.Text.Trim <> "" Then S3 &= " And E_Note Like '%" & Note1.Text.Trim.Replace("'", "''") & "%'"
        If Note2.Text.Trim <> "" Then S3 &= " And E_Note Not Like '%" & Note2.Text.Trim.Replace("'", "''") & "%'"
        ' Check05 moves the start of the range to the account's own date from ACC_A and excludes
        ' Abeer entries on each side.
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
        ' Without Check07, entries whose E_Maden plus E_Daen is zero are left out.
        If Check07.Checked = False Then S3 &= " And (E_Maden + E_Daen) <> 0"
        If Check08.Checked = False Then
            If DatabaseType = 1 Then
                S3 &= " And [Send] = True"
            Else
                S3 &= " And [Send] = 'True'"
            End If
        End If
        ' Unticked List1 items exclude those NoInvE values, and unticked List2 items exclude those
        ' NoInv values.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then S3 &= " And [NoInvE] <> '" & List1.Items.Item(i).ToString.Replace("'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then S3 &= " And [NoInv] <> '" & List2.Items.Item(i).ToString.Replace("'", "''") & "'"
        Next
        If CCode.Text <> "" Then S3 &= " And CCode = '" & CCode.Text.Replace("'", "''") & "'"    '03/10/2022
        If RMoney.Text <> "" Then S3 &= " And E_RMoney = '" & RMoney.Text.Replace("'", "''") & "'"    '03/10/2022


        ' S8 limits the range query to entries touching the account on either side, each side with
        ' its own Abeer filter. S9 has the same account test without Abeer filters and is used for
        ' the opening balance.
        If MainAC = True Then
            S8 = " And (([CodeD] Like '" & SCode.Text.Replace("'", "''") & "%'" & S1 & ") OR (E_Code Like '" & SCode.Text.Replace("'", "''") & "%'" & S2 & "))"
            S9 = "([CodeD] Like '" & SCode.Text.Replace("'", "''") & "%' OR E_Code Like '" & SCode.Text.Replace("'", "''") & "%')"
        Else
            S8 = " And (([CodeD] = '" & SCode.Text.Replace("'", "''") & "'" & S1 & ") OR (E_Code = '" & SCode.Text.Replace("'", "''") & "'" & S2 & "))"
            S9 = "([CodeD] = '" & SCode.Text.Replace("'", "''") & "' OR E_Code = '" & SCode.Text.Replace("'", "''") & "')"
        End If

        ' The recordset must be open on TTi before any Add_To_Ti call, because every call appends
        ' to it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        If DatabaseType = 1 Then
            ' Sort order E_Date, NumB, Number, Num keeps the lines of one invoice next to each
            ' other, which the LastInv comparisons rely on.
            Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
        Else
            Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
        End If
        '-------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If Check09.Checked = False Then
            Read_To_DataTable("Select * From ACC_D_E WHERE " & S9 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
            ' With entries in range, only DT1 rows dated before the first DT2 row count. DT1 is
            ' sorted by E_Date, so the loop stops at the first row that is not earlier.
            If DT2.Rows.Count > 0 Then
                For k As Integer = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(k).Item("E_Date").ToString) < CDate(DT2.Rows(0).Item("E_Date").ToString) Then
                        ' And binds tighter than Or, so this reads as (MainAC and E_Code has the
                        ' prefix) or (not MainAC, E_Code is the account and CodeD is not). In
                        ' exact mode an entry with the account on both sides matches neither
                        ' branch and leaves the balance unchanged.
                        If MainAC = True And DT1.Rows(k).Item("E_Code").ToString Like SCode.Text & "*" Or MainAC = False And DT1.Rows(k).Item("E_Code").ToString = SCode.Text And DT1.Rows(k).Item("CodeD").ToString <> SCode.Text Then
                            If DT1.Rows(k).Item("E_Money").ToString = SMoney.Text Then
                                ' The E_Code side adds Maden minus Daen; the CodeD branch below
                                ' adds Daen minus Maden, mirroring Sam 1 and Sam 4.
                                Rased = Rased + Val(DT1.Rows(k).Item("E_Maden").ToString) - Val(DT1.Rows(k).Item("E_Daen").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(k).Item("E_Money").ToString, tMoney, False, DT1.Rows(k).Item("UUID").ToString, Val(DT1.Rows(k).Item("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(k).Item("E_Maden").ToString) - Val(DT1.Rows(k).Item("E_Daen").ToString)) * R1
                            End If
                        ElseIf MainAC = True And DT1.Rows(k).Item("CodeD").ToString Like SCode.Text & "*" Or MainAC = False And DT1.Rows(k).Item("CodeD").ToString = SCode.Text And DT1.Rows(k).Item("E_Code").ToString <> SCode.Text Then
                            If DT1.Rows(k).Item("E_Money").ToString = SMoney.Text Then
                                Rased = Rased + Val(DT1.Rows(k).Item("E_Daen").ToString) - Val(DT1.Rows(k).Item("E_Maden").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(k).Item("E_Money").ToString, tMoney, False, DT1.Rows(k).Item("UUID").ToString, Val(DT1.Rows(k).Item("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(k).Item("E_Daen").ToString) - Val(DT1.Rows(k).Item("E_Maden").ToString)) * R1
                            End If
                        End If
                    Else
                        Exit For
                    End If
                    ' DoEvents keeps the window painting during long loops; CmdOk_Click disables
                    ' the form so clicks cannot start another run meanwhile.
                    Application.DoEvents()
                Next
            ElseIf DT1.Rows.Count > 0 Then
                For k As Integer = 0 To DT1.Rows.Count - 1
                    If Not CDate(DT1.Rows(k).Item("E_Date").ToString) > TDate.Value Then
                        If MainAC = True And DT1.Rows(k).Item("E_Code").ToString Like SCode.Text & "*" Or MainAC = False And DT1.Rows(k).Item("E_Code").ToString = SCode.Text And DT1.Rows(k).Item("CodeD").ToString <> SCode.Text Then
                            If DT1.Rows(k).Item("E_Money").ToString = SMoney.Text Then
                                Rased = Rased + Val(DT1.Rows(k).Item("E_Maden").ToString) - Val(DT1.Rows(k).Item("E_Daen").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(k).Item("E_Money").ToString, tMoney, False, DT1.Rows(k).Item("UUID").ToString, Val(DT1.Rows(k).Item("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(k).Item("E_Maden").ToString) - Val(DT1.Rows(k).Item("E_Daen").ToString)) * R1
                            End If
                        ElseIf MainAC = True And DT1.Rows(k).Item("CodeD").ToString Like SCode.Text & "*" Or MainAC = False And DT1.Rows(k).Item("CodeD").ToString = SCode.Text And DT1.Rows(k).Item("E_Code").ToString <> SCode.Text Then
                            If DT1.Rows(k).Item("E_Money").ToString = SMoney.Text Then
                                Rased = Rased + Val(DT1.Rows(k).Item("E_Daen").ToString) - Val(DT1.Rows(k).Item("E_Maden").ToString)
                            Else
                                R1 = Find_SolM(Val(SolM.Text), SMoney.SelectedIndex, DT1.Rows(k).Item("E_Money").ToString, tMoney, False, DT1.Rows(k).Item("UUID").ToString, Val(DT1.Rows(k).Item("E_SolM").ToString))
                                Rased += (Val(DT1.Rows(k).Item("E_Daen").ToString) - Val(DT1.Rows(k).Item("E_Maden").ToString)) * R1
                            End If
                        End If
                    Else
                        Exit For
                    End If
                    Application.DoEvents()
                Next
            End If
            DT1.Clear()
            ' The opening row is written only for a nonzero balance, and it comes first so its CN
            ' is 1 and later rows carry on from its Rased.
            If Rased <> 0 Then Add_To_Ti(0, 0, False)
        End If
        '-------------------------------------------------------------------------------------------------------------------------------------------------------------------
        For k As Integer = 0 To DT2.Rows.Count - 1
            If MainAC = True And DT2.Rows(k).Item("E_Code").ToString Like SCode.Text & "*" Or MainAC = False And DT2.Rows(k).Item("E_Code").ToString = SCode.Text And DT2.Rows(k).Item("CodeD").ToString <> SCode.Text Then
                '--------------------------------------------------------------------------------------
                If Val(DT2.Rows(k).Item("Code").ToString) <= 7 Then

                    IsInvoice = False
                    Add_To_Ti(1, k, False)
                ElseIf Val(DT2.Rows(k).Item("Code").ToString) >= 10 And Val(DT2.Rows(k).Item("Code").ToString) <= 12 Then
                    IsInvoice = False
                    Add_To_Ti(1, k, False)
                Else
                    If Check02.Checked = False Then
                        IsInvoice = False
                        Add_To_Ti(1, k, False)
                    Else
                        ' With Check03, the first line of each invoice gets IsView and IsInvoice
                        ' True and a Sam 1 row, followed by Sam 2 item rows when its Num is 2 or
                        ' less. For example, lines A/1, A/2, B/1 produce A/1 plus A's items, then
                        ' A/2 alone, then B/1 plus B's items.
                        If Check03.Checked = True Then
                            If LastInv = DT2.Rows(k).Item("UUID").ToString Then
                                IsView = False
                                IsInvoice = False
                            Else
                                IsView = True
                                IsInvoice = True
                            End If
                            ' A first line with Num above 2 is still shown but never flagged as an
                            ' invoice and gets no item rows.
                            If Val(DT2.Rows(k).Item("Num").ToString) > 2 Then IsInvoice = False
                            Add_To_Ti(1, k, False)
                            If LastInv <> DT2.Rows(k).Item("UUID").ToString And Val(DT2.Rows(k).Item("Num").ToString) <= 2 Then Add_To_Ti(2, k, False)
                            LastInv = DT2.Rows(k).Item("UUID").ToString
                        Else
                            ' With Check02 on and Check03 off, the first line of a new invoice
                            ' with Num 2 or less is replaced by Sam 3 item rows that carry the
                            ' amount; other lines get Sam 1 rows.
                            If Check03.Checked = False Then
                                If LastInv = DT2.Rows(k).Item("UUID").ToString Then
                                    IsView = False
                                    IsInvoice = False
                                Else
                                    IsView = True
                                    IsInvoice = False
                                End If
                                If LastInv <> DT2.Rows(k).Item("UUID").ToString And Val(DT2.Rows(k).Item("Num").ToString) <= 2 Then
                                    Add_To_Ti(3, k, False)
                                Else
                                    Add_To_Ti(1, k, False)
                                End If
                                LastInv = DT2.Rows(k).Item("UUID").ToString
                            End If
                        End If
                    End If
                End If
                '--------------------------------------------------------------------------------------
            ElseIf MainAC = True And DT2.Rows(k).Item("CodeD").ToString Like SCode.Text & "*" Or MainAC = False And DT2.Rows(k).Item("CodeD").ToString = SCode.Text And DT2.Rows(k).Item("E_Code").ToString <> SCode.Text Then
                '--------------------------------------------------------------------------------------
                Add_To_Ti(4, k, False)
                '--------------------------------------------------------------------------------------
                'Total Both Same ... 23/10/2022
            ElseIf MainAC = True And DT2.Rows(k).Item("CodeD").ToString Like SCode.Text & "*" Or MainAC = False And DT2.Rows(k).Item("CodeD").ToString = SCode.Text And DT2.Rows(k).Item("E_Code").ToString = SCode.Text Then
                Add_To_Ti(4, k, False)
                Add_To_Ti(5, k, False)
                '--------------------------------------------------------------------------------------
            End If
            Application.DoEvents()
        Next
        ' The main pass ends here; the recordset is closed so it can be reopened on the archive
        ' table.
        DT2.Clear()
        TDataRc.Close()

        ' Checks(2) stays False unless an archive table is created and renumbered below.
        TTi1 = "" 'Close Archive Temp.
        Checks(2) = False
        '-----------------------------------------------------------------------------------------------------------------
        If Check06.Checked = True Then
            Dim T = 0
            For n As Integer = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(n)
                CN = 0
                Rased = 0
                LastInv = ""
                ' PassGo, read right after this call, decides whether the archive is processed.
                OldGeneralConnection(LastDatabase, False)
                If PassGo = True Then
                    ' The archive table is created once, by the first archive that opens. Every
                    ' later archive appends to the same table.
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    ' Reopened for each archive, so rows from every archive land in the same TTi1
                    ' table.
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = 1 Then
                        ' Uses the same filter strings as the main pass, read through the archive
                        ' connection.
                        Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
                    Else
                        Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S8 & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
                    End If
                    ' Same dispatch as the main loop, with Old = True so Add_To_Ti's lookups go to
                    ' the archive.
                    For j As Integer = 0 To DT2.Rows.Count - 1
                        If MainAC = True And DT2.Rows(j).Item("E_Code").ToString Like SCode.Text & "*" Or MainAC = False And DT2.Rows(j).Item("E_Code").ToString = SCode.Text And DT2.Rows(j).Item("CodeD").ToString <> SCode.Text Then
                            '--------------------------------------------------------------------------------------
                            If Val(DT2.Rows(j).Item("Code").ToString) <= 7 Then

                                IsInvoice = False
                                Add_To_Ti(1, j, True)
                            ElseIf Val(DT2.Rows(j).Item("Code").ToString) >= 10 And Val(DT2.Rows(j).Item("Code").ToString) <= 12 Then
                                IsInvoice = False
                                Add_To_Ti(1, j, True)
                            Else
                                If Check02.Checked = False Then
                                    IsInvoice = False
                                    Add_To_Ti(1, j, True)
                                Else
                                    If Check03.Checked = True Then
                                        If LastInv = DT2.Rows(j).Item("UUID").ToString Then
                                            IsView = False
                                            IsInvoice = False
                                        Else
                                            IsView = True
                                            IsInvoice = True
                                        End If
                                        If Val(DT2.Rows(j).Item("Num").ToString) > 2 Then IsInvoice = False
                                        Add_To_Ti(1, j, True)
                                        If LastInv <> DT2.Rows(j).Item("UUID").ToString And Val(DT2.Rows(j).Item("Num").ToString) <= 2 Then Add_To_Ti(2, j, True)
                                        LastInv = DT2.Rows(j).Item("UUID").ToString
                                    Else
                                        If Check03.Checked = False Then
                                            If LastInv = DT2.Rows(j).Item("UUID").ToString Then
                                                IsView = False
                                                IsInvoice = False
                                            Else
                                                IsView = True
                                                IsInvoice = False
                                            End If
                                            If LastInv <> DT2.Rows(j).Item("UUID").ToString And Val(DT2.Rows(j).Item("Num").ToString) <= 2 Then
                                                Add_To_Ti(3, j, True)
                                            Else
                                                Add_To_Ti(1, j, True)
                                            End If
                                            LastInv = DT2.Rows(j).Item("UUID").ToString
                                        End If
                                    End If
                                End If
                            End If
                            '--------------------------------------------------------------------------------------
                        ElseIf MainAC = True And DT2.Rows(j).Item("CodeD").ToString Like SCode.Text & "*" Or MainAC = False And DT2.Rows(j).Item("CodeD").ToString = SCode.Text And DT2.Rows(j).Item("E_Code").ToString <> SCode.Text Then
                            Add_To_Ti(4, j, True)
                        ElseIf MainAC = True And DT2.Rows(j).Item("CodeD").ToString Like SCode.Text & "*" Or MainAC = False And DT2.Rows(j).Item("CodeD").ToString = SCode.Text And DT2.Rows(j).Item("E_Code").ToString = SCode.Text Then
                            Add_To_Ti(4, j, True)
                            Add_To_Ti(5, j, True)
                        End If
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    T += 1
                Else
                    ' A failed archive lowers T; renumbering runs only when an archive table was made.
                    T -= 1
                End If
                ' Both archive connections are closed after each iteration, whether or not the
                ' archive was processed.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
            ' Every archive numbered its rows from 1, so numbers repeat. Reading the table by Date
            ' then Number and rewriting Number as 1, 2, 3… gives one sequence. For example,
            ' archive A rows dated day 1 and day 3 and archive B's row dated day 2 become 1, 2, 3
            ' in date order. Rased values are left as they were computed within each archive.
            If TTi1 <> "" Then
                CN = 1
                Checks(2) = True
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While TDataRc.EOF = False
                    TDataRc!Number = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN += 1
                End While
                TDataRc.Close()
            End If
        End If
        '-----------------------------------------------------------------------------------------------------------------
        Me.Text = TAccounts05(0) & " ..."
        ' The temp database is closed after every run; FrmANE11 is opened only after this.
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Read_TAccounts(5) runs before C_Labels, which reads TAccounts05. The saved options are
    ''' restored last because that step needs List3 and List1 already filled.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Read_TAccounts(5)
        C_Labels()
        ' Check04 can be used, and defaults to ticked, only when Users_Check(17) allows it.
        Check04.Checked = Users_Check(17)
        Check04.Enabled = Users_Check(17)
        Read_PartName(NameD, "ACC_D", "NameD")
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0) '16/02/2022
        Read_Money(SMoney, LSolM)
        Customer.Text = ""
        Add_List1(List1, List2, EnNoInv, 1)
        CCode.Text = ""
        ' SMoney and LSolM each get an extra index 0, so their indexes stay aligned: index 0 means
        ' "account currency" with rate 1.
        SMoney.Items.Insert(0, TAccounts05(35))
        LSolM.Items.Insert(0, "1")
        SMoney.Text = TAccounts05(35)
        SName.Text = ""
        ' Setting SCode fires SCode_TextChanged, which looks up the account and enables CmdOk only
        ' when the account is found.
        SCode.Text = tCode
        Restore_CmdOk_MouseDown()
    End Sub

    ''' <summary>
    ''' MainAC was set by SCode_TextChanged and MoveAC does not change it, so tagging F before the
    ''' run passes the same value. LastDatabase is cleared so rows from the current database get an
    ''' empty NumCode.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Click
        Dim F As New FrmANE11 : F.Tag = MainAC
        LastDatabase = ""
        Enabled = False
        MoveAC()
        Enabled = True
        ' The account, currency, UUID and dates are handed to FrmANE11 through shared globals
        ' after the temp table is written.
        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text
        T_UUID = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value
        ' Users_Check(10) selects a modeless window; otherwise the statement is shown modally.
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' A right-click on OK saves the options. Rows 1 to 9 hold Check01 to Check09, rows 10 and up
    ''' hold List3's ticks, and List1's ticks follow after List3. Each value is stored as "True" or
    ''' "False" text in Note.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.Cursor = Cursors.WaitCursor
            ' The old -90 rows are deleted first so each save leaves exactly one set.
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
                ' List1 positions start after List3's, at List3.Items.Count + 10;
                ' Restore_CmdOk_MouseDown reads them back with the same offset.
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, " & i + 10 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-90, " & i + List3.Items.Count + 10 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Reads the -90 rows ordered by Num, so row index is Num minus 1, and converts each Note text
    ''' back to a Boolean. List1 is read from index List3.Items.Count + 9, mirroring the save.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -90 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DS.Tables("ACC_T").Rows(0).Item("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2).Item("Note").ToString
            ' Check04 is restored only when Users_Check(17) allows the user to change it.
            If Users_Check(17) = True Then Check04.Checked = DS.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check05.Checked = DS.Tables("ACC_T").Rows(4).Item("Note").ToString
            Check06.Checked = DS.Tables("ACC_T").Rows(5).Item("Note").ToString
            Check07.Checked = DS.Tables("ACC_T").Rows(6).Item("Note").ToString
            Check08.Checked = DS.Tables("ACC_T").Rows(7).Item("Note").ToString
            Check09.Checked = DS.Tables("ACC_T").Rows(8).Item("Note").ToString
            For i = 0 To List3.Items.Count - 1
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 9).Item("Note").ToString)
            Next
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 9).Item("Note").ToString)
            Next
        End If
        ' Clears every table in DS, not only ACC_T.
        DS.Clear()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the typed code in ACC_A, with Check_Account(0) appended to the query. Only a found
    ''' account enables CmdOk, and it sets MainAC, NumCode, DDT and the name.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SCode.Text.Replace("'", "''") & "'" & Check_Account(0), "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' SMoney is switched to the account's currency just long enough for
                ' SMoney_SelectedIndexChanged to load that currency's rate into SolM. tSolM
                ' captures that rate, SMoney goes back to the user's choice, and tMoney keeps the
                ' account's currency for index-0 rows.
                tMoney = SMoney.Text
                tSolM = Val(SolM.Text)
                SMoney.Text = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
                tSolM = Val(SolM.Text)
                SMoney.Text = tMoney
                tMoney = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
                ' With Users_Check(16), the statement currency follows the account's currency
                ' instead of the user's choice.
                If Users_Check(16) = True Then 'Foriegn Money
                    SMoney.Text = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
                End If
                DDT = CDate(DS.Tables("ACC_A").Rows(0).Item("Date").ToString)
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ' The NoName column decides prefix matching for this account in MoveAC and
                ' Add_To_Ti.
                MainAC = CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString)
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
    ''' Shows the customer name for CCode; MoveAC filters on the code text only.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & CCode.Text.Replace("'", "''") & "'" & Check_Account(1), "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Customer.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the FrmALE01 picker when Users_CheckL(1) is set, passing the current code and name
    ''' through tCode and tName.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = F.ShowDialog(Me)
            ' 1 and 6 are DialogResult OK and Yes. Assigning SCode here fires SCode_TextChanged
            ' for the picked code.
            If i = 1 Or i = 6 Then
                SCode.Text = F.DG(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Same picker pattern for customers, gated by Users_EmpChk(71).
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then 'Employee need Customers Permission
            Dim F As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = F.DG(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps LSolM on the same index as SMoney and copies its rate into SolM.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    ''' <summary>
    ''' A blank or zero rate becomes 1. The assignment fires this handler once more, with 1, and
    ''' stops there.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then
            SolM.Text = 1
        End If
    End Sub

    ''' <summary>
    ''' Ticking or unticking Check02 sets Check03 to match; Check03 can still be changed on its own
    ''' afterwards.
    ''' </summary>
    Private Sub Check02_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Check02.CheckedChanged
        Check03.Checked = Check02.Checked
    End Sub

    ''' <summary>
    ''' FDate is hidden while Check05 is ticked, because MoveAC then takes the start date from the
    ''' account.
    ''' </summary>
    Private Sub Check05_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Check05.CheckedChanged
        FDate.Visible = Not (Check05.Checked)
    End Sub

    ''' <summary>
    ''' A left click with Shift held passes the clicked list to Change_CheckedListBox; this applies
    ''' to List1 and List3.
    ''' </summary>
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles List1.MouseDown, List3.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then sender = Change_CheckedListBox(sender)
        End If
    End Sub
End Class
