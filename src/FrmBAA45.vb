' Collects report filters on a form, reads grouped document lines from Stock_F_G for a date range
' and copies each grouped row into a new table in a temporary Access file, then opens FrmBNA45.
' MoveAC builds one condition string S1 from the controls. It joins S1 with the select list S2 and
' the group list S3 for the current database and, when Check04 is ticked, for each further
' database in DataBasesList. Add_To_Ti writes one row of DT1 into the open TDataRc recordset, so
' it depends on MoveAC having opened TDataRc and filled DT1 first. The check boxes and list ticks
' are stored as ACC_T rows with Number -83 on a right-click of CmdOk and read back at load.
Imports ACCOUNT.MdlConnection
Imports System.Data.OleDb
Imports ADODB

Public Class FrmBAA45
    ''' <summary>
    ''' LSolM holds exchange rates kept index-aligned with SMoney: Read_Money fills both, Me_Load
    ''' inserts an entry at position 0 in each, and SMoney_SelectedIndexChanged copies the matching
    ''' rate into SolM.
    ''' </summary>
    Dim DS As New DataSet, DT1 As New DataTable, LSolM As New ListBox
    Dim S1 As String, S2 As String, S3 As String
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' CN numbers the rows written to the current temp table. MoveAC resets it to 0 before each
    ''' database is read.
    ''' </summary>
    Dim CN As Integer, CodeInv As Integer, i As Integer
    ''' <summary>
    ''' LastDatabase is written into NumCode of every row. It is empty for the current database and
    ''' holds the DataBasesList entry while older databases are read.
    ''' </summary>
    Dim LastDatabase As String = ""
    Dim TDataRc As New ADODB.Recordset

    ''' <summary>
    ''' TWarehouses07 must already be loaded by Read_TWarehouses(7), as Me_Load does. List3 items
    ''' are added in the order 15, 38, 39, 16, 40, 17–22, and that order fixes both the Checks
    ''' positions in MoveAC and the saved Num values in ACC_T.
    ''' </summary>
    Private Sub C_Labels()
        Text = TWarehouses07(0) & " ..."

        Label10.Text = TWarehouses07(1) & " : "
        Label2.Text = TWarehouses07(2) & " : "
        Label9.Text = TWarehouses07(3) & " : "
        Label11.Text = TWarehouses07(4) & " : "
        Label1.Text = TWarehouses07(5) & " : "

        Label8.Text = TWarehouses07(6) & " : "
        Label7.Text = TWarehouses07(7) & " : "
        Label5.Text = TWarehouses07(8) & " : "
        Label4.Text = TWarehouses07(9) & " : "

        GroupBox2.Text = " " & TWarehouses07(10) & " "
        GroupBox3.Text = " " & TWarehouses07(11) & " "
        GroupBox4.Text = " " & TWarehouses07(12) & " "

        Check01.Text = TWarehouses07(13)
        Check02.Text = TWarehouses07(14)

        List3.Items.Clear()
        List3.Items.Add(TWarehouses07(15))
        List3.Items.Add(TWarehouses07(38))
        List3.Items.Add(TWarehouses07(39))
        List3.Items.Add(TWarehouses07(16))
        List3.Items.Add(TWarehouses07(40))
        For i = 17 To 22
            List3.Items.Add(TWarehouses07(i))
        Next i
        ' Index 5 is the TWarehouses07(17) entry. Restore_CmdOk_MouseDown may override this
        ' default afterwards.
        List3.SetItemChecked(5, True)

        Check03.Text = TWarehouses07(23)
        Check04.Text = TWarehouses07(24)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Appends one temp-table row built from DT1 row X. Old makes the Stock_I lookup go through
    ''' Read_To_Old_DataSet, the open older database, rather than the current one.
    ''' </summary>
    Private Sub Add_To_Ti(Sam As Byte, X As Integer, Old As Boolean)
        On Error Resume Next

        With TDataRc
            .AddNew()

            ' CN is incremented before it is stored, so after MoveAC resets it to 0 the first row
            ' gets Number 1.
            CN += 1
            .Fields("Number").Value = CN

            ' MSolM starts at 1 so amounts are copied unscaled when the row's currency equals the
            ' selected one.
            MSolM = 1

            .Fields("NumInv").Value = DT1.Rows(X)("UUID").ToString
            ' For CodeInv 38 or 39, NumInv is replaced by I_UUID from the Stock_I row with Num -9
            ' whose SDesc equals this row's UUID. Under On Error Resume Next, if no such row
            ' exists, the assignment is skipped and NumInv keeps the UUID.
            If Val(DT1.Rows(X)("CodeInv").ToString) = 38 Or Val(DT1.Rows(X)("CodeInv").ToString) = 39 Then
                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & Replace(.Fields("NumInv").Value.ToString(), "'", "''") & "'", "Stock_I", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & Replace(.Fields("NumInv").Value.ToString(), "'", "''") & "'", "Stock_I", DS)
                End If
                .Fields("NumInv").Value = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString()
                ' Clearing the table makes the next lookup's Rows(0) come from its own query, not
                ' from an earlier result.
                DS.Tables("Stock_I").Clear()
            End If

            .Fields("RecInv").Value = DT1.Rows(X)("NumInv").ToString
            .Fields("NOrder").Value = DT1.Rows(X)("NumOrder").ToString
            .Fields("NoInv").Value = DT1.Rows(X)("NoInv").ToString
            .Fields("CodeInv").Value = DT1.Rows(X)("CodeInv").ToString
            .Fields("Date").Value = DT1.Rows(X)("Date").ToString

            ' When currencies differ, Users_Check(33) picks the direction of the factor. With a
            ' row SolM of 3.75 and a form SolM of 1, MSolM is 3.75 when the flag is set and 1 /
            ' 3.75 ≈ 0.2667 otherwise.
            If DT1.Rows(X)("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
            Else
                If Users_Check(33) Then
                    MSolM = Val(DT1.Rows(X)("SolM").ToString) / Val(SolM.Text)
                Else
                    MSolM = Val(SolM.Text) / Val(DT1.Rows(X)("SolM").ToString)
                End If
                ' Index 0 is the entry Me_Load inserts, whose rate is "1". The row keeps its own
                ' currency and rate there, but the amounts below are still multiplied by MSolM.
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
            .Fields("SGroup").Value = DT1.Rows(X)("SGroup").ToString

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
            ' Money amounts are scaled by MSolM and rounded to Users_Digits, while quantities are
            ' only rounded to 3 places. For example, SSTotal 100, MSolM 3.75 and Users_Digits 2
            ' give a Total of 375.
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

            ' The Send text is converted with CBool and mapped to BalanceType1(0) for true or
            ' BalanceType1(1) for false.
            If CBool(DT1.Rows(X)("Send").ToString) Then
                .Fields("SendS").Value = BalanceType1(0)
            Else
                .Fields("SendS").Value = BalanceType1(1)
            End If

            .Fields("Date1").Value = ""
            .Fields("Date2").Value = ""
            .Fields("Rased1").Value = 0
            .Fields("Rased2").Value = 0
            .Fields("Rased3").Value = 0

            ' Update commits the new row, and the caption then shows the running count as
            ' progress.
            .Update()
            Me.Text = TWarehouses07(0) & " ..." & CN
        End With
    End Sub

    ''' <summary>
    ''' Builds the filter, fills the temp table from the current database and, optionally, a second
    ''' temp table from older databases, then renumbers that second table.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        ' The options are published through the shared Checks array: element 0 takes Check04 and
        ' element n+1 takes List3 item n.
        Checks(0) = Check04.Checked
        For n As Integer = 0 To List3.Items.Count - 1
            Checks(n + 1) = List3.GetItemChecked(n)
        Next n

        Cursor = Cursors.WaitCursor

        CN = 0 : S1 = ""
        ' A State of 1 is the ADODB open state, so the connection is closed before being reopened
        ' on Temp\Temp.mdb under the startup folder.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        TTi = Get_TableName()
        Create_Tables(TTi, 1)

        ' DatabaseType 1 takes unquoted True/False and #date# literals, while other types get
        ' quoted strings. The same switch is used for Send and for the date range.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                S1 += " And [SP] = False"
            Else
                S1 += " And [SP] = 'False'"
            End If
        End If

        ' The currency filter applies only when Check01 is ticked and a real currency is chosen,
        ' not the index-0 entry.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S1 += " And [Money] = '" + Replace(SMoney.Text, "'", "''") + "'"
        If TPayE.Text <> "" Then S1 += " And [TPayE] = '" + Replace(TPayE.Text, "'", "''") + "'"

        ' Unless Users_Check(17) is set and Check02 is ticked, rows are limited to Filter_Parts(7),
        ' or to the user's own part and blank parts when that filter is empty.
        If Filter_Parts(7) = "" And Not (Users_Check(17) And Check02.Checked) Then
            S1 += " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not (Users_Check(17) And Check02.Checked) Then S1 += Filter_Parts(7)
        End If

        If Not Check03.Checked Then
            If DatabaseType = 1 Then
                S1 += " And [Send] = True"
            Else
                S1 += " And [Send] = 'True'"
            End If
        End If

        ' Each unticked List1 item excludes its NoInv value, and each unticked List2 item excludes
        ' its NoInvE value. With every item ticked, nothing is added.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S1 = S1 & " And [NoInv] <> '" & Replace(List1.Items(i).ToString(), "'", "''") & "'"
        Next i
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S1 = S1 & " And [NoInvE] <> '" & Replace(List2.Items(i).ToString(), "'", "''") & "'"
        Next i

        ' SGroup is always filtered. CmdOk is disabled while SGroup is empty.
        S1 += " And [SGroup] = '" + Replace(SGroup.Text, "'", "''") + "'"
        ' The conditions test the name boxes but filter on the codes. The TextChanged handlers
        ' clear SName and Customer when a code matches no ACC_A or ACC_B row, so an unmatched code
        ' adds no condition.
        If SName.Text <> "" Then S1 += " And [Code] = '" + Replace(SCode.Text, "'", "''") + "'"
        If SStock.Text <> "" Then S1 += " And [Stock] = '" + Replace(SStock.Text, "'", "''") + "'"
        If Customer.Text <> "" Then S1 += " And [CCode] = '" + Replace(CCode.Text, "'", "''") + "'"

        ' Keeps CodeInv up to 10, 11 to 22 except 19, and 38 to 39. So 19 and 25 are dropped,
        ' while 12 and 38 pass.
        S1 += " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        ' An open recordset on the still empty temp table is what Add_To_Ti appends to.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' Lines are grouped per document line. Per-unit fields are multiplied by Qty before
        ' summing, while STotal and NetTotal are summed as they are. Add_To_Ti reads these
        ' aggregates by their S-prefixed aliases.
        S2 = "Select [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], [SGroup], [G_Note], [TypeE], [NNoInv], [VAT], Sum([Qty]) AS SQty, Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SDiscount] * [Qty]) AS SSDiscount, Sum([SVAT] * [Qty]) AS SSVAT, Sum([Others] * [Qty]) AS SOthers, Sum([STotal]) AS SSTotal, Sum([NetTotal]) AS SNetTotal, Sum([G_SolRet] * [Qty]) AS SG_SolRet, Sum([Profit] * [Qty]) AS SProfit"
        S3 = " Group By [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], [SGroup], [G_Note], [TypeE], [NNoInv], [VAT]"

        ' Ordering by Date then UUID fixes the sequence in which CN numbers the rows.
        If DatabaseType = 1 Then
            Read_To_DataTable(S2 + " From Stock_F_G WHERE [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" +
                              Format(TDate.Value, R_Date) + "#" + S1 + S3 + " Order By [Date], [UUID]", DT1)
        Else
            Read_To_DataTable(S2 + " From Stock_F_G WHERE [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'" +
                              S1 + S3 + " Order By [Date], [UUID]", DT1)
        End If

        For x As Integer = 0 To DT1.Rows.Count - 1
            ' DoEvents lets the form repaint and update its caption during long loads.
            Add_To_Ti(1, x, False) : Application.DoEvents()
        Next x

        DT1.Clear()
        TDataRc.Close()

        ' TTi1 stays empty unless an older database opens successfully.
        TTi1 = ""

        ' Checks(0) is turned back on only after at least one older database has been read.
        Checks(0) = False
        If Check04.Checked Then
            Dim K As Integer = 0
            ' Index 0 of DataBasesList is skipped. Every database that opens (PassGo) writes into
            ' one shared table, TTi1, which is created only on the first success (K = 0).
            For x As Integer = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(x)

                ' CN restarts for each database, so Numbers repeat across databases until the pass
                ' after the loop.
                CN = 0
                OldGeneralConnection(LastDatabase, False)
                If PassGo Then
                    If K = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")

                    If DatabaseType = 1 Then
                        Read_To_Old_DataTable(S2 + " From Stock_F_G WHERE [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" +
                                          Format(TDate.Value, R_Date) + "#" + S1 + S3 + " Order By [Date], [UUID]", DT1)
                    Else
                        Read_To_Old_DataTable(S2 + " From Stock_F_G WHERE [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'" +
                                          S1 + S3 + " Order By [Date], [UUID]", DT1)
                    End If
                    For dis As Integer = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, dis, True) : Application.DoEvents()
                    Next dis

                    DT1.Clear()
                    TDataRc.Close()

                    K += 1
                End If
                ' Both older connections are closed on every iteration, whether or not the
                ' database opened.
                OldGSQLConnection.Close() : OldAccessConnection.Close()
            Next x

            ' Rewrites Number in Date then old Number order. For example, two databases each
            ' holding Numbers 1–2 end up numbered 1–4 by date.
            If K > 0 Then
                CN = 1 : Checks(0) = True
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                Do While Not TDataRc.EOF
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents() : CN += 1
                Loop
                TDataRc.Close()
            End If
        End If
        Me.Text = TWarehouses07(0) & " ..."

        ' Only the connection is closed. The filled tables stay in Temp.mdb for the next form.
        dbTemp.Close()

        Cursor = Cursors.Default
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TWarehouses(7) : C_Labels()

        Check02.Checked = Users_Check(17) : Check02.Enabled = Users_Check(17)

        Read_SGroup(SGroup)
        Read_Stock(SStock)
        Read_Money(SMoney, LSolM)
        Customer.Text = ""
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        Add_List1(List1, List2, ArNoInv, 2)

        CCode.Text = ""
        SMoney.Items.Insert(0, TWarehouses07(25))
        SCode.Text = ""
        LSolM.Items.Insert(0, "1")
        SGroup.Text = tGroup
        SMoney.Text = TWarehouses07(25)
        SName.Text = ""
        SStock.Text = Users_Stock

        Restore_CmdOk_MouseDown()
    End Sub

    ''' <summary>
    ''' LastDatabase is cleared so rows from the current database carry an empty NumCode. The
    ''' selections then reach FrmBNA45 through shared globals, for instance tColor receives code and
    ''' name. Users_Check(10) chooses a modeless window over a modal one.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim FrmBNA45 As New FrmBNA45
        LastDatabase = "" : Call MoveAC()
        tColor = SCode.Text + " - " + SName.Text : tCodeR = SMoney.Text
        tGroup = SGroup.Text
        F_Date = FDate.Value : T_Date = TDate.Value
        tMensure = CCode.Text + " - " + Customer.Text

        If Users_Check(10) Then
            FrmBNA45.Show(Me)
        Else
            FrmBNA45.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' A right-click replaces the saved -83 rows, storing each state as "True"/"False" text in
    ''' Note. Num 1–4 hold the check boxes, 5 onward hold List3, and List1 follows; with 11 List3
    ''' items, List1 starts at Num 16. List2 is not saved.
    ''' </summary>
    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Cursor = Cursors.WaitCursor

            Data_POS_Delete("ACC_T", " Where [Number] = -83")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 4, 0, '', 0, '" & Check04.Checked & "'")

            For i = 0 To List3.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, " & i + 5 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next i

            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, " & i + List3.Items.Count + 5 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next i

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Rows are read ordered by Num, so row index k matches Num k+1, and each Note text is
    ''' converted to Boolean on assignment.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next

        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -83 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")

        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DS.Tables("ACC_T").Rows(0)("Note").ToString
            Check02.Checked = DS.Tables("ACC_T").Rows(1)("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2)("Note").ToString
            Check04.Checked = DS.Tables("ACC_T").Rows(3)("Note").ToString

            For i = 0 To List3.Items.Count - 1
                List3.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 4)("Note").ToString)
            Next i
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + List3.Items.Count + 4)("Note").ToString)
            Next i
        End If
        ' DS.Clear empties every table in DS, so later lookups on it start empty.
        DS.Clear()
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A matching ACC_A code fills SName. Any other code leaves SName empty, and MoveAC relies on
    ''' that.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SName.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the SCode handler, using ACC_B and Customer, which MoveAC tests before
    ''' filtering on CCode.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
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

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens the FrmALA01 picker, seeded through tCode and tName. A result of 1 or 6 (OK or
        ' Yes) takes column 1 of the picker's current row.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Regstration As New FrmALA01

            tCode = SCode.Text : tName = SName.Text
            i = Regstration.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = Regstration.DG(1, Regstration.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Uses the same picker pattern with FrmALA04, gated by Users_EmpChk(71) instead of
        ' Users_CheckL(1).
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim Regstration As New FrmALA04

            tCode = CCode.Text : tName = Customer.Text
            i = Regstration.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = Regstration.DG(1, Regstration.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Relies on LSolM and SMoney having identical index order.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' A zero or non-numeric rate becomes 1, so Add_To_Ti never divides by a zero form rate.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged
        If SGroup.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A Shift+left-click on List1 or List3 passes the list to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown, List3.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> Nothing Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub
End Class
