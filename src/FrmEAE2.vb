' Builds a per-account list of ledger entries for a chosen account, date range and currency, and
' then opens FrmENE2 on it. MoveAC reads ACC_D_E rows into DT1 and DT2 using filters built from
' the check boxes and lists. Add_To_Ti writes each row into a temporary table in Temp.mdb through
' the ADO recordset TDataRc, carrying the running total Rased along as it goes. When Check05 is
' on, the same rows are also gathered from every other database in DataBasesList into a second
' table. CmdOk_Click then places the account, currency, UUID and dates in shared variables before
' FrmENE2 is shown. The check-box settings are stored under Number -81 in ACC_T and restored on
' load.
Imports System.Data.OleDb
Imports ADODB

Public Class FrmEAE2

    ''' <summary>
    ''' CN counts the rows added to the current temporary table and becomes each row's Number; the
    ''' shared i is reused both as a loop index and as a dialog result. DS receives the Emp_B,
    ''' Emp_C, ACC_B and ACC_T lookups and is cleared after each use.
    ''' </summary>
    Private CN, i As Integer, DS As New DataSet
    ''' <summary>
    ''' DT2 holds the entries inside the date range and DT1 holds every entry of the account, used
    ''' only to work out the opening total. LSolM is never shown: it holds one rate per SMoney item
    ''' at the same index, so SMoney_SelectedIndexChanged can copy the matching rate into SolM.
    ''' </summary>
    Private DT1 As New DataTable, DT2 As New DataTable, LSolM As New ListBox
    ''' <summary>
    ''' NumCode is the account's UUID from ACC_B, handed on as T_UUID. S3 collects the extra WHERE
    ''' conditions once in MoveAC and is reused for every database that is read.
    ''' </summary>
    Private NumCode, S3 As String
    ''' <summary>
    ''' EnNoInv is filled by Add_List1 alongside List2, so an index found in List2 picks the
    ''' matching EnNoInv item.
    ''' </summary>
    Private EnNoInv As New ComboBox

    ''' <summary>
    ''' FRased is the account's starting amount read from ACC_B. Rased is the running total written
    ''' on every row, and R1 is the rate factor for the entry being converted.
    ''' </summary>
    Private FRased, Rased, R1 As Double
    ''' <summary>
    ''' LastDatabase is copied into the NumCode field of each row; it is empty for rows from the
    ''' current database.
    ''' </summary>
    Private LastDatabase As String = ""

    Private TDataRc As Recordset = New RecordsetClass

    ''' <summary>
    ''' Sets captions from TEmployees02 and LCommand, so Read_TEmployees(2) must already have run,
    ''' as Me_Load ensures.
    ''' </summary>
    Private Sub C_Labels()
        Text = TEmployees02(0) & " ..."
        Label3.Text = TEmployees02(1) & " : "
        Label8.Text = TEmployees02(2) & " : "
        Label7.Text = TEmployees02(3) & " : "
        Label5.Text = TEmployees02(4) & " : "
        Label4.Text = TEmployees02(5) & " : "
        GroupBox2.Text = " " & TEmployees02(6) & " "
        GroupBox3.Text = " " & TEmployees02(7) & " "
        Check02.Text = TEmployees02(8)
        Check05.Text = TEmployees02(9)
        Check06.Text = TEmployees02(10)
        Check07.Text = TEmployees02(11)
        Check09.Text = TEmployees02(12)
        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Sam picks the row kind: 0 writes the opening row built from Rased, and 1 copies row X of DT2
    ''' and adds it to Rased. Old picks the Read_To_Old_DataSet helpers over the current-database
    ''' ones. With On Error Resume Next, a field that fails is skipped and the remaining fields and
    ''' Update still run.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        On Error Resume Next
        With TDataRc
            Select Case Sam
                Case 0 ' Name Of Accounts Before Day
                    .AddNew()
                    ' CN is raised before use, so the first row of a table gets Number 1.
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = 0
                    .Fields("NumInv").Value = ""
                    .Fields("RecInv").Value = ""
                    .Fields("NOrder").Value = ""
                    .Fields("NoInv").Value = ""
                    ' Code 50 and the NoteA text TEmployees02(14) mark the opening row, which
                    ' carries no entry identifiers.
                    .Fields("Code").Value = 50
                    .Fields("Date").Value = FDate.Value
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    ' The sign of Rased decides the column and the label. For example, Rased =
                    ' -120.5 gives SRased = BalanceType2(3), Daen = 120.5 and Maden = 0. A zero
                    ' total leaves both columns at 0 and SRased empty, but MoveAC only calls this
                    ' case when Rased is nonzero.
                    If Rased > 0.0 Then
                        .Fields("SRased").Value = BalanceType2(2)
                        .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                    ElseIf Rased < 0.0 Then
                        .Fields("SRased").Value = BalanceType2(3)
                        .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    End If
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    ' Index 0 of SMoney is the item Me_Load inserts, which stands for the
                    ' account's own currency. tMoney and tSolM, set in SCode_TextChanged, supply
                    ' its name and rate.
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
                    .Fields("NoteA").Value = TEmployees02(14)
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
                    .Fields("IsView").Value = False
                    .Fields("IsInvoice").Value = False
                    .Update()
                    ' The caption shows the count of rows written so far as progress.
                    Text = TEmployees02(0) & " ..." & CN
                Case 1 ' Add Any Note1
                    .AddNew()
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT2.Rows(X).Item("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(X).Item("UUID").ToString
                    .Fields("RecInv").Value = DT2.Rows(X).Item("NumRec").ToString
                    .Fields("NOrder").Value = ""
                    .Fields("NoInv").Value = DT2.Rows(X).Item("NoInvE").ToString
                    .Fields("Code").Value = DT2.Rows(X).Item("Code").ToString
                    .Fields("Date").Value = DT2.Rows(X).Item("E_Date").ToString
                    ' When the entry is already in the shown currency, its E_Maden minus E_Daen is
                    ' added to Rased unscaled and the row is stored as it is.
                    If DT2.Rows(X).Item("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)
                        .Fields("Maden").Value = DT2.Rows(X).Item("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X).Item("E_Daen").ToString
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    Else
                        ' R1 is the entry's E_SolM divided by the target rate when Users_Check(33)
                        ' is on, and the inverse otherwise. With E_SolM = 3.75 and target 1, an
                        ' entry of 100 adds 375 to Rased with the flag on, or about 26.67 with it
                        ' off.
                        If SMoney.SelectedIndex = 0 Then
                            If Users_Check(33) Then
                                R1 = Val(DT2.Rows(X).Item("E_SolM").ToString) / tSolM
                            Else
                                R1 = tSolM / Val(DT2.Rows(X).Item("E_SolM").ToString)
                            End If
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT2.Rows(X).Item("E_SolM").ToString) / Val(SolM.Text)
                            Else
                                R1 = Val(SolM.Text) / Val(DT2.Rows(X).Item("E_SolM").ToString)
                            End If
                        End If
                        ' With the first SMoney item selected, the running balance is kept in the
                        ' account's currency and entries already in tMoney are added unscaled.
                        If DT2.Rows(X).Item("E_Money").ToString = tMoney And SMoney.SelectedIndex = 0 Then
                            Rased += Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)
                        Else
                            Rased += (Val(DT2.Rows(X).Item("E_Maden").ToString) - Val(DT2.Rows(X).Item("E_Daen").ToString)) * R1
                        End If
                        ' With index 0 selected, the row keeps its own amounts, currency and rate,
                        ' and only Rased is converted. Otherwise the amounts are multiplied by R1,
                        ' rounded to Users_Digits, and stored in the shown currency.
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
                    ' Each row stores the absolute running total after that entry, with its sign
                    ' expressed by the BalanceType2 label. Because of this, DT2 must stay in date
                    ' order.
                    .Fields("Rased").Value = 0
                    .Fields("SRased").Value = ""
                    If Rased > 0.0 Then
                        .Fields("SRased").Value = BalanceType2(2)
                    ElseIf Rased < 0.0 Then
                        .Fields("SRased").Value = BalanceType2(3)
                    End If
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT2.Rows(X).Item("E_Code").ToString
                    .Fields("NameA").Value = DT2.Rows(X).Item("Name").ToString
                    .Fields("NoteA").Value = DT2.Rows(X).Item("E_Note").ToString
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
                    ' The Send text is converted to Boolean, so "True" gives BalanceType2(0) and
                    ' anything read as False gives BalanceType2(1).
                    If DT2.Rows(X).Item("Send").ToString Then
                        .Fields("SendS").Value = BalanceType2(0)
                    Else
                        .Fields("SendS").Value = BalanceType2(1)
                    End If
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = DT2.Rows(X).Item("Type").ToString
                    .Fields("SNumInv").Value = DT2.Rows(X).Item("SNumInv").ToString
                    ' For rows with a NumDoc, SNumInv is replaced by the EnNoInv item at the index
                    ' of the matching List2 entry. If FindString finds nothing, the lookup at
                    ' index -1 fails, the error is skipped, and SNumInv keeps the value read from
                    ' DT2.
                    If DT2.Rows(X).Item("NumDoc").ToString <> "" Then
                        List2.SelectedIndex = List2.FindString(.Fields("SNumInv").Value)
                        .Fields("SNumInv").Value = EnNoInv.Items(List2.SelectedIndex)
                    End If
                    .Fields("SNumDoc").Value = DT2.Rows(X).Item("SNumDoc").ToString
                    .Fields("NumDoc").Value = DT2.Rows(X).Item("NumDoc").ToString
                    .Fields("E_NumInv").Value = DT2.Rows(X).Item("E_NumInv").ToString
                    .Fields("IsView").Value = False
                    .Fields("IsInvoice").Value = False
                    ' NumInv holds the entry's UUID. Code 11 entries are matched on Emp_B.NumRec2
                    ' and all others on Emp_B.UUID.
                    If Old Then
                        If .Fields("Code").Value = 11 Then
                            Read_To_Old_DataSet("SELECT * FROM [Emp_B] Where [NumRec2] = '" & .Fields("NumInv").Value & "'", "Emp_B", DS)
                        Else
                            Read_To_Old_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & .Fields("NumInv").Value & "'", "Emp_B", DS)
                        End If
                    Else
                        If .Fields("Code").Value = 11 Then
                            Read_To_DataSet("SELECT * FROM [Emp_B] Where [NumRec2] = '" & .Fields("NumInv").Value & "'", "Emp_B", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & .Fields("NumInv").Value & "'", "Emp_B", DS)
                        End If
                    End If
                    ' Only when an Emp_B row exists is Emp_C read for the same UUID and account.
                    ' Its values then overwrite Type, VAT, Qty, UPrice, Total and Discount. If
                    ' Emp_C has no row, the last two assignments fail and are skipped.
                    If DS.Tables("Emp_B").Rows.Count > 0 Then
                        If Old Then
                            Read_To_Old_DataSet("SELECT * FROM [Emp_C] Where [C_UUID] = '" & .Fields("NumInv").Value & "' And [CCode] = '" & Replace(SCode.Text, "'", "''") & "'", "Emp_C", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Emp_C] Where [C_UUID] = '" & .Fields("NumInv").Value & "' And [CCode] = '" & Replace(SCode.Text, "'", "''") & "'", "Emp_C", DS)
                        End If
                        .Fields("Type").Value = DS.Tables("Emp_B").Rows(0).Item("NumCode1").ToString
                        .Fields("VAT").Value = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString
                        .Fields("Qty").Value = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
                        .Fields("UPrice").Value = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString
                        .Fields("Total").Value = DS.Tables("Emp_C").Rows(0).Item("SHour").ToString
                        .Fields("Discount").Value = DS.Tables("Emp_C").Rows(0).Item("Extra").ToString
                    End If
                    ' Both tables are emptied before Update, so the next row's Rows.Count check
                    ' starts from an empty Emp_B.
                    DS.Tables("Emp_B").Clear()
                    DS.Tables("Emp_C").Clear()
                    .Update()
                    Text = TEmployees02(0) & " ..." & CN
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Fills the temporary tables that CmdOk_Click hands on to FrmENE2. Checks(0) and Checks(2) are
    ''' set from the check boxes here, and Checks(2) is changed again below once it is known whether
    ''' a second table exists.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Checks(0) = Check02.Checked
        Checks(2) = Check05.Checked
        Cursor = Cursors.WaitCursor
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Temp.mdb is reopened for every run, and a new table name from Get_TableName is created
        ' in it by Create_Tables(TTi, 2).
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", "", "", -1)
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        S3 = ""
        CN = 0
        ' The running total starts from the account's FRased, rounded to Users_Digits.
        Rased = Math.Round(FRased, Users_Digits)
        ' DatabaseType 1 compares Boolean columns with True/False literals and dates with #...#.
        ' Other types use quoted text, so each filter is built in two forms.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                S3 &= " And ACC_D_E.SP = False"
            Else
                S3 &= " And ACC_D_E.SP = 'False'"
            End If
        End If
        ' With Check06 cleared, entries whose E_Maden + E_Daen is 0 are left out.
        If Check06.Checked = False Then S3 &= " And (E_Maden + E_Daen) <> 0"
        If Check07.Checked = False Then
            If DatabaseType = 1 Then
                S3 &= " And [Send] = True"
            Else
                S3 &= " And [Send] = 'True'"
            End If
        End If
        ' Every unchecked List1 item excludes its NoInvE value, and every unchecked List2 item
        ' excludes its NoInv value.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then S3 &= " And [NoInvE] <> '" & List1.Items.Item(i) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then S3 &= " And [NoInv] <> '" & List2.Items.Item(i) & "'"
        Next
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        If DatabaseType = 1 Then
            ' The order by E_Date, NumB, Number and Num sets the order in which Add_To_Ti
            ' accumulates Rased, so it decides each row's stored total.
            Read_To_DataTable("Select * From [ACC_D_E] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = '" & Replace(SCode.Text, "'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
        Else
            Read_To_DataTable("Select * From [ACC_D_E] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = '" & Replace(SCode.Text, "'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
        End If
        ' With Check09 cleared, DT1 sums every entry dated before the first in-range entry onto
        ' FRased, stopping at the first later date because DT1 is sorted. If the range holds no
        ' entries, it sums everything up to TDate instead. A nonzero result becomes the opening
        ' row.
        If Check09.Checked = False Then
            Read_To_DataTable("Select * From [ACC_D_E] WHERE [CCode] = '" & Replace(SCode.Text, "'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
            If DT2.Rows.Count > 0 Then
                For n As Integer = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(n).Item("E_Date").ToString) < CDate(DT2.Rows(0).Item("E_Date").ToString) Then
                        If DT1.Rows(n).Item("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + Val(DT1.Rows(n).Item("E_Maden").ToString) - Val(DT1.Rows(n).Item("E_Daen").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(n).Item("E_SolM").ToString) / If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text))
                            Else
                                R1 = If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text)) / Val(DT1.Rows(n).Item("E_SolM").ToString)
                            End If
                            Rased += (Val(DT1.Rows(n).Item("E_Maden").ToString) - Val(DT1.Rows(n).Item("E_Daen").ToString)) * R1
                        End If
                    Else
                        Exit For
                    End If
                    Application.DoEvents()
                Next
            ElseIf DT1.Rows.Count > 0 Then
                For n As Integer = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(n).Item("E_Date").ToString) <= TDate.Value Then
                        If DT1.Rows(n).Item("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + Val(DT1.Rows(n).Item("E_Maden").ToString) - Val(DT1.Rows(n).Item("E_Daen").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(n).Item("E_SolM").ToString) / If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text))
                            Else
                                R1 = If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text)) / Val(DT1.Rows(n).Item("E_SolM").ToString)
                            End If
                            Rased += (Val(DT1.Rows(n).Item("E_Maden").ToString) - Val(DT1.Rows(n).Item("E_Daen").ToString)) * R1
                        End If
                    Else
                        Exit For
                    End If
                    Application.DoEvents()
                Next
            End If
            DT1.Clear()
            ' The opening row is written before any in-range row, so it gets Number 1.
            If Rased <> 0.0 Then Add_To_Ti(0, 0, False)
        End If
        For n As Integer = 0 To DT2.Rows.Count - 1
            Add_To_Ti(1, n, False)
            Application.DoEvents()
        Next
        DT2.Clear()
        TDataRc.Close()
        ' TTi1 stays empty until a second database is actually opened, and Checks(2) stays False
        ' unless that table is made.
        TTi1 = ""
        Checks(2) = False
        If Check05.Checked Then
            Dim Ik As Integer = 0

            ' The loop starts at index 1, so DataBasesList(0) is not read here. Each database
            ' starts from CN = 0 and Rased = 0 with no opening row.
            For iA As Integer = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(iA)
                CN = 0
                Rased = 0.0
                ' OldGeneralConnection opens the named database, and PassGo is tested right after
                ' it to decide whether that database is read.
                OldGeneralConnection(LastDatabase, False)
                ' Ik goes up for each database opened and down for each one that fails. The
                ' table is made for the first database opened, and the rows are renumbered
                ' only if that table was made.
                If PassGo Then
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = 1 Then
                        Read_To_Old_DataTable("Select * From [ACC_D_E] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = '" & Replace(SCode.Text, "'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
                    Else
                        Read_To_Old_DataTable("Select * From [ACC_D_E] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = '" & Replace(SCode.Text, "'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
                    End If
                    For n As Integer = 0 To DT2.Rows.Count - 1
                        Add_To_Ti(1, n, True)
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    Ik += 1
                Else
                    Ik -= 1
                End If
                ' Both old connections are closed after every database, whether or not it opened.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
            ' Rows gathered from several databases are renumbered as one sequence by Date and then
            ' by Number. For example, rows dated days 5 and 9 from one database and day 7 from
            ' another become 1, 2 and 3 in date order.
            If TTi1 <> "" Then
                CN = 1
                Checks(2) = True
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do While TDataRc.EOF = False
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN += 1
                Loop
                TDataRc.Close()
            End If
        End If
        Text = TEmployees02(0) & " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The order matters here. Captions need TEmployees02. Index 0 is inserted into SMoney and
    ''' LSolM together so both lists stay aligned. SMoney is set before SCode, so the account lookup
    ''' fired by SCode.Text sees index 0.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TEmployees(2)
        C_Labels()
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_Money(SMoney, LSolM)
        NumCode = ""
        Add_List1(List1, List2, EnNoInv, 5)
        Me.SMoney.Items().Insert(0, TEmployees02(13))
        LSolM.Items().Insert(0, "1")
        SName.Text = ""
        SMoney.Text = TEmployees02(13)
        SCode.Text = tCode
        Restore_CmdOk_MouseDown()
    End Sub

    ''' <summary>
    ''' LastDatabase is cleared so rows from the current database carry an empty NumCode. The shared
    ''' values are set only after MoveAC finishes. Users_Check(10) chooses a modeless or a modal
    ''' FrmENE2.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim MENu As New FrmENE2
        Me.LastDatabase = ""
        MoveAC()
        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text
        T_UUID = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Users_Check(10) Then
            MENu.Show(Me)
        Else
            MENu.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' A right click saves the settings as ACC_T rows with Number -81. It first deletes the old
    ''' rows, then writes Num 1 to 5 for the five check boxes and Num 6 onward for each List1 item,
    ''' with Note holding "True" or "False". List2 is not saved.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -81")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 1, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 2, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 3, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 4, 0, '', 0, '" & Check07.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 5, 0, '', 0, '" & Check09.Checked & "'")
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, " & i + 6 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the -81 rows in Num order, the same layout CmdOk_MouseDown writes. Rows 0 to 4 go to
    ''' the check boxes and row i + 5 to List1 item i, each Note text converted to Boolean. If fewer
    ''' rows exist than List1 items, the extra reads fail and are skipped. DS.Clear empties every
    ''' table in DS.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -81 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check02.Checked = DS.Tables("ACC_T").Rows(0).Item("Note").ToString
            Check05.Checked = DS.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check06.Checked = DS.Tables("ACC_T").Rows(2).Item("Note").ToString
            Check07.Checked = DS.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check09.Checked = DS.Tables("ACC_T").Rows(4).Item("Note").ToString
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 5).Item("Note").ToString)
            Next
        End If
        DS.Clear()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Only accounts with Allow = 1 are found. SMoney is briefly set to the account's currency so
    ''' that SMoney_SelectedIndexChanged loads that currency's rate into SolM. That rate is kept as
    ''' tSolM, and the previous selection is then restored, leaving tMoney and tSolM describing the
    ''' account's currency. OK is enabled only when the account exists.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                tMoney = SMoney.Text
                tSolM = Val(SolM.Text)
                SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                tSolM = Val(SolM.Text)
                SMoney.Text = tMoney
                tMoney = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                ' Users_Check(16) switches the shown currency to the account's own.
                If Users_Check(16) Then SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
                FRased = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
                SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                NumCode = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CmdOk.Enabled = True
            Else
                SName.Text = ""
                NumCode = ""
                CmdOk.Enabled = False
                FRased = 0.0
            End If
            DS.Tables("ACC_B").Clear()
        Else
            ' An empty code resets the same values as an unknown one, so FRased never carries over
            ' from a previous account.
            SName.Text = ""
            NumCode = ""
            CmdOk.Enabled = False
            FRased = 0.0
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the FrmELE1 picker when Users_EmpChk(1) allows it. A result of 1 or 6 copies column
    ''' 1 of its current DG row into SCode, which runs the account lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(1) Then
            Dim OFrmELE1 As New FrmELE1
            tCode = SCode.Text
            tName = SName.Text
            OFrmELE1.Tag = ""
            i = OFrmELE1.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = OFrmELE1.DG(1, OFrmELE1.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' This relies on LSolM matching SMoney index for index, including the inserted index 0 whose
    ''' rate is "1".
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SolM.TextChanged
        ' Forces a nonzero rate, so clearing SolM or typing 0 turns it into 1. This keeps the
        ' divisions that compute R1 from using a zero SolM.
        If Val(SolM.Text) = 0.0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' A left click with Shift held replaces List1 with what Change_CheckedListBox returns for it.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then If (ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
    End Sub
End Class
