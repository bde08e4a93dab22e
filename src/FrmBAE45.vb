''' <summary>
''' Builds a temporary report table of grouped stock movements from the filters on this form, then
''' opens FrmBNE45 on it. CmdOk_Click calls MoveAC, which turns the controls into one SQL condition
''' and reads the grouped rows of Stock_F_G. It hands each row to Add_To_Ti, which writes it into
''' the temporary table in Temp.mdb and converts the amounts to the chosen currency. When Check04 is
''' ticked, MoveAC repeats the read for each archive database into a second table and renumbers that
''' table. Right-clicking OK saves the check states as ACC_T rows numbered -83, and Me_Load restores
''' them through Restore_CmdOk_MouseDown.
''' </summary>
Public Class FrmBAE45
    ''' <summary>
    ''' Scratch DataSet shared by the code lookups, the Stock_I lookup in Add_To_Ti and the settings
    ''' restore. Each user clears its table after reading, so later fills start empty.
    ''' </summary>
    Private DS As New DataSet
    Private DT1 As New DataTable
    ''' <summary>
    ''' Hidden list of exchange rates, kept index-aligned with SMoney by Read_Money and by the "1"
    ''' inserted at index 0 in Me_Load.
    ''' </summary>
    Private LSolM As New ListBox
    Private S1, S2, S3 As String
    Private ArNoInv As New ComboBox
    ''' <summary>
    ''' CN numbers the rows written to the current temporary table and is shown in the caption as
    ''' progress.
    ''' </summary>
    Private CN, CodeInv, i As Integer
    ''' <summary>
    ''' Written into NumCode of every row. It is empty for the main database and holds the archive
    ''' name while archives are read.
    ''' </summary>
    Private LastDatabase As String = ""
    ''' <summary>
    ''' Recordset that Add_To_Ti appends to. MoveAC must open it on the target table before any call
    ''' to Add_To_Ti.
    ''' </summary>
    Private TDataRc As New ADODB.Recordset

    Private Sub C_Labels()
        ' TWarehouses07 must already be filled by Read_TWarehouses(7), as Me_Load does first.
        Me.Text = TWarehouses07(0) & " ..."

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

        ' List3 gets 11 entries in this order: texts 15, 38, 39, 16, 40, then 17 to 22. MoveAC
        ' copies them to Checks(1) to Checks(11), and the saved settings store them by position,
        ' so changing the order shifts both.
        List3.Items.Clear()
        List3.Items.Add(TWarehouses07(15))
        List3.Items.Add(TWarehouses07(38))
        List3.Items.Add(TWarehouses07(39))
        List3.Items.Add(TWarehouses07(16))
        List3.Items.Add(TWarehouses07(40))
        For i = 17 To 22
            List3.Items.Add(TWarehouses07(i))
        Next
        ' Index 5 is the entry for TWarehouses07(17), the first item added by the loop.
        ' Restore_CmdOk_MouseDown may override this default afterwards.
        List3.SetItemChecked(5, True)

        Check03.Text = TWarehouses07(23)
        Check04.Text = TWarehouses07(24)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub
    ''' <summary>
    ''' Appends one temporary-table record built from row X of DT1. Old selects the archive
    ''' connection for the Stock_I lookup.
    ''' </summary>
    Private Sub Add_To_Ti(Sam As Byte, X As Integer, Old As Boolean)
        On Error Resume Next
        With TDataRc
            .AddNew()
            ' CN is incremented before it is written, so numbering in each table starts at 1.
            CN += 1
            .Fields("Number").Value = CN
            ' A conversion factor of 1 leaves amounts unchanged when the row's currency already
            ' matches the selection.
            MSolM = 1
            .Fields("NumInv").Value = DT1.Rows(X).Item("UUID").ToString
            ' For CodeInv 38 or 39, the UUID is swapped for the I_UUID of the Stock_I row with Num
            ' -9 whose SDesc holds that UUID. If no row is found, Rows(0) fails, On Error Resume
            ' Next skips the assignment, and NumInv keeps the UUID.
            If Val(DT1.Rows(X).Item("CodeInv").ToString) = 38 Or Val(DT1.Rows(X).Item("CodeInv").ToString) = 39 Then
                If Old Then
                    Call Read_To_Old_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & Replace(CStr(.Fields("NumInv").Value), "'", "''") & "'", "Stock_I", DS)
                Else
                    Call Read_To_DataSet("SELECT * FROM [Stock_I] Where [Num] = -9 And [SDesc] = '" & Replace(CStr(.Fields("NumInv").Value), "'", "''") & "'", "Stock_I", DS)
                End If
                .Fields("NumInv").Value = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString
                DS.Tables("Stock_I").Clear()
            End If

            .Fields("RecInv").Value = DT1.Rows(X).Item("NumInv").ToString
            .Fields("NOrder").Value = DT1.Rows(X).Item("NumOrder").ToString
            .Fields("NoInv").Value = DT1.Rows(X).Item("NoInvE").ToString
            .Fields("CodeInv").Value = DT1.Rows(X).Item("CodeInv").ToString
            .Fields("Date").Value = DT1.Rows(X).Item("Date").ToString

            ' Currency conversion: a row in the selected currency keeps factor 1. Otherwise MSolM
            ' becomes the ratio of the two rates, and its direction depends on Users_Check(33).
            ' For example, a row rate of 1500 and a selected rate of 1 give 1500 when the check is
            ' set and 1/1500 when it is not.
            If DT1.Rows(X).Item("Money").ToString = SMoney.Text Then
                .Fields("Money").Value = SMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
            Else
                ' SolM_TextChanged resets a zero SolM to 1, so the selected rate used as a divisor
                ' here is never zero.
                If Users_Check(33) Then
                    MSolM = Val(DT1.Rows(X).Item("SolM").ToString) / Val(SolM.Text)
                Else
                    MSolM = Val(SolM.Text) / Val(DT1.Rows(X).Item("SolM").ToString)
                End If
                ' With the first SMoney entry selected, the row keeps its own currency name and
                ' rate text. The amounts below are still multiplied by MSolM.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = DT1.Rows(X).Item("Money").ToString
                    .Fields("SolM").Value = DT1.Rows(X).Item("SolM").ToString
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If
            End If
            ' Identifies which database the row came from. Item and unit columns are blanked
            ' because the rows are grouped per document, not per item.
            .Fields("NumCode").Value = LastDatabase
            .Fields("CodeA").Value = DT1.Rows(X).Item("Code").ToString
            .Fields("NameA").Value = DT1.Rows(X).Item("Name").ToString
            .Fields("CCode").Value = DT1.Rows(X).Item("CCode").ToString
            .Fields("Customer").Value = DT1.Rows(X).Item("Customer").ToString
            .Fields("NoteA").Value = DT1.Rows(X).Item("Note").ToString
            .Fields("SPart").Value = DT1.Rows(X).Item("TPayE").ToString
            .Fields("Stock").Value = DT1.Rows(X).Item("Stock").ToString
            .Fields("SGroup").Value = DT1.Rows(X).Item("SGroup").ToString
            .Fields("NumCodeI").Value = 0
            .Fields("CodeI").Value = ""
            .Fields("NameI").Value = ""
            .Fields("Type").Value = ""
            .Fields("TypeE").Value = DT1.Rows(X).Item("TypeE").ToString
            .Fields("Serial").Value = ""
            .Fields("NumType").Value = 0
            .Fields("Note").Value = DT1.Rows(X).Item("G_Note").ToString()
            .Fields("Mensure").Value = ""
            .Fields("Color").Value = ""
            ' Money columns are scaled by MSolM and rounded to Users_Digits. The source sums were
            ' already multiplied by Qty in the query. SG_SolRet feeds Cost and SProfit feeds
            ' SolRet.
            .Fields("Discount").Value = Math.Round(Val(DT1.Rows(X).Item("SSDiscount").ToString) * MSolM, Users_Digits)
            .Fields("VAT").Value = Math.Round(Val(DT1.Rows(X).Item("SSVAT").ToString) * MSolM, Users_Digits)
            .Fields("Others").Value = Math.Round(Val(DT1.Rows(X).Item("SOthers").ToString) * MSolM, Users_Digits)
            ' Quantities are not currency values, so they are rounded to 3 decimals without
            ' conversion.
            .Fields("QtyIn").Value = Math.Round(Val(DT1.Rows(X).Item("SQtyIn").ToString), 3)
            .Fields("QtyOut").Value = Math.Round(Val(DT1.Rows(X).Item("SQtyOut").ToString), 3)
            .Fields("UPrice").Value = 0
            .Fields("Total").Value = Math.Round(Val(DT1.Rows(X).Item("SSTotal").ToString) * MSolM, Users_Digits)
            .Fields("NetTotal").Value = Math.Round(Val(DT1.Rows(X).Item("SNetTotal").ToString) * MSolM, Users_Digits)
            .Fields("Cost").Value = Math.Round(Val(DT1.Rows(X).Item("SG_SolRet").ToString) * MSolM, Users_Digits)
            .Fields("SolRet").Value = Math.Round(Val(DT1.Rows(X).Item("SProfit").ToString) * MSolM, Users_Digits)
            ' Send arrives as the text "True" or "False", and CBool maps it to one of the two
            ' BalanceType2 labels.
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

            ' Shows the running count in the caption while the loop pumps messages with DoEvents.
            Me.Text = TWarehouses07(0) & " ..." & CN
        End With
    End Sub
    ''' <summary>
    ''' Fills the temporary tables for the report. The caller must set LastDatabase to an empty
    ''' string first, because the main-database rows take their NumCode from it.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        ' Stores the option states in the shared Checks array. Index 0 is Check04, and 1 to 11 are
        ' the List3 entries in display order.
        Checks(0) = Check04.Checked
        For n As Integer = 0 To List3.Items.Count - 1
            Checks(n + 1) = List3.GetItemChecked(n)
        Next
        Me.Cursor = Cursors.WaitCursor
        CN = 0
        S1 = ""

        ' ADODB state 1 means open. Closing first lets the connection be reopened on Temp.mdb
        ' without an error.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 1)

        ' Each fragment in S1 begins with " And" so it can follow the date condition directly.
        ' DatabaseType 1 gets bare True/False literals, and other types get quoted text.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                S1 &= " And [SP] = False"
            Else
                S1 &= " And [SP] = 'False'"
            End If
        End If

        ' The currency filter applies only when Check01 is ticked and a real currency is selected,
        ' not the first SMoney entry.
        If Check01.Checked = True And SMoney.SelectedIndex > 0 Then
            S1 &= " And [Money] = '" & Replace(SMoney.Text, "'", "''") & "'"
        End If

        If TPayE.Text <> "" Then S1 &= " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        ' Unless Users_Check(17) is set and Check02 is ticked, rows are limited to Filter_Parts(7)
        ' when it is set, otherwise to the user's own part or an empty part.
        If Filter_Parts(7) = "" And Not (Users_Check(17) And Check02.Checked) Then
            S1 &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not (Users_Check(17) And Check02.Checked) Then
            S1 &= Filter_Parts(7)
        End If

        ' Unless Check03 is ticked, only rows with Send true are read.
        If Not Check03.Checked = True Then
            If DatabaseType = 1 Then
                S1 &= " And [Send] = True"
            Else
                S1 &= " And [Send] = 'True'"
            End If
        End If

        ' Every unticked entry in List1 or List2 excludes that document type through NoInvE or
        ' NoInv.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then S1 &= " And [NoInvE] <> '" & Replace(CStr(List1.Items(i)), "'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then S1 &= " And [NoInv] <> '" & Replace(CStr(List2.Items(i)), "'", "''") & "'"
        Next

        ' The group filter is always applied. CmdOk is disabled while SGroup is empty.
        S1 &= " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        ' SName and Customer are filled only when SCode or CCode resolves to an existing account,
        ' so an unknown code adds no filter.
        If SName.Text <> "" Then S1 &= " And [Code] = '" & Replace(SCode.Text, "'", "''") & "'"
        If SStock.Text <> "" Then S1 &= " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        If Customer.Text <> "" Then S1 &= " And [CCode] = '" & Replace(CCode.Text, "'", "''") & "'"

        ' Keeps only CodeInv values 0 to 22 excluding 19, plus 38 and 39.
        S1 &= " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Every non-summed column is repeated in S3's Group By. Per-unit columns are multiplied by
        ' Qty before summing, while STotal and NetTotal are summed as they are.
        S2 = "Select [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], [SGroup], [G_Note], [TypeE], [NNoInv], [VAT]," &
            " Sum([Qty]) AS SQty, Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SDiscount] * [Qty]) AS SSDiscount, Sum([SVAT] * [Qty]) AS SSVAT, Sum([Others] * [Qty]) AS SOthers, Sum([STotal]) AS SSTotal, Sum([NetTotal]) AS SNetTotal, Sum([G_SolRet] * [Qty]) AS SG_SolRet, Sum([Profit] * [Qty]) AS SProfit"
        S3 = " Group By [UUID], [NumInv], [CodeInv], [NumOrder], [NoInv], [NoInvE], [Date], [Money], [RMoney], [SolM], [Code], [Name], [CCode], [Customer], [Note], [MVAT], [Total], [SolOther], [SolH], [TPayE], [Send], [Stock], [SGroup], [G_Note], [TypeE], [NNoInv], [VAT]"
        If DatabaseType = 1 Then
            Call Read_To_DataTable(S2 & " From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S3 & " Order By [Date], [UUID]", DT1)
        Else
            Call Read_To_DataTable(S2 & " From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S3 & " Order By [Date], [UUID]", DT1)
        End If

        ' Rows are read ordered by Date and UUID, so Number in the main table follows that order.
        For X As Integer = 0 To DT1.Rows.Count - 1
            Add_To_Ti(1, X, False)
            Application.DoEvents()
        Next
        DT1.Clear()
        TDataRc.Close()

        ' TTi1 stays empty unless an archive is read successfully. Checks(0) ends True only when
        ' the archive table exists.
        TTi1 = ""
        Checks(0) = False
        If Check04.Checked = True Then

            Dim Index1 As Integer = 0

            ' Index 0 of DataBasesList is skipped, and each further entry is opened as an archive
            ' connection.
            For X As Integer = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(X)
                ' Numbering restarts for every archive, so Numbers repeat across archives until
                ' the pass below renumbers them.
                CN = 0

                Call OldGeneralConnection(LastDatabase, False)
                If PassGo Then

                    ' TTi1 is created only while it is empty, meaning before any archive has been
                    ' read.
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 1)
                    End If

                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = 1 Then
                        Call Read_To_Old_DataTable(S2 & " From Stock_F_G WHERE [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" & S1 & S3 & " Order By [Date], [UUID]", DT1)
                    Else
                        Call Read_To_Old_DataTable(S2 & " From Stock_F_G WHERE [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" & S1 & S3 & " Order By [Date], [UUID]", DT1)
                    End If

                    For f As Integer = 0 To DT1.Rows.Count - 1
                        Add_To_Ti(1, f, True)
                        Application.DoEvents()
                    Next
                    DT1.Clear()
                    TDataRc.Close()

                    Index1 += 1
                Else
                    ' Index1 is successes minus failures. The renumbering below runs whenever TTi1
                    ' was created.
                    Index1 -= 1
                End If
                ' Both archive connections are closed on every iteration, whether or not the
                ' connection succeeded.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next

            ' Renumbers the combined archive rows 1, 2, 3 and so on, ordered by Date and then by
            ' the per-archive Number. For example, two archives with rows on the same date, each
            ' numbered 1, end up as 1 and 2.
            If TTi1 <> "" Then
                CN = 1
                Checks(0) = True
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
        End If

        Me.Text = TWarehouses07(0) & " ..."

        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Order matters: the texts are loaded before the labels, the lists are filled before SMoney
    ''' and LSolM get their first entries, and saved settings are restored last so they override the
    ''' defaults.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TWarehouses(7)
        Call C_Labels()

        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)

        Call Read_SGroup(SGroup)
        Call Read_Stock(SStock)
        Call Read_Money(SMoney, LSolM)

        Customer.Text = ""
        Call Read_PartName(TPayE, "Stock_F", "TPayE")

        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Add_List1(List1, List2, ArNoInv, 2)

        CCode.Text = ""

        ' The same index 0 is inserted into both lists, so selecting the first currency gives a
        ' rate of "1" through SMoney_SelectedIndexChanged.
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
    ''' Builds the tables, then passes the filter descriptions through shared variables before
    ''' opening the report form. It opens modeless when Users_Check(10) is set and as a dialog
    ''' otherwise.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim frm As New FrmBNE45
        ' Makes the main-database rows carry an empty NumCode.
        LastDatabase = ""
        Call MoveAC()

        tColor = SCode.Text & " - " & SName.Text
        tCodeR = SMoney.Text
        tGroup = SGroup.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        tMensure = CCode.Text & " - " & Customer.Text

        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' A right-click saves the current options as ACC_T rows with Number -83. The old rows are
    ''' deleted first so repeated saves do not duplicate them.
    ''' </summary>
    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right Then
            Me.Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = " & -83)
            ' Note holds the Boolean as the text "True" or "False", which CBool reads back on
            ' restore.
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, 4, 0, '', 0, '" & Check04.Checked & "'")

            ' List3 entries take Num 5 to 15 for its 11 items, and List1 entries continue after
            ' them, starting at 16.
            For i = 0 To List3.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, " & i + 5 & ", 0, '', 0, '" & List3.GetItemChecked(i) & "'")
            Next

            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-83, " & i + List3.Items.Count + 5 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the saved rows ordered by Num and maps them by position: rows 0 to 3 set the
    ''' checkboxes, and the next rows set List3 and then List1. On Error Resume Next skips any row
    ''' that is missing when the lists have grown since the save.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = " & -83 & " Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = CBool(DS.Tables("ACC_T").Rows(0).Item("Note").ToString)
            Check02.Checked = CBool(DS.Tables("ACC_T").Rows(1).Item("Note").ToString)
            Check03.Checked = CBool(DS.Tables("ACC_T").Rows(2).Item("Note").ToString)
            Check04.Checked = CBool(DS.Tables("ACC_T").Rows(3).Item("Note").ToString)

            For i = 0 To List3.Items.Count - 1
                ' The offset is 4 because row 4 holds Num 5, the first List3 entry.
                List3.SetItemChecked(i, CBool(DS.Tables("ACC_T").Rows(i + 4).Item("Note").ToString))
            Next

            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, CBool(DS.Tables("ACC_T").Rows(i + List3.Items.Count + 4).Item("Note").ToString))
            Next
        End If
        ' Clears every table in DS, not only ACC_T.
        DS.Clear()
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the account name for the typed code. An empty or unknown code clears SName, which
    ''' also removes the code filter in MoveAC.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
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
            Call Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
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
    ''' F4 opens the account picker only when Users_CheckL(1) allows it. Setting SCode.Text triggers
    ''' the lookup above and fills SName.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim frm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            ' The values 1 and 6 are the OK and Yes dialog results. Column 1 of the picker's
            ' current row supplies the code.
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim frm As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the rate at the same index from LSolM into SolM.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Keeps SolM non-zero, because Add_To_Ti divides by it.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Enables OK only when a group is selected, since MoveAC always filters on SGroup.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged
        If SGroup.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A left-click with Shift held on List1 or List3 hands the list to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown, List3.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub
End Class
