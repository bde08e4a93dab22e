' Collects report filters (dates, stock, currency, branch, account, customer, invoice types),
' turns them into one SQL WHERE fragment and runs a grouped query over Stock_F_G. Each grouped row
' is copied into a fresh table in Temp\Temp.mdb through Add_To_Ti, first for the current database
' and then, if Check04 is ticked, for the older databases in DataBasesList. CmdOk_Click runs
' MoveAC, puts the chosen filters in shared variables and opens FrmBNA46. A right-click on OK
' saves the check states as ACC_T rows with Number -82, and Restore_CmdOk_MouseDown reads them
' back on load.
Imports ADODB
Imports System.Data.OleDb
Public Class FrmBAA46
    ''' <summary>
    ''' Shared scratch DataSet: each lookup fills a named table and clears it afterwards, so the
    ''' next lookup with the same table name starts empty.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' DT1 holds the grouped rows of one database at a time, and Add_To_Ti reads it by row index.
    ''' LSolM is a hidden list of rates kept parallel to SMoney by index.
    ''' </summary>
    Private DT1 As New DataTable, LSolM As New ListBox
    ''' <summary>
    ''' S1 collects the WHERE additions, S2 the select list and S3 the Group By. MoveAC builds them
    ''' once and reuses them unchanged for every older database.
    ''' </summary>
    Private S As String, S1 As String, S2 As String, S3 As String
    Private ArNoInv As New ComboBox, CN As Integer
    Private CodeInv As Integer, i As Integer
    ''' <summary>
    ''' Written into NumCode of every temp row. It is empty for the current database and holds the
    ''' DataBasesList entry while older databases are read.
    ''' </summary>
    Private LastDatabase As String = ""
    Dim TDataRc As New Recordset

    ''' <summary>
    ''' List3 is filled out of array order (15, 38, 39, 16, 40, then 17 to 22), so a List3 index is
    ''' not a TWarehouses08 index. MoveAC copies the checks by position, and index 5 (text 17)
    ''' starts checked.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TWarehouses08(0) & " ..."
        Label10.Text = TWarehouses08(1) & " : "
        Label2.Text = TWarehouses08(2) & " : "
        Label9.Text = TWarehouses08(3) & " : "
        Label11.Text = TWarehouses08(4) & " : "
        Label1.Text = TWarehouses08(5) & " : "
        Label8.Text = TWarehouses08(6) & " : "
        Label7.Text = TWarehouses08(7) & " : "
        Label5.Text = TWarehouses08(8) & " : "
        Label4.Text = TWarehouses08(9) & " : "

        GroupBox2.Text = " " & TWarehouses08(10) & " "
        GroupBox3.Text = " " & TWarehouses08(11) & " "
        GroupBox4.Text = " " & TWarehouses08(12) & " "

        Check01.Text = TWarehouses08(13)
        Check02.Text = TWarehouses08(14)

        List3.Items.Clear()
        List3.Items.Add(TWarehouses08(15))
        List3.Items.Add(TWarehouses08(38))
        List3.Items.Add(TWarehouses08(39))
        List3.Items.Add(TWarehouses08(16))
        List3.Items.Add(TWarehouses08(40))
        For i = 17 To 22
            List3.Items.Add(TWarehouses08(i))
        Next
        List3.SetItemChecked(5, True)

        Check03.Text = TWarehouses08(23)
        Check04.Text = TWarehouses08(24)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Builds one temp-table row from DT1 row X. Under On Error Resume Next a failing statement is
    ''' skipped and the rest still run, so the row is still saved by Update. Old picks the
    ''' older-database reader for the Stock_I lookup.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        On Error Resume Next
        With TDataRc
            .AddNew()
            CN += 1
            .Fields("Number").Value = CN
            ' Factor 1 copies amounts unchanged. It changes only when the row's currency text
            ' differs from the selected one.
            MSolM = 1

            .Fields("NumInv").Value = DT1.Rows(X)("UUID").ToString
            ' For CodeInv 38 or 39, NumInv becomes the I_UUID of the Stock_I row with Num -9 whose
            ' SDesc is this row's UUID. If no such row exists, the Rows(0) read fails and NumInv
            ' keeps the UUID.
            If Val(DT1.Rows(X)("CodeInv").ToString) = 38 Or Val(DT1.Rows(X)("CodeInv").ToString) = 39 Then
                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & .Fields("NumInv").Value & "'", "Stock_I", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & .Fields("NumInv").Value & "'", "Stock_I", DS)
                End If
                .Fields("NumInv").Value = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString
                DS.Tables("Stock_I").Clear()
            End If

            .Fields("RecInv").Value = DT1.Rows(X)("NumInv").ToString
            .Fields("NOrder").Value = DT1.Rows(X)("NumOrder").ToString
            .Fields("NoInv").Value = DT1.Rows(X)("NoInv").ToString

            .Fields("CodeInv").Value = DT1.Rows(X)("CodeInv").ToString
            .Fields("Date").Value = DT1.Rows(X)("Date").ToString
            If DT1.Rows(X)("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
            Else
                ' Direction of the rate ratio. With Users_Check(33), a row SolM of 3.75 and a form
                ' SolM of 1 give MSolM 3.75, so an SSTotal of 200 becomes Total 750. Without it
                ' the factor is 1/3.75.
                If Users_Check(33) Then
                    MSolM = Val(DT1.Rows(X)("SolM").ToString) / Val(SolM.Text)
                Else
                    MSolM = Val(SolM.Text) / Val(DT1.Rows(X)("SolM").ToString)
                End If
                ' Index 0 is the placeholder inserted at load, whose rate in LSolM is "1". Then
                ' the row keeps its own currency and rate while its amounts are still scaled by
                ' MSolM.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = DT1.Rows(X)("Money").ToString
                    .Fields("SolM").Value = DT1.Rows(X)("SolM").ToString
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If
            End If
            .Fields("NumCode").Value = LastDatabase

            .Fields("CodeA").Value = DT1.Rows(X)("Code").ToString
            .Fields("NameA").Value = DT1.Rows(X)("Name").ToString
            .Fields("CCode").Value = DT1.Rows(X)("CCode").ToString
            .Fields("Customer").Value = DT1.Rows(X)("Customer").ToString
            .Fields("NoteA").Value = DT1.Rows(X)("Note").ToString
            .Fields("SPart").Value = DT1.Rows(X)("TPayE").ToString
            .Fields("Stock").Value = DT1.Rows(X)("Stock").ToString
            ' The SGroup column exists in DT1 only when List3 item 0 is checked, because MoveAC
            ' adds it to the select and Group By lists only then.
            If List3.GetItemChecked(0) Then
                .Fields("SGroup").Value = DT1.Rows(X)("SGroup").ToString
            Else
                .Fields("SGroup").Value = ""
            End If
            .Fields("NumCodeI").Value = 0
            .Fields("CodeI").Value = ""
            .Fields("NameI").Value = ""

            .Fields("Type").Value = ""
            .Fields("TypeE").Value = DT1.Rows(X)("TypeE").ToString

            .Fields("Serial").Value = ""
            .Fields("NumType").Value = 0
            .Fields("Note").Value = DT1.Rows(X)("G_Note").ToString

            .Fields("Mensure").Value = ""
            .Fields("Color").Value = ""

            ' Money amounts are scaled by MSolM and rounded to Users_Digits decimals. Quantities
            ' below are never scaled and are rounded to 3 decimals.
            .Fields("Discount").Value = Math.Round(Val(DT1.Rows(X)("SSDiscount").ToString) * MSolM, Users_Digits)
            .Fields("VAT").Value = Math.Round(Val(DT1.Rows(X)("SSVAT").ToString) * MSolM, Users_Digits)
            .Fields("Others").Value = Math.Round(Val(DT1.Rows(X)("SOthers").ToString) * MSolM, Users_Digits)

            .Fields("QtyIn").Value = Math.Round(Val(DT1.Rows(X)("SQtyIn").ToString), 3)
            .Fields("QtyOut").Value = Math.Round(Val(DT1.Rows(X)("SQtyOut").ToString), 3)
            .Fields("UPrice").Value = 0
            .Fields("Total").Value = Math.Round(Val(DT1.Rows(X)("SSTotal").ToString) * MSolM, Users_Digits)
            .Fields("NetTotal").Value = Math.Round(Val(DT1.Rows(X)("SNetTotal").ToString) * MSolM, Users_Digits)

            .Fields("Cost").Value = Math.Round(Val(DT1.Rows(X)("SG_SolRet").ToString) * MSolM, Users_Digits)
            .Fields("SolRet").Value = Math.Round(Val(DT1.Rows(X)("SProfit").ToString) * MSolM, Users_Digits)

            ' The Send text is converted to Boolean. True gives BalanceType1(0) and anything else
            ' gives BalanceType1(1).
            If DT1.Rows(X)("Send").ToString Then .Fields("SendS").Value = BalanceType1(0) Else .Fields("SendS").Value = BalanceType1(1)

            .Fields("Date1").Value = ""
            .Fields("Date2").Value = ""
            .Fields("Rased1").Value = 0
            .Fields("Rased2").Value = 0
            .Fields("Rased3").Value = 0

            .Update()
        End With
        ' Shows the running row count in the title as progress.
        Me.Text = TWarehouses08(0) & " ..." & CN
    End Sub
    ''' <summary>
    ''' Runs the whole extraction. It stores the check states in Checks, reopens Temp.mdb and
    ''' creates table TTi, builds S1, fills TTi from the current database, optionally fills TTi1
    ''' from older databases, then renumbers TTi1.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Checks(0) = Check04.Checked
        For K As Integer = 0 To List3.Items.Count - 1
            Checks(K + 1) = List3.GetItemChecked(K)
        Next
        Me.Cursor = Cursors.WaitCursor
        CN = 0

        S1 = ""
        ' State 1 is ADO's open state. Closing first lets the Open below succeed when a previous
        ' run left the connection open.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        TTi = Get_TableName()
        Create_Tables(TTi, 1)

        ' With DatabaseType 1, Booleans and dates are written as Access literals (True, #date#).
        ' Otherwise they are compared as quoted text.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                S1 &= " And [SP] = False"
            Else
                S1 &= " And [SP] = 'False'"
            End If
        End If

        ' The currency filter applies only when Check01 is ticked and a real currency is chosen
        ' (index above 0).
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S1 &= " And [Money] = '" & SMoney.Text & "'"
        If TPayE.Text <> "" Then S1 &= " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"
        ' Users_Check(17) with Check02 ticked lifts the branch restriction. Without it,
        ' Filter_Parts(7) applies, or, when that is empty, the user's own branch plus rows with no
        ' branch.
        If Filter_Parts(7) = "" And Not (Users_Check(17) And Check02.Checked) Then
            S1 &= " And (TPayE = '" & Users_PartName.Replace("'", "''") & "' Or TPayE = '')"
        Else
            If Not (Users_Check(17) And Check02.Checked) Then S1 &= Filter_Parts(7)
        End If

        ' With Check03 unticked, only rows whose Send is true are read.
        If Not Check03.Checked Then
            If DatabaseType = 1 Then
                S1 &= " And [Send] = True"
            Else
                S1 &= " And [Send] = 'True'"
            End If
        End If

        ' Unticked invoice types in List1 and List2 are excluded by NoInv and NoInvE. Ticked ones
        ' add no condition.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) = True Then S1 &= " And [NoInv] <> '" & List1.Items(i) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) = True Then S1 &= " And [NoInvE] <> '" & List2.Items(i) & "'"
        Next

        ' Stock is always filtered, and an empty stock leaves the OK button disabled.
        S1 &= " And [Stock] = '" & SStock.Text.Replace("'", "''") & "'"
        ' The test is on SName but the filter is on SCode. SName is filled only when SCode matches
        ' an ACC_A row, so an unknown code adds no filter.
        If Not SName.Text = "" Then S1 &= " And [Code] = '" & SCode.Text.Replace("'", "''") & "'"
        If Not SGroup.Text = "" Then S1 &= " And [SGroup] = '" & SGroup.Text.Replace("'", "''") & "'"
        If Not Customer.Text = "" Then S1 &= " And [CCode] = '" & CCode.Text.Replace("'", "''") & "'"

        ' Keeps CodeInv values up to 10, 11 to 22 except 19, and 38 to 39. For example 19 and 23
        ' to 37 are dropped.
        S1 &= " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        If List3.GetItemChecked(0) Then S = "[SGroup], " Else S = ""

        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Grouping by every invoice-level column merges item lines into one row per invoice.
        ' Per-unit discount, VAT, others, cost and profit are multiplied by Qty before summing,
        ' while STotal and NetTotal are summed directly.
        S2 = "Select [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], " & S & "[G_Note], [TypeE], [NNoInv], [VAT], Sum([Qty]) AS SQty, Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SDiscount] * [Qty]) AS SSDiscount, Sum([SVAT] * [Qty]) AS SSVAT, Sum([Others] * [Qty]) AS SOthers, Sum([STotal]) AS SSTotal, Sum([NetTotal]) AS SNetTotal, Sum([G_SolRet] * [Qty]) AS SG_SolRet, Sum([Profit] * [Qty]) AS SProfit"
        S3 = " Group By [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], " & S & "[G_Note], [TypeE], [NNoInv], [VAT]"
        ' The date range includes both ends and uses the R_Date format in both literal styles.
        If DatabaseType = 1 Then
            Read_To_DataTable(S2 & " From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S3 & " Order By [Date], [UUID]", DT1)
        Else
            Read_To_DataTable(S2 & " From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S3 & " Order By [Date], [UUID]", DT1)
        End If

        ' DoEvents keeps the form responsive and lets the title counter repaint during long loads.
        For R As Integer = 0 To DT1.Rows.Count - 1
            Add_To_Ti(1, R, False)
            Application.DoEvents()
        Next
        ' Clearing DT1 and closing the recordset here lets the older-database loop reuse both.
        DT1.Clear()
        TDataRc.Close()

        TTi1 = ""
        Checks(0) = False
        ' Older databases start at index 1, so entry 0 is skipped. CN restarts for each database.
        ' Every database PassGo accepts appends to one table TTi1, created on the first success.
        ' Both old connections are closed after every pass.
        If Check04.Checked Then
            Dim Go As Integer = 0, C As Integer
            For C = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(C)
                CN = 0
                OldGeneralConnection(LastDatabase, False)
                If PassGo Then
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = 1 Then
                        Read_To_Old_DataTable(S2 & " From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S3 & " Order By [Date], [UUID]", DT1)
                    Else
                        Read_To_Old_DataTable(S2 & " From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S3 & " Order By [Date], [UUID]", DT1)
                    End If
                    For R As Integer = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, R, True)
                        Application.DoEvents()
                    Next
                    DT1.Clear()
                    TDataRc.Close()
                    Go += 1
                Else
                    Go -= 1
                End If
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
            ' Renumbers TTi1 rows 1, 2, 3 in Date then Number order. This turns the per-database
            ' counters into one sequence, and Checks(0) is set to record that TTi1 was filled.
            If TTi1 <> "" Then
                CN = 1
                Checks(0) = True
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                With TDataRc
                    Do While Not (.EOF)
                        .Fields("Number").Value = CN
                        .Update()
                        .MoveNext()
                        Application.DoEvents()
                        CN += 1
                    Loop
                    .Close()
                End With
            End If
        End If

        Me.Text = TWarehouses08(0) & " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Order matters: List3 (C_Labels) and List1 (Add_List1) must be filled before
    ''' Restore_CmdOk_MouseDown, which walks their item counts. Saved states may then override
    ''' Check02's default.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TWarehouses(8)
        C_Labels()

        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)

        Read_SGroup(SGroup)
        Read_Stock(SStock)
        Read_Money(SMoney, LSolM)
        Customer.Text = ""
        Read_PartName(TPayE, "Stock_F", "TPayE")

        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Add_List1(List1, List2, ArNoInv, 2)
        CCode.Text = ""

        ' The placeholder at SMoney index 0 pairs with "1" at LSolM index 0, which keeps the two
        ' lists aligned for SMoney_SelectedIndexChanged.
        SMoney.Items.Insert(0, TWarehouses08(25))
        SCode.Text = "" : LSolM.Items.Insert(0, "1")

        SStock.Text = tGroup : SMoney.Text = TWarehouses08(25)
        SName.Text = ""
        Restore_CmdOk_MouseDown()
    End Sub

    ''' <summary>
    ''' MoveAC must finish before FrmBNA46 opens. The shared variables carry the filter captions to
    ''' it, and Users_Check(10) chooses a modeless window over a modal one.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim X As New FrmBNA46

        LastDatabase = ""
        MoveAC()

        tColor = SCode.Text & " - " & SName.Text : tCodeR = SMoney.Text
        tGroup = SStock.Text : F_Date = FDate.Value : T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text
        If Users_Check(10) Then X.Show(Me) Else X.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Right-click replaces the Number -82 rows. Num 1 to 4 hold Check01 to Check04, Num 5 onward
    ''' hold List3 and then List1, with Note holding True or False. With 11 List3 items, List1
    ''' starts at Num 16.
    ''' </summary>
    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right Then
            Me.Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -82")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-82, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-82, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-82, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-82, 4, 0, '', 0, '" & Check04.Checked & "'")
            For i = 0 To List3.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-82, " & i + 5 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-82, " & i + List3.Items.Count + 5 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the -82 rows in Num order and maps them by position, so it relies on the same list
    ''' counts as when they were saved. A missing row makes that assignment fail and be skipped.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -82 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DS.Tables("ACC_T").Rows(0)("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1)("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2)("Note").ToString
            Check04.Checked = DS.Tables("ACC_T").Rows(3)("Note").ToString
            For i = 0 To List3.Items.Count - 1
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 4)("Note").ToString)
            Next
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 4)("Note").ToString)
            Next
        End If
        DS.Clear()
    End Sub
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the account name in ACC_A. An empty or unknown code clears SName, which also turns
    ''' off the account filter in MoveAC.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString Else SName.Text = ""
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same lookup for customers in ACC_B. An empty or unknown code clears Customer and so turns
    ''' off the CCode filter.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString Else Customer.Text = ""
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the picker when Users_CheckL(1) allows it. A result of 1 or 6 (OK or Yes) takes
    ''' column 1 of the picker's current row as the code.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tCode = SCode.Text : tName = SName.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = F.DG(1, F.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Same picker flow for customers, gated by Users_EmpChk(71).
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim F As New FrmALA04
            tCode = CCode.Text : tName = Customer.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F.DG(1, F.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Copies the rate at the same index from LSolM into SolM.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub

    ''' <summary>
    ''' A zero or non-numeric rate is reset to 1, so the ratios in Add_To_Ti never divide by a zero
    ''' form rate.
    ''' </summary>
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    Private Sub SStock_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SStock.SelectedIndexChanged
        If SStock.Text = "" Then CmdOk.Enabled = False Else CmdOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Shift with left click hands the list to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List3.MouseDown, List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left AndAlso (Control.ModifierKeys And Keys.Shift) Then
            sender = Change_CheckedListBox(sender)
        End If
    End Sub

End Class
