' Collects report filters, copies the matching grouped stock-movement rows into a new table in the
' temporary Access database, then opens FrmBNE46. MoveAC builds one WHERE fragment in S1 and a
' grouped SELECT in S2/S3, reads the result into DT1, and passes each row to Add_To_Ti, which
' writes it through the ADODB recordset TDataRc and numbers it with CN. When Check04 is ticked,
' the same query runs against each archive database into a second table, TTi1, which is then
' renumbered. Right-clicking CmdOk saves the checkbox states as ACC_T rows with Number -82, and
' Restore_CmdOk_MouseDown reads them back by position on load.
Imports System.Data.OleDb
Imports ADODB

Public Class FrmBAE46
    ''' <summary>
    ''' Shared scratch DataSet; each lookup clears its own table after reading so the next fill
    ''' starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the grouped rows of the current query; Add_To_Ti reads it by row index, and MoveAC
    ''' clears it after each database pass.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Hidden list kept index-aligned with SMoney, holding each currency's rate; Me_Load inserts
    ''' "1" at index 0 to pair with the entry it inserts at SMoney index 0.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim S, S1, S2, S3 As String
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' CN is the running Number written to the temp table; it restarts at 0 for the current
    ''' database and for each archive.
    ''' </summary>
    Dim CN, CodeInv, i As Integer
    ''' <summary>
    ''' Written to NumCode on every row; it stays empty for the current database and holds the
    ''' archive name for archive rows.
    ''' </summary>
    Dim LastDatabase As String = ""
    ''' <summary>
    ''' Recordset on the temp table being filled; MoveAC must open it before calling Add_To_Ti.
    ''' </summary>
    Dim TDataRc As New Recordset

    ''' <summary>
    ''' Captions come from TWarehouses08, so Read_TWarehouses(8) must run first, as Me_Load does.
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
        ' List3 ends with 11 items in this order. Item 0 turns on SGroup grouping in MoveAC, and
        ' the save/restore code matches items by position, so reordering them shifts saved states.
        List3.Items.Add(TWarehouses08(15))
        List3.Items.Add(TWarehouses08(38))
        List3.Items.Add(TWarehouses08(39))
        List3.Items.Add(TWarehouses08(16))
        List3.Items.Add(TWarehouses08(40))
        For i = 17 To 22
            List3.Items.Add(TWarehouses08(i))
        Next
        ' Index 5 is the entry from TWarehouses08(17); Restore_CmdOk_MouseDown may override this
        ' default.
        List3.SetItemChecked(5, True)
        Check03.Text = TWarehouses08(23)
        Check04.Text = TWarehouses08(24)
        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub

#Region "Move_Data"
    ''' <summary>
    ''' Appends one DT1 row to TDataRc. Old picks the archive or the current connection for the
    ''' Stock_I lookup. Under On Error Resume Next, a failing statement is skipped and the row is
    ''' still written by Update.
    ''' </summary>
    Private Sub Add_To_Ti(Sam As Byte, X As Integer, Old As Boolean)
        On Error Resume Next
        With TDataRc
            .AddNew()
            CN += 1
            .Fields("Number").Value = CN
            ' MSolM starts at 1 for each row, so rows already in the selected currency keep their
            ' amounts unscaled.
            MSolM = 1
            .Fields("NumInv").Value = DT1.Rows(X).Item("UUID").ToString
            ' For kinds 38 and 39, NumInv is replaced by I_UUID from the Stock_I row with Num -9
            ' whose SDesc equals this row's UUID.
            If Val(DT1.Rows(X).Item("CodeInv").ToString) = 38 Or Val(DT1.Rows(X).Item("CodeInv").ToString) = 39 Then
                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & Replace(.Fields("NumInv").Value.ToString, "'", "''") & "'", "Stock_I", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & Replace(.Fields("NumInv").Value.ToString, "'", "''") & "'", "Stock_I", DS)
                End If
                .Fields("NumInv").Value = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString
                DS.Tables("Stock_I").Clear()
            End If
            .Fields("RecInv").Value = DT1.Rows(X).Item("NumInv").ToString
            .Fields("NOrder").Value = DT1.Rows(X).Item("NumOrder").ToString
            .Fields("NoInv").Value = DT1.Rows(X).Item("NoInvE").ToString
            .Fields("CodeInv").Value = DT1.Rows(X).Item("CodeInv").ToString
            .Fields("Date").Value = DT1.Rows(X).Item("Date").ToString
            ' When currencies differ, MSolM is a rate ratio and Users_Check(33) chooses its
            ' direction. With a row rate of 4 and a form rate of 2, the check gives 4/2 = 2, so a
            ' discount of 10 becomes 20; without it, 2/4 = 0.5 gives 5. At SMoney index 0,
            ' SolM.Text is "1", so with the check MSolM equals the row's own rate.
            If DT1.Rows(X).Item("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
            Else
                If Users_Check(33) Then
                    MSolM = Val(DT1.Rows(X).Item("SolM").ToString) / Val(SolM.Text)
                Else
                    MSolM = Val(SolM.Text) / Val(DT1.Rows(X).Item("SolM").ToString)
                End If
                ' Index 0 is the entry inserted on load; the row keeps its own currency and rate
                ' labels, but its amounts are still scaled by MSolM above.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = DT1.Rows(X).Item("Money").ToString
                    .Fields("SolM").Value = DT1.Rows(X).Item("SolM").ToString
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If
            End If
            .Fields("NumCode").Value = LastDatabase
            .Fields("CodeA").Value = DT1.Rows(X).Item("Code").ToString
            .Fields("NameA").Value = DT1.Rows(X).Item("Name").ToString
            .Fields("CCode").Value = DT1.Rows(X).Item("CCode").ToString
            .Fields("Customer").Value = DT1.Rows(X).Item("Customer").ToString
            .Fields("NoteA").Value = DT1.Rows(X).Item("Note").ToString
            .Fields("SPart").Value = DT1.Rows(X).Item("TPayE").ToString
            .Fields("Stock").Value = DT1.Rows(X).Item("Stock").ToString
            ' The SGroup column exists in DT1 only when List3 item 0 was checked, because MoveAC
            ' adds it to the query only then.
            If List3.GetItemChecked(0) Then
                .Fields("SGroup").Value = DT1.Rows(X).Item("SGroup").ToString
            Else
                .Fields("SGroup").Value = ""
            End If
            .Fields("NumCodeI").Value = 0
            .Fields("CodeI").Value = ""
            .Fields("NameI").Value = ""
            .Fields("Type").Value = ""
            .Fields("TypeE").Value = DT1.Rows(X).Item("TypeE").ToString
            .Fields("Serial").Value = ""
            .Fields("NumType").Value = 0
            .Fields("Note").Value = DT1.Rows(X).Item("G_Note").ToString
            .Fields("Mensure").Value = ""
            .Fields("Color").Value = ""
            ' Money columns are scaled by MSolM and rounded to Users_Digits; quantities are
            ' rounded to 3 places without scaling. Cost takes SG_SolRet and SolRet takes SProfit.
            .Fields("Discount").Value = Math.Round(Val(DT1.Rows(X).Item("SSDiscount").ToString) * MSolM, Users_Digits)
            .Fields("VAT").Value = Math.Round(Val(DT1.Rows(X).Item("SSVAT").ToString) * MSolM, Users_Digits)
            .Fields("Others").Value = Math.Round(Val(DT1.Rows(X).Item("SOthers").ToString) * MSolM, Users_Digits)
            .Fields("QtyIn").Value = Math.Round(Val(DT1.Rows(X).Item("SQtyIn").ToString), 3)
            .Fields("QtyOut").Value = Math.Round(Val(DT1.Rows(X).Item("SQtyOut").ToString), 3)
            .Fields("UPrice").Value = 0
            .Fields("Total").Value = Math.Round(Val(DT1.Rows(X).Item("SSTotal").ToString) * MSolM, Users_Digits)
            .Fields("NetTotal").Value = Math.Round(Val(DT1.Rows(X).Item("SNetTotal").ToString) * MSolM, Users_Digits)
            .Fields("Cost").Value = Math.Round(Val(DT1.Rows(X).Item("SG_SolRet").ToString) * MSolM, Users_Digits)
            .Fields("SolRet").Value = Math.Round(Val(DT1.Rows(X).Item("SProfit").ToString) * MSolM, Users_Digits)
            ' Send text is parsed with CBool, and SendS gets one of the two BalanceType2 labels.
            If CBool(DT1.Rows(X).Item("Send").ToString) Then
                .Fields("SendS").Value = BalanceType2(0)
            Else
                .Fields("SendS").Value = BalanceType2(1)
            End If
            .Fields("Date1").Value = ""
            .Fields("Date2").Value = ""
            .Fields("Rased1").Value = 0
            .Fields("Rased2").Value = 0
            .Fields("Rased3").Value = 0
            .Update()
            ' The caption shows the running count as progress.
            Text = TWarehouses08(0) & " ..." & CN
        End With
    End Sub

    Private Sub MoveAC()
        On Error Resume Next
        ' Checks(0) and Checks(1..) snapshot the options; Checks(k+1) mirrors List3 item k.
        Checks(0) = Check04.Checked
        Dim k As Integer
        For k = 0 To List3.Items.Count - 1
            Checks(k + 1) = List3.GetItemChecked(k)
        Next
        Cursor = Cursors.WaitCursor
        CN = 0
        S1 = ""
        If dbTemp.State = 1 Then dbTemp.Close()
        ' The temp database is reopened for every run, and a fresh table TTi is created each time.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", "", "", -1)
        TTi = Get_TableName()
        Create_Tables(TTi, 1)
        If Not Users_Check(34) Then
            ' DatabaseType 1 uses Jet literals (bare True/False and #date#); other types compare
            ' quoted strings.
            If DatabaseType = 1 Then
                S1 = S1 & " And [SP] = False"
            Else
                S1 = S1 & " And [SP] = 'False'"
            End If
        End If
        ' Currency filtering applies only when Check01 is ticked and a specific currency is
        ' chosen, not index 0.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then
            S1 = S1 & " And [Money] = '" & Replace(SMoney.Text, "'", "''") & "'"
        End If
        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If
        ' Unless Users_Check(17) is set and Check02 is ticked, TPayE is limited. When
        ' Filter_Parts(7) is empty, the limit is the user's part name or blank; otherwise
        ' Filter_Parts(7) is used.
        If Filter_Parts(7) = "" And Not (Users_Check(17) And Check02.Checked) Then
            ' With no extra filter and no override, only rows whose TPayE is blank or equals the
            ' user's part name are kept.
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not (Users_Check(17) And Check02.Checked) Then
                S1 = S1 & Filter_Parts(7)
            End If
        End If
        If Not Check03.Checked Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [Send] = True"
            Else
                S1 = S1 & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked kind in List1 or List2 adds an exclusion; with every item checked, no
        ' clause is added.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                S1 = S1 & " And [NoInvE] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                S1 = S1 & " And [NoInv] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
            End If
        Next
        ' The warehouse filter is always added; an empty SStock disables CmdOk.
        S1 = S1 & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        ' SName is tested but SCode is filtered. SName is filled only when SCode matches an ACC_A
        ' row, so an unknown code adds no filter. Customer and CCode work the same way through
        ' ACC_B.
        If SName.Text <> "" Then
            S1 = S1 & " And [Code] = '" & Replace(SCode.Text, "'", "''") & "'"
        End If
        If SGroup.Text <> "" Then
            S1 = S1 & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        End If
        If Customer.Text <> "" Then
            S1 = S1 & " And [CCode] = '" & Replace(CCode.Text, "'", "''") & "'"
        End If
        ' Kept kinds are at most 10, 11 to 22 except 19, and 38 to 39; for example, 19 and 25 are
        ' dropped.
        S1 = S1 & " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        If List3.GetItemChecked(0) Then
            S = "[SGroup], "
        Else
            S = ""
        End If
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Discount, VAT, others, G_SolRet and profit are multiplied by Qty before summing; STotal
        ' and NetTotal are summed as they are. S3 must list exactly the non-aggregate columns of
        ' S2, including the optional SGroup in S.
        S2 = "Select [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note]" &
                    ", [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], " & S & "[G_Note], [TypeE], [NNoInv], [VAT]" &
                    ", Sum([Qty]) AS SQty, Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SDiscount] * [Qty]) AS SSDiscount" &
                    ", Sum([SVAT] * [Qty]) AS SSVAT, Sum([Others] * [Qty]) AS SOthers, Sum([STotal]) AS SSTotal, Sum([NetTotal]) AS SNetTotal" &
                    ", Sum([G_SolRet] * [Qty]) AS SG_SolRet, Sum([Profit] * [Qty]) AS SProfit"
        S3 = " Group By [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer]" &
                    ", [Note], [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], " & S & "[G_Note], [TypeE], [NNoInv], [VAT]"
        If DatabaseType = 1 Then
            ' Both ends of the date range are inclusive, formatted with R_Date.
            Read_To_DataTable(S2 & " From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S3 & " Order By [Date], [UUID]", DT1)
        Else
            Read_To_DataTable(S2 & " From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S3 & " Order By [Date], [UUID]", DT1)
        End If
        For r As Integer = 0 To DT1.Rows.Count - 1
            Add_To_Ti(1, r, False)
            ' DoEvents keeps the form responsive during long copies.
            Application.DoEvents()
        Next
        DT1.Clear()
        TDataRc.Close()
        ' Cleared so the archive table is created when the first archive opens successfully.
        TTi1 = ""
        Checks(0) = False
        If Check04.Checked Then
            Dim j As Integer = 0
            ' Loop starts at 1, so entry 0 of DataBasesList is not read here. All archive rows go
            ' to one table, TTi1, which is created only while TTi1 is empty.
            For d As Integer = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(d)
                CN = 0
                ' This call sets PassGo; archives that fail to open are skipped.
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
                    For r As Integer = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, r, True)
                        Application.DoEvents()
                    Next
                    DT1.Clear()
                    TDataRc.Close()
                    j += 1
                Else
                    j -= 1
                End If
                ' The old connections are closed after every archive, whether or not it opened.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
            ' CN restarted for each archive, so Numbers repeat across archives; this pass rewrites
            ' them as 1, 2, 3 in Date then Number order. Checks(0) becomes True only when an
            ' archive table exists.
            If TTi1 <> "" Then
                CN = 1
                Checks(0) = True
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
        Me.Text = TWarehouses08(0) & " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub
#End Region

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Texts load before captions, and the lists are filled before Restore_CmdOk_MouseDown
        ' applies saved states by position.
        Read_TWarehouses(8)
        C_Labels()
        ' Check02 can be used only when Users_Check(17) is set.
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
        ' The inserted entry at index 0 pairs with LSolM's "1", so choosing it sets the rate to 1.
        SMoney.Items.Insert(0, TWarehouses08(25))
        SCode.Text = ""
        LSolM.Items.Insert(0, ("1"))
        SStock.Text = tGroup
        SMoney.Text = TWarehouses08(25)
        SName.Text = ""
        Restore_CmdOk_MouseDown()
    End Sub

    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim Frm As New FrmBNE46
        ' Cleared so rows from the current database carry an empty NumCode.
        LastDatabase = ""
        MoveAC()
        ' The shared values are set after MoveAC for FrmBNE46 to read; the form opens modeless
        ' when Users_Check(10) is set.
        tColor = SCode.Text & " - " & SName.Text
        tCodeR = SMoney.Text
        tGroup = SStock.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        ' A right click saves states as ACC_T rows: Num 1 to 4 for Check01 to Check04, then one
        ' row per List3 item, then List1 items after those. Values are stored as "True"/"False"
        ' text in Note; List2 is not saved.
        If e.Button = MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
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
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Rows are read in Num order, so row index = Num - 1: rows 0 to 3 feed the checkboxes, then
    ''' List3, then List1. If a row is missing, On Error Resume Next skips that statement and leaves
    ''' the control as it was.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -82 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DS.Tables("ACC_T").Rows(0).Item("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2).Item("Note").ToString
            Check04.Checked = DS.Tables("ACC_T").Rows(3).Item("Note").ToString
            For i = 0 To List3.Items.Count - 1
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 4).Item("Note").ToString)
            Next
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 4).Item("Note").ToString)
            Next
        End If
        ' Clears every table in DS, not only ACC_T.
        DS.Clear()
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' The name found here drives the account filter in MoveAC.
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If
    End Sub

    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            ' Same as the account lookup, but the customer name comes from ACC_B.
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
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

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        'F4 Key
        On Error Resume Next
        ' F4 opens the picker only when Users_CheckL(1) allows it. tCode and tName seed it, and a
        ' result of OK (1) or Yes (6) copies column 1 of the current row into SCode, which runs
        ' the name lookup.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        'F4 Key
        On Error Resume Next
        ' Same picker flow for customers, gated by Users_EmpChk(71) and writing into CCode.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim Frm As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps LSolM on the same index so SolM shows the chosen currency's rate.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' A zero or non-numeric rate becomes 1, which Add_To_Ti divides by.
        If Val(SolM.Text) = 0 Then
            SolM.Text = 1
        End If
    End Sub

    Private Sub SStock_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SStock.SelectedIndexChanged
        ' A report cannot run without a warehouse.
        If SStock.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown, List3.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A Shift+left click passes the list to Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub
End Class
