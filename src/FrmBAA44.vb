' Builds a running stock-movement list for one item into a temporary Access table and then opens
' FrmBNA44 with the filter values copied into shared variables. MoveAC turns the form's choices
' into two SQL filter fragments: S1 for movement rows and S2 for the opening balance. It feeds
' each row read from Stock_F_G to Add_To_Ti, which appends it through the ADO recordset TDataRc
' and carries running totals in Rased1 to Rased3. When Check04 is ticked, the same is repeated
' over the older databases into a second table, which is then renumbered. A right-click on CmdOk
' saves the check states as ACC_T rows with Number -84, and Me_Load restores them by position.
Imports ADODB
Imports System.Data.OleDb
Public Class FrmBAA44
    ''' <summary>
    ''' CN is the row number written into each temp row. i is a form-level loop index shared by
    ''' several methods.
    ''' </summary>
    Private CN, i As Integer
    Private DS As New DataSet, DT1 As New DataTable, DT2 As New DataTable
    Private LSolM As New ListBox, ArNoInv As New ComboBox
    ''' <summary>
    ''' NumCode holds the UUID of the item found for BCode. LastDatabase is written into each row's
    ''' NumCode field and stays empty for the current database.
    ''' </summary>
    Private S1, S2, NumCode As String, LastDatabase As String = ""
    ''' <summary>
    ''' Unit conversion factors read from the item's NumType and NoPecE columns; Add_To_Ti uses them
    ''' to carry a movement across the three unit levels.
    ''' </summary>
    Private NumType1, NumType2 As Double
    ''' <summary>
    ''' Add_To_Ti appends through this recordset, so MoveAC must open it over the target temp table
    ''' before any call.
    ''' </summary>
    Private TDataRc As Recordset = New RecordsetClass
    ''' <summary>
    ''' Running balances for the three unit levels. They carry over from one Add_To_Ti call to the
    ''' next and are reset for each database.
    ''' </summary>
    Private Rased1, Rased2, Rased3 As Double
    Private Sub C_Labels()
        Text = TWarehouses06(0) & " ..."
        Label3.Text = TWarehouses06(1) & " : "
        Label2.Text = TWarehouses06(2) & " : "
        Label9.Text = TWarehouses06(3) & " : "
        Label10.Text = TWarehouses06(4) & " : "
        Label11.Text = TWarehouses06(5) & " : "
        Label12.Text = TWarehouses06(6) & " : "
        Label13.Text = TWarehouses06(7) & " : "
        Label15.Text = TWarehouses06(8) & " : "
        Label14.Text = TWarehouses06(9) & " : "
        Label6.Text = TWarehouses06(10) & " : "
        Label1.Text = TWarehouses06(11) & " : "
        Label8.Text = TWarehouses06(12) & " : "
        Label7.Text = TWarehouses06(13) & " : "
        Label5.Text = TWarehouses06(14) & " : "
        Label4.Text = TWarehouses06(15) & " : "
        GroupBox2.Text = " " & TWarehouses06(16) & " "
        GroupBox3.Text = " " & TWarehouses06(17) & " "
        GroupBox4.Text = " " & TWarehouses06(18) & " "
        Check01.Text = TWarehouses06(19)
        Check02.Text = TWarehouses06(20)
        ' Item 56 is inserted at position 6, so positions 7 onward hold texts 27 to 37. List3 ends
        ' up with 18 items, and the default check at position 9 is text 29.
        List3.Items.Clear() : For i = 21 To 26 : List3.Items.Add(TWarehouses06(i)) : Next i : List3.Items.Add(TWarehouses06(56))
        For i = 27 To 37 : List3.Items.Add(TWarehouses06(i)) : Next i : List3.SetItemChecked(9, True)
        Check03.Text = TWarehouses06(38) : Check04.Text = TWarehouses06(39)
        Check09.Text = TWarehouses06(57)
        CmdOk.Text = LCommand(68) : CmdCancel.Text = LCommand(9)
        '---------------------
    End Sub
    ''' <summary>
    ''' Sam = 0 writes an opening-balance row that holds only the current Rased totals. Any other
    ''' value copies row X of DT2 and advances the totals. Old makes the Stock_I lookup use the
    ''' old-database reader. Under On Error Resume Next, a failing field assignment is skipped and
    ''' the row is still saved.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then
                .AddNew()
                ' CN is raised before it is written, so when MoveAC starts from 0 the first row
                ' gets Number 1.
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumInv").Value = ""
                .Fields("RecInv").Value = ""
                .Fields("NOrder").Value = "" : .Fields("CodeInv").Value = 50
                .Fields("NoInv").Value = TWarehouses06(41)
                .Fields("Date").Value = FDate.Value
                ' Index 0 of SMoney is the entry Me_Load inserts ahead of the currencies. When it
                ' is chosen, the item's own currency and rate, saved in tMoney and tSolM by
                ' BCode_TextChanged, are stored.
                If SMoney.SelectedIndex = 0 Then .Fields("Money").Value = tMoney : .Fields("SolM").Value = tSolM Else .Fields("Money").Value = SMoney.Text : .Fields("SolM").Value = Val(SolM.Text)
                .Fields("NumCode").Value = ""
                .Fields("CodeA").Value = "" : .Fields("NameA").Value = ""
                .Fields("CCode").Value = "" : .Fields("Customer").Value = ""
                .Fields("NoteA").Value = TWarehouses06(41) : .Fields("SPart").Value = Users_PartName
                .Fields("Stock").Value = SStock.Text : .Fields("SGroup").Value = SGroup.Text
                .Fields("NumCodeI").Value = G_NumCode.SelectedIndex : .Fields("CodeI").Value = BCode.Text
                .Fields("NameI").Value = BName.Text
                .Fields("Type").Value = SType.Text : .Fields("TypeE").Value = ""
                .Fields("Serial").Value = Serial.Text : .Fields("NumType").Value = 0
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = Mensure.Text : .Fields("Color").Value = SColor.Text
                .Fields("Discount").Value = 0 : .Fields("VAT").Value = 0
                .Fields("Others").Value = 0
                .Fields("QtyIn").Value = 0 : .Fields("QtyOut").Value = 0
                .Fields("UPrice").Value = 0 : .Fields("Total").Value = 0
                .Fields("NetTotal").Value = 0
                .Fields("Cost").Value = 0
                .Fields("SolRet").Value = 0 : .Fields("SendS").Value = ""
                .Fields("Date1").Value = "" : .Fields("Date2").Value = ""
                .Fields("Rased1").Value = Rased1
                .Fields("Rased2").Value = Rased2 : .Fields("Rased3").Value = Rased3
                .Update()
                Text = TWarehouses06(0) & " ..." & CN
            Else
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                ' The factor starts at 1, so amounts keep their value when the row's currency
                ' matches the form's.
                MSolM = 1
                .Fields("NumInv").Value = DT2.Rows(X).Item("UUID").ToString
                ' For CodeInv 38 or 39, NumInv is replaced with the I_UUID of the Stock_I row that
                ' has Num -9 and SDesc equal to the movement UUID. If no such row exists, the
                ' Rows(0) read fails and the UUID is kept.
                If Val(DT2.Rows(X).Item("CodeInv").ToString) = 38 Or Val(DT2.Rows(X).Item("CodeInv").ToString) = 39 Then
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & .Fields("NumInv").Value & "'", "Stock_I", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & .Fields("NumInv").Value & "'", "Stock_I", DS)
                    End If
                    .Fields("NumInv").Value = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString : DS.Tables("Stock_I").Clear()
                End If
                .Fields("RecInv").Value = DT2.Rows(X).Item("NumInv").ToString
                .Fields("NOrder").Value = DT2.Rows(X).Item("NumOrder").ToString
                .Fields("NoInv").Value = DT2.Rows(X).Item("NoInv").ToString
                .Fields("CodeInv").Value = DT2.Rows(X).Item("CodeInv").ToString
                .Fields("Date").Value = DT2.Rows(X).Item("Date").ToString
                ' A matching currency name keeps the form's rate. Otherwise MSolM becomes the
                ' ratio of the two rates, and every amount below is multiplied by it.
                If DT2.Rows(X).Item("Money").ToString = SMoney.Text Then
                    .Fields("Money").Value = SMoney.Text : .Fields("SolM").Value = Val(SolM.Text)
                Else
                    ' Users_Check(33) sets the direction of the ratio. Example: a row rate of 3.75
                    ' and a form rate of 1 give MSolM 3.75 when the check is set, so a unit price
                    ' of 10 is stored as 37.5; without the check, MSolM is 1/3.75.
                    If Users_Check(33) Then MSolM = Val(DT2.Rows(X).Item("SolM").ToString) / Val(SolM.Text) Else MSolM = Val(SolM.Text) / Val(DT2.Rows(X).Item("SolM").ToString)
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Money").Value = DT2.Rows(X).Item("Money").ToString
                        .Fields("SolM").Value = DT2.Rows(X).Item("SolM").ToString
                    Else
                        .Fields("Money").Value = SMoney.Text : .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If
                ' Empty for rows from the current database; otherwise the name of the older
                ' database the row came from.
                .Fields("NumCode").Value = LastDatabase
                .Fields("CodeA").Value = DT2.Rows(X).Item("Code").ToString
                .Fields("NameA").Value = DT2.Rows(X).Item("Name").ToString
                .Fields("CCode").Value = DT2.Rows(X).Item("CCode").ToString
                .Fields("Customer").Value = DT2.Rows(X).Item("Customer").ToString
                .Fields("NoteA").Value = DT2.Rows(X).Item("Note").ToString
                .Fields("SPart").Value = DT2.Rows(X).Item("TPayE").ToString
                .Fields("Stock").Value = DT2.Rows(X).Item("Stock").ToString
                .Fields("SGroup").Value = DT2.Rows(X).Item("SGroup").ToString
                .Fields("NumCodeI").Value = DT2.Rows(X).Item("G_NumCode").ToString
                .Fields("CodeI").Value = DT2.Rows(X).Item("G_Code").ToString
                .Fields("NameI").Value = DT2.Rows(X).Item("G_Name").ToString
                .Fields("Type").Value = DT2.Rows(X).Item("Type").ToString
                .Fields("TypeE").Value = DT2.Rows(X).Item("TypeE").ToString
                .Fields("Serial").Value = DT2.Rows(X).Item("Serial").ToString : .Fields("NumType").Value = 0
                .Fields("Note").Value = DT2.Rows(X).Item("G_Note").ToString
                .Fields("Mensure").Value = DT2.Rows(X).Item("Mensure").ToString : .Fields("Color").Value = DT2.Rows(X).Item("Color").ToString
                ' Each amount is scaled by MSolM and then rounded to Users_Digits places.
                .Fields("Discount").Value = Math.Round(Val(DT2.Rows(X).Item("SDiscount").ToString) * MSolM, Users_Digits)
                .Fields("VAT").Value = Math.Round(Val(DT2.Rows(X).Item("SVAT").ToString) * MSolM, Users_Digits)
                .Fields("Others").Value = Math.Round(Val(DT2.Rows(X).Item("Others").ToString) * MSolM, Users_Digits)
                ' With Users_Check(11) the quantities come straight from QtyIn and QtyOut.
                ' Otherwise Serial receives the Qty text, and NumType receives the number after
                ' the "*" in the row's Serial.
                If Users_Check(11) Then
                    .Fields("QtyIn").Value = DT2.Rows(X).Item("QtyIn").ToString : .Fields("QtyOut").Value = DT2.Rows(X).Item("QtyOut").ToString
                Else
                    ' Example: Serial "box * 12" has "*" at zero-based 4, so Mid starts at 1-based
                    ' 6 and Val(" 12") gives 12. With no "*", IndexOf returns -1, Mid starts at 1,
                    ' and the whole text goes to Val.
                    .Fields("Serial").Value = DT2.Rows(X).Item("Qty").ToString : .Fields("NumType").Value = Val(Mid(DT2.Rows(X).Item("Serial").ToString, DT2.Rows(X).Item("Serial").ToString.IndexOf("*") + 2, 30))
                    .Fields("QtyIn").Value = DT2.Rows(X).Item("SerialIn").ToString : .Fields("QtyOut").Value = DT2.Rows(X).Item("SerialOut").ToString
                End If
                .Fields("UPrice").Value = Math.Round(Val(DT2.Rows(X).Item("SUPrice").ToString) * MSolM, Users_Digits)
                .Fields("Total").Value = Math.Round(Val(DT2.Rows(X).Item("STotal").ToString) * MSolM, Users_Digits)
                .Fields("NetTotal").Value = Math.Round(Val(DT2.Rows(X).Item("NetTotal").ToString) * MSolM, Users_Digits)
                .Fields("Cost").Value = Math.Round(Val(DT2.Rows(X).Item("G_SolRet").ToString) * MSolM, Users_Digits)
                .Fields("SolRet").Value = Math.Round(Val(DT2.Rows(X).Item("Profit").ToString) * MSolM, Users_Digits)
                ' The Send flag is turned into one of the two BalanceType1 texts. A value that
                ' CBool cannot read raises an error and leaves SendS unset.
                If CBool(DT2.Rows(X).Item("Send").ToString) Then .Fields("SendS").Value = BalanceType1(0) Else .Fields("SendS").Value = BalanceType1(1)
                ' An empty or unreadable date makes CDate fail, and under On Error Resume Next the
                ' field stays unset.
                .Fields("Date1").Value = CDate(DT2.Rows(X).Item("Date1").ToString)
                .Fields("Date2").Value = CDate(DT2.Rows(X).Item("Date2").ToString)
                ' In Users_Check(11) mode, a row moves only the counter that matches its Type
                ' position in SType. In the other mode, every row moves all three levels through
                ' the conversion factors, and each total is rounded to 3 places per row.
                If Users_Check(11) Then
                    If DT2.Rows(X).Item("Type").ToString = SType.Items(0) Then Rased1 = Math.Round(Rased1 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                    If DT2.Rows(X).Item("Type").ToString = SType.Items(1) Then Rased2 = Math.Round(Rased2 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                    If DT2.Rows(X).Item("Type").ToString = SType.Items(2) Then Rased3 = Math.Round(Rased3 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                Else
                    ' Example with NumType1 12 and NumType2 10: a first-type row with QtyIn 2 adds
                    ' 2 to Rased1, 24 to Rased2 and 240 to Rased3.
                    If DT2.Rows(X).Item("Type").ToString = SType.Items(0) Then
                        Rased1 = Math.Round(Rased1 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                        Rased2 = Math.Round(Rased2 + (Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString)) * NumType1, 3)
                        Rased3 = Math.Round(Rased3 + (Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString)) * NumType1 * NumType2, 3)
                    ElseIf DT2.Rows(X).Item("Type").ToString = SType.Items(1) Then
                        Rased1 = Math.Round(Rased1 + Val(DT2.Rows(X).Item("SerialIn").ToString) - Val(DT2.Rows(X).Item("SerialOut").ToString), 3)
                        Rased2 = Math.Round(Rased2 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                        Rased3 = Math.Round(Rased3 + (Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString)) * NumType2, 3)
                    ElseIf DT2.Rows(X).Item("Type").ToString = SType.Items(2) Then
                        Rased1 = Math.Round(Rased1 + (Val(DT2.Rows(X).Item("SerialIn").ToString) - Val(DT2.Rows(X).Item("SerialOut").ToString)) / NumType1, 3)
                        Rased2 = Math.Round(Rased2 + Val(DT2.Rows(X).Item("SerialIn").ToString) - Val(DT2.Rows(X).Item("SerialOut").ToString), 3)
                        Rased3 = Math.Round(Rased3 + Val(DT2.Rows(X).Item("QtyIn").ToString) - Val(DT2.Rows(X).Item("QtyOut").ToString), 3)
                    End If
                End If
                ' The totals are written after this row's own movement is added, so each row shows
                ' the balance including itself.
                .Fields("Rased1").Value = Rased1 : .Fields("Rased2").Value = Rased2 : .Fields("Rased3").Value = Rased3
                .Update()
                Text = TWarehouses06(0) & " ..." & CN
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs in a fixed order: copy the check states into Checks, reopen the temp database, create
    ''' the table, build the filters, write the opening balance, copy current-database rows, then
    ''' optionally copy older-database rows. The recordset must be open before each Add_To_Ti loop.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Checks(0) = Check04.Checked
        ' Checks(1) onward mirror List3 by position, after Checks(0), which holds Check04.
        For i = 0 To List3.Items.Count - 1 : Checks(i + 1) = List3.GetItemChecked(i) : Next i
        Cursor = Cursors.WaitCursor
        CN = 0
        ' A State of 1 means open. Closing first lets the Open below start a fresh connection to
        ' Temp.mdb.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 1)
        Rased1 = 0 : Rased2 = 0 : Rased3 = 0
        '-------------------------------------------------------------
        S1 = "" : If Not Users_Check(34) Then If DatabaseType = 1 Then S1 &= " And [SP] = False" Else S1 &= " And [SP] = 'False'"
        ' The currency filter applies only when Check01 is ticked and a real currency is chosen
        ' rather than the index-0 entry.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S1 &= " And [Money] = '" & SqlText(SMoney.Text) & "'"
        If TPayE.Text <> "" Then S1 &= " And [TPayE] = '" & SqlText(TPayE.Text) & "'"
        ' Unless Users_Check(17) is set and Check02 is ticked, rows are limited to the user's part
        ' or no part when Filter_Parts(7) is empty, and to Filter_Parts(7) otherwise.
        If Filter_Parts(7) = "" And Not (Users_Check(17) And Check02.Checked) Then S1 &= " And (TPayE = '" & SqlText(Users_PartName) & "' Or TPayE = '')" Else If Not (Users_Check(17) And Check02.Checked) Then S1 &= Filter_Parts(7)
        ' Unless Check03 is ticked, only rows whose Send flag is true are kept.
        If Not Check03.Checked Then If DatabaseType = 1 Then S1 &= " And [Send] = True" Else S1 &= " And [Send] = 'True'"
        ' Each unticked entry in List1 or List2 excludes its document name.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S1 &= " And [NoInv] <> '" & SqlText(List1.Items(i).ToString) & "'"
        Next i
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S1 &= " And [NoInvE] <> '" & SqlText(List2.Items(i).ToString) & "'"
        Next i
        If SType.Text <> "" Then S1 &= " And [Type] = '" & SqlText(SType.Text) & "'"
        If SStock.Text <> "" Then S1 &= " And [Stock] = '" & SqlText(SStock.Text) & "'"
        If Serial.Text <> "" Then S1 &= " And [Serial] = '" & SqlText(Serial.Text) & "'"
        ' The test is on the looked-up customer name but the filter uses CCode, so a code with no
        ' match in ACC_B adds no filter.
        If Customer.Text <> "" Then S1 &= " And [CCode] = '" & SqlText(CCode.Text) & "'"
        ' The product status is matched by its position in G_NumCode, not by its text.
        If G_NumCode.Text <> "" Then S1 &= " And [G_NumCode] = " & G_NumCode.SelectedIndex
        ' S2 is taken before the CodeInv limit, so the opening balance counts every movement type.
        ' The movement list only keeps CodeInv up to 10, 11 to 22 without 19, and 38 to 39.
        ' The account filter applies only when the code matched a name, so an unknown code is
        ' ignored. It is left out of S2: the opening-balance views hold no account code.
        S2 = S1 : If SName.Text <> "" Then S1 &= " And [Code] = '" & SqlText(SCode.Text) & "'"
        S1 &= " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        If SColor.Text <> "" Then S1 &= " And [Color] = '" & SqlText(SColor.Text) & "'"
        ' The opening-balance views name these columns with a G_ prefix, so S2 gets its own
        ' fragments.
        If SColor.Text <> "" Then S2 &= " And G_Color = '" & SqlText(SColor.Text) & "'"
        If SGroup.Text <> "" Then S1 &= " And [SGroup] = '" & SqlText(SGroup.Text) & "'"
        If SGroup.Text <> "" Then S2 &= " And G_SGroup = '" & SqlText(SGroup.Text) & "'"
        If Mensure.Text <> "" Then S1 &= " And [Mensure] = '" & SqlText(Mensure.Text) & "'"
        If Mensure.Text <> "" Then S2 &= " And G_Mensure = '" & SqlText(Mensure.Text) & "'"
        '-------------------------------------------------------------
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Check09 skips the opening balance. Otherwise the three current-quantity columns are
        ' summed for the item over all rows dated before FDate, from Stock2 in Users_Check(11)
        ' mode and from Stock3 otherwise.
        If Not Check09.Checked Then
            If Users_Check(11) Then
                S2 = "Select Sum([SNowQty1]) AS Rased1, Sum([SNowQty2]) AS Rased2, Sum([SNowQty3]) AS Rased3 From Stock2 WHERE [Code] = '" & SqlText(BCode.Text) & "'" & S2
            Else
                S2 = "Select Sum([NowQty1]) AS Rased1, Sum([NowQty2]) AS Rased2, Sum([NowQty3]) AS Rased3 From Stock3 WHERE [Code] = '" & SqlText(BCode.Text) & "'" & S2
            End If
            ' Dates are wrapped in # for DatabaseType 1 and in quotes for other database types,
            ' both formatted with R_Date.
            If DatabaseType = 1 Then
                Read_To_DataTable(S2 & " And [Date] < #" & Format(FDate.Value, R_Date) & "#", DT1)
            Else
                Read_To_DataTable(S2 & " And [Date] < '" & Format(FDate.Value, R_Date) & "'", DT1)
            End If
            ' A sum over no rows reads as empty, and Val gives 0. The opening row is written only
            ' when a total is non-zero, and the totals then carry into the first movement rows.
            If DT1.Rows.Count > 0 Then
                Rased1 = Math.Round(Val(DT1.Rows(0).Item("Rased1").ToString), 3)
                Rased2 = Math.Round(Val(DT1.Rows(0).Item("Rased2").ToString), 3)
                Rased3 = Math.Round(Val(DT1.Rows(0).Item("Rased3").ToString), 3)
            End If : DT1.Clear() : If Rased1 <> 0 Or Rased2 <> 0 Or Rased3 <> 0 Then Add_To_Ti(0, 0, False)
        End If
        If DatabaseType = 1 Then
            ' Rows from FDate to TDate inclusive, ordered by date and then NumB, Number and Num,
            ' so the running balance follows posting order.
            Read_To_DataTable("Select * From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
        Else
            Read_To_DataTable("Select * From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
        End If : For i = 0 To DT2.Rows.Count - 1 : Add_To_Ti(1, i, False) : Application.DoEvents() : Next i : DT2.Clear()
        TDataRc.Close()
        '-------------------------------------------------------------
        TTi1 = ""
        Checks(0) = False
        ' Each older database in DataBasesList, from index 1 on, restarts CN and the totals at
        ' zero with no opening row. All of them append into one shared table, which is created on
        ' the first database that connects.
        If Check04.Checked Then
            Dim CountN As Integer = 0
            For N As Integer = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(N)
                CN = 0
                Rased1 = 0 : Rased2 = 0 : Rased3 = 0
                OldGeneralConnection(LastDatabase, False)
                ' PassGo reports whether OldGeneralConnection succeeded. A database that fails is
                ' skipped.
                If Not PassGo Then
                    CountN -= 1
                Else
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = 1 Then
                        Read_To_Old_DataTable("Select * From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
                    Else
                        Read_To_Old_DataTable("Select * From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [G_Code] = '" & SqlText(BCode.Text) & "'" & S1 & " Order By [Date], [NumB], [Number], [Num]", DT2)
                    End If
                    For I = 0 To DT2.Rows.Count - 1 : Add_To_Ti(1, I, True) : Application.DoEvents() : Next : DT2.Clear()
                    TDataRc.Close() : CountN += 1
                End If
                ' Both old connections are closed after each database whichever one was used, and
                ' close errors are skipped.
                OldGSQLConnection.Close() : OldAccessConnection.Close()
            Next N
            ' CN restarted for every database, so the merged rows are renumbered 1, 2, 3 in date
            ' order. Checks(0) becomes True only when this table exists.
            If TTi1 <> "" Then
                CN = 1 : Checks(0) = True
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While Not TDataRc.EOF
                    TDataRc.Fields("Number").Value = CN : TDataRc.Update() : TDataRc.MoveNext() : Application.DoEvents() : CN += 1
                End While : TDataRc.Close()
            End If
        End If
        '-------------------------------------------------------------
        Text = TWarehouses06(0) & " ..." : dbTemp.Close() : Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Lookups are filled before the index-0 SMoney entry is inserted. Assigning BCode, SCode and
    ''' CCode then fires their TextChanged lookups. The saved check states are restored last so they
    ''' override the defaults set by C_Labels and the Check02 line.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TWarehouses(6) : C_Labels()
        '-------------------------------------------------------------------------------------------------
        Check02.Checked = Users_Check(17) : Check02.Enabled = Users_Check(17)
        Read_ProductStatus(G_NumCode, True) : Read_SGroup(SGroup)
        Read_Stock(SStock) : Read_Money(SMoney, LSolM) : Customer.Text = "" : Read_PartName(TPayE, "Stock_F", "TPayE") : NumCode = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Read_Text(SColor, "Stock_G", "Color") : SName.Text = ""
        Read_Text(Mensure, "Stock_G", "Mensure") : Add_List1(List1, List2, ArNoInv, 2) : CCode.Text = ""
        '-------------------------------------------------------------------------------------------------
        SMoney.Items.Insert(0, TWarehouses06(40)) : SCode.Text = "" : LSolM.Items.Insert(0, "1") : SMoney.Text = TWarehouses06(40)
        BName.Text = "" : SColor.Text = "" : Mensure.Text = "" : SCode.Text = tGroup : BCode.Text = tCode : CCode.Text = tColor
        ' The Type and Serial filters are editable only in Users_Check(11) mode.
        SType.Enabled = Users_Check(11) : Serial.Enabled = Users_Check(11) : SStock.Text = Users_Stock
        Restore_CmdOk_MouseDown()
    End Sub
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' LastDatabase is cleared so current-database rows get an empty NumCode. MoveAC then fills
        ' the temp tables, and the form values are copied into shared variables before FrmBNA44
        ' opens.
        Dim F As New FrmBNA44 : LastDatabase = "" : MoveAC() : tCode = BCode.Text : tName = BName.Text : tColor = SCode.Text & " - " & SName.Text
        tCodeR = SMoney.Text : T_UUID = NumCode : F_Date = FDate.Value : T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text : tGroup = SGroup.Text : tTPay = G_NumCode.Text
        ' Users_Check(10) opens the result form modeless; otherwise it opens as a modal dialog.
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' A right-click saves the five checkboxes as Num 1 to 5, List3 from Num 6, and List1 after
    ''' that. Restore_CmdOk_MouseDown reads them back by position, so the two orders must match.
    ''' With 18 List3 items, List1 item 0 is stored as Num 24 and read back from row index 23.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Earlier saved rows are deleted first so repeated saves do not pile up.
            Cursor = Cursors.WaitCursor : Data_POS_Delete("ACC_T", " Where [Number] = -84")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, 5, 0, '', 0, '" & Check09.Checked & "'")
            ' Each state is stored as the text "True" or "False" in Note, which CBool reads back.
            For i = 0 To List3.Items.Count - 1 : Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, " & i + 6 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'") : Next i
            For i = 0 To List1.Items.Count - 1 : Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-84, " & i + List3.Items.Count + 6 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'") : Next i
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        ' The rows are read ordered by Num, and rows 0 to 4 map to the five checkboxes. If a list
        ' has more items than were saved, the extra reads fail, and under On Error Resume Next
        ' those items keep their current state.
        DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -84 Order By [Num]", POSCon) : DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = CBool(DS.Tables("ACC_T").Rows(0).Item("Note").ToString) : Check02.Checked = CBool(DS.Tables("ACC_T").Rows(1).Item("Note").ToString)
            Check03.Checked = CBool(DS.Tables("ACC_T").Rows(2).Item("Note").ToString) : Check04.Checked = CBool(DS.Tables("ACC_T").Rows(3).Item("Note").ToString)
            Check09.Checked = CBool(DS.Tables("ACC_T").Rows(4).Item("Note").ToString)
            For i = 0 To List3.Items.Count - 1 : List3.SetItemChecked(i, CBool(DS.Tables("ACC_T").Rows(i + 5).Item("Note").ToString)) : Next i
            For i = 0 To List1.Items.Count - 1 : List1.SetItemChecked(i, CBool(DS.Tables("ACC_T").Rows(i + List3.Items.Count + 5).Item("Note").ToString)) : Next i
        End If : DS.Clear()
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    Private Sub Read_Serial()
        On Error Resume Next
        ' GROUP BY on Serial and Code yields each serial of the item once.
        Serial.Items.Clear() : Read_To_DataSet("Select [Serial], [Code] FROM [Stock_G] GROUP BY [Serial], [Code] HAVING [Code] = '" & SqlText(BCode.Text) & "'", "Stock_G", DS)
        For i = 0 To DS.Tables("Stock_G").Rows.Count - 1 : Serial.Items.Add(DS.Tables("Stock_G").Rows(i).Item("Serial").ToString) : Next i : DS.Tables("Stock_G").Clear()
    End Sub
    ''' <summary>
    ''' Reads the StockAB row that BCode_TextChanged just loaded, so it must run before that table
    ''' is cleared. Add_To_Ti compares row types against these three items by position 0, 1 and 2.
    ''' </summary>
    Private Sub Read_SType()
        SType.Items.Clear() : Stock_A_Type1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString : Stock_A_Type2 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
        Stock_A_Type3 = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
        SType.Items.Add(DS.Tables("StockAB").Rows(0).Item("Type1").ToString)
        SType.Items.Add(DS.Tables("StockAB").Rows(0).Item("Type2").ToString)
        SType.Items.Add(DS.Tables("StockAB").Rows(0).Item("GCode").ToString)
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, for example it's
    ''' becomes it''s.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    '----------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub BCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCode.TextChanged
        On Error Resume Next
        ' Every change of the item code looks the item up again. CmdOk stays enabled only while
        ' the code matches a StockAB row.
        If BCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(BCode.Text) & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                ' SMoney is set to the item's currency for a moment so SMoney_SelectedIndexChanged
                ' updates SolM. That rate is captured in tSolM, and SMoney is then put back.
                ' tMoney is left holding the item's currency, and Users_Check(16) switches the
                ' form to that currency.
                tMoney = SMoney.Text : tSolM = Val(SolM.Text) : SMoney.Text = DS.Tables("StockAB").Rows(0).Item("Money").ToString : tSolM = Val(SolM.Text) : SMoney.Text = tMoney
                tMoney = DS.Tables("StockAB").Rows(0).Item("Money").ToString : If Users_Check(16) Then SMoney.Text = DS.Tables("StockAB").Rows(0).Item("Money").ToString
                ' NumType1 and NumType2 feed the unit conversions in Add_To_Ti.
                NumType1 = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString) : NumType2 = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                BName.Text = DS.Tables("StockAB").Rows(0).Item("NameA").ToString() : NumCode = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
                ' Read_SType must run here while the StockAB row is still loaded.
                SGroup.Text = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString : Read_SType() : Read_Serial() : CmdOk.Enabled = True
            Else
                SType.Items.Clear() : Serial.Items.Clear() : CmdOk.Enabled = False : BName.Text = "" : NumCode = ""
            End If
            DS.Tables("StockAB").Clear()
        Else
            SType.Items.Clear() : Serial.Items.Clear() : CmdOk.Enabled = False : BName.Text = "" : NumCode = ""
        End If
    End Sub
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' A code with no match clears SName, and MoveAC then leaves out the account filter.
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SqlText(SCode.Text) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString() Else SName.Text = ""
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If
    End Sub
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            ' A code with no match clears Customer, and MoveAC then leaves out the customer
            ' filter.
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & SqlText(CCode.Text) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString() Else Customer.Text = ""
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If
    End Sub
    Private Sub BCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BCode.KeyDown
        On Error Resume Next
        ' F4 opens the item picker when Users_CheckL(11) allows it. A result of OK (1) or Yes (6)
        ' takes column 1 of the picked row, and setting BCode fires its lookup.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FSC00 As New FrmBLA1
            tCode = BCode.Text : tName = BName.Text : tGroup = SGroup.Text : i = FSC00.ShowDialog(Me)
            If i = 1 Or i = 6 Then BCode.Text = FSC00.DG(1, FSC00.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' Same picker pattern for the account code, gated by Users_CheckL(1).
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FSC01 As New FrmALA01 : tCode = SCode.Text : tName = SName.Text : i = FSC01.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FSC01.DG(1, FSC01.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Same picker pattern for the customer code, gated by Users_EmpChk(71).
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim FSC04 As New FrmALA04 : tCode = CCode.Text : tName = Customer.Text : i = FSC04.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = FSC04.DG(1, FSC04.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM holds the rates in the same order as SMoney, so the same index gives the chosen
        ' currency's rate.
        LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Keeps the rate non-zero, because Add_To_Ti divides by it. Setting the text to 1 fires
        ' this handler again, which then stops.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown, List3.MouseDown
        MyBase.OnMouseDown(e)
        ' A Shift+left click passes the list to Change_CheckedListBox; plain clicks only run the
        ' base handling.
        If e.Button = Windows.Forms.MouseButtons.Left Then If Control.ModifierKeys And Keys.Shift Then sender = Change_CheckedListBox(sender)
    End Sub
End Class
