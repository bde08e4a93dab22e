' Builds a statement for the account typed in SCode. Rows of ACC_D_E between FDate and TDate are
' copied, with a running balance, into a new table of the temporary Access file Temp.mdb, and
' FrmENA2 is then opened. SCode_TextChanged loads the account's currency, starting balance and
' UUID. CmdOk_Click runs MoveAC, which builds a shared WHERE suffix, works out the carried-in
' balance and calls Add_To_Ti once per row. Both share Rased, CN and TDataRc, so Add_To_Ti only
' works while MoveAC holds TDataRc open.
Imports ACCOUNT.MdlConnection
Imports ADODB
Imports System.Data.OleDb

Public Class FrmEAA2
    ''' <summary>
    ''' CN numbers the rows written to the temporary table and is reset for each run and each
    ''' archive; i is a shared loop index, also reused for a dialog result.
    ''' </summary>
    Dim CN, i As Integer
    ''' <summary>
    ''' DS is scratch storage whose tables are cleared after each lookup; DT2 holds the rows of the
    ''' chosen period and DT1 the account's rows without a date limit, read only to work out the
    ''' carried-in balance.
    ''' </summary>
    Dim DS As New DataSet, DT1 As New DataTable, DT2 As New DataTable
    ''' <summary>
    ''' LSolM is never shown; its items run parallel to SMoney, so the same index gives the rate for
    ''' the chosen currency. NumCode keeps the UUID of the account found in ACC_B, and S3 is the
    ''' filter suffix MoveAC appends to every ACC_D_E query.
    ''' </summary>
    Dim LSolM As New ListBox, NumCode As String, S3 As String
    ''' <summary>
    ''' Hidden; only filled by Add_List1 at load.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' FRased is the account's starting balance from ACC_B, Rased the running balance carried from
    ''' row to row, and R1 the rate ratio of the row being converted.
    ''' </summary>
    Dim FRased, Rased, R1 As Double
    ''' <summary>
    ''' Name of the archive being read; Add_To_Ti stores it in NumCode of each row, so rows from the
    ''' current database carry an empty value.
    ''' </summary>
    Dim LastDatabase As String = ""
    ''' <summary>
    ''' Open on the temporary table only while MoveAC fills it.
    ''' </summary>
    Dim TDataRc As New Recordset
    ''' <summary>
    ''' Captions come from the text tables TEmployees02 and LCommand by fixed index, so reordering
    ''' those tables changes the labels.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TEmployees02(0) & " ..."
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
    ''' Appends one row to TDataRc and saves it. Sam 0 writes the carried-in balance row from Rased.
    ''' Sam 1 copies row X of DT2, adds its Maden minus Daen (converted if needed) to Rased and
    ''' stores the new total. Any other Sam writes nothing. Old selects the archive readers for the
    ''' extra Emp_B and Emp_C lookup.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' With On Error Resume Next a failing statement is skipped, and the rest of the row is
        ' still written and saved.
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = ""
                .Fields("RecInv").Value = ""
                .Fields("NOrder").Value = ""
                .Fields("NoInv").Value = ""
                ' Code 50 marks the carried-in balance row, dated FDate, the first day of the
                ' period.
                .Fields("Code").Value = 50
                .Fields("Date").Value = FDate.Value
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                ' The sign of Rased picks the column. For example, Rased = 250 puts 250 in Maden
                ' with BalanceType1(2), and Rased = -250 puts 250 in Daen with BalanceType1(3). A
                ' value of 0 leaves both at 0 and SRased empty.
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType1(2)
                    .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                ElseIf Rased < 0 Then
                    .Fields("SRased").Value = BalanceType1(3)
                    .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                End If
                ' Rased is always stored as an absolute value; its sign lives only in SRased.
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                ' Index 0 of SMoney is the entry inserted at load. It stands for the account's own
                ' currency, saved in tMoney and tSolM by SCode_TextChanged.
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
                ' Shows the number of rows written so far in the title as progress.
                Me.Text = TEmployees02(0) & " ..." & CN
            ElseIf Sam = 1 Then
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
                ' A row already in the currency shown in SMoney is added to Rased unchanged and
                ' stored as it is, tagged with the chosen rate.
                If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)
                    .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                ElseIf SMoney.SelectedIndex = 0 Then
                    ' Users_Check(33) flips the direction of the rate ratio. Example: a row rate
                    ' of 4 and a target rate of 2 give R1 = 2 when it is set and 0.5 when it is
                    ' not, so a Maden of 10 adds 20 or 5 to Rased.
                    If Users_Check(33) Then
                        R1 = Val(DT2.Rows(X)("E_SolM").ToString) / tSolM
                    Else
                        R1 = tSolM / Val(DT2.Rows(X)("E_SolM").ToString)
                    End If
                    If DT2.Rows(X)("E_Money").ToString = tMoney Then
                        Rased += Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)
                    Else
                        Rased += (Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)) * R1
                    End If
                    .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString
                    .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                    .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                Else
                    If Users_Check(33) Then
                        R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text)
                    Else
                        R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                    End If
                    If DT2.Rows(X)("E_Money").ToString = tMoney Then
                        Rased += (Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)) * R1
                    Else
                        Rased += (Val(DT2.Rows(X)("E_Maden").ToString) - Val(DT2.Rows(X)("E_Daen").ToString)) * R1
                    End If
                    .Fields("Maden").Value = Math.Round(Val(DT2.Rows(X)("E_Maden").ToString) * R1, Users_Digits)
                    .Fields("Daen").Value = Math.Round(Val(DT2.Rows(X)("E_Daen").ToString) * R1, Users_Digits)
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                End If
                ' As in the opening row, the total is stored as an absolute value with its sign in
                ' SRased. After rows of +100 and -160, Rased is -60, so the second row shows 60
                ' with BalanceType1(3).
                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = BalanceType1(2)
                ElseIf Rased < 0 Then
                    .Fields("SRased").Value = BalanceType1(3)
                End If
                .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                ' LastDatabase is empty for the current database, because CmdOk_Click clears it
                ' before MoveAC runs.
                .Fields("NumCode").Value = LastDatabase
                .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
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
                ' The Send text is converted to a Boolean, so "True" gives BalanceType1(0) and
                ' "False" gives BalanceType1(1).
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
                .Fields("IsView").Value = False
                .Fields("IsInvoice").Value = False
                ' Archive rows are looked up through the archive connection opened by MoveAC,
                ' current rows through the main one; both paths fill the same DS tables.
                If Old Then
                    ' Code 11 rows are matched on NumRec2 of Emp_B and all others on its UUID,
                    ' using the NumInv value just copied from the row's UUID.
                    If .Fields("Code").Value = 11 Then
                        Read_To_Old_DataSet("SELECT * FROM [Emp_B] Where [NumRec2] = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "Emp_B", DS)
                    Else
                        Read_To_Old_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "Emp_B", DS)
                    End If
                    ' Emp_C is read only when Emp_B has a match; otherwise the six extra columns
                    ' keep their zero or empty defaults. If Emp_C comes back empty, its Rows(0)
                    ' reads fail and On Error Resume Next skips them.
                    If DS.Tables("Emp_B").Rows.Count > 0 Then
                        Read_To_Old_DataSet("SELECT * FROM [Emp_C] Where [C_UUID] = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "' And [CC" & "ode] = '" & SCode.Text.Replace("'", "''") & "'", "Emp_C", DS)
                        .Fields("Type").Value = DS.Tables("Emp_B").Rows(0)("NumCode1").ToString
                        .Fields("VAT").Value = DS.Tables("Emp_B").Rows(0)("SYear").ToString
                        .Fields("Qty").Value = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
                        .Fields("UPrice").Value = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
                        .Fields("Total").Value = DS.Tables("Emp_C").Rows(0)("SHour").ToString
                        .Fields("Discount").Value = DS.Tables("Emp_C").Rows(0)("Extra").ToString
                    End If
                Else
                    If .Fields("Code").Value = 11 Then
                        Read_To_DataSet("SELECT * FROM [Emp_B] Where [NumRec2] = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "Emp_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "'", "Emp_B", DS)
                    End If
                    If DS.Tables("Emp_B").Rows.Count > 0 Then
                        Read_To_DataSet("SELECT * FROM [Emp_C] Where [C_UUID] = '" & .Fields("NumInv").Value.ToString.Replace("'", "''") & "' And [CCode]" &
                                        " = '" & SCode.Text.Replace("'", "''") & "'", "Emp_C", DS)
                        .Fields("Type").Value = DS.Tables("Emp_B").Rows(0)("NumCode1").ToString
                        .Fields("VAT").Value = DS.Tables("Emp_B").Rows(0)("SYear").ToString
                        .Fields("Qty").Value = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
                        .Fields("UPrice").Value = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
                        .Fields("Total").Value = DS.Tables("Emp_C").Rows(0)("SHour").ToString
                        .Fields("Discount").Value = DS.Tables("Emp_C").Rows(0)("Extra").ToString
                    End If
                End If
                ' Both tables are emptied so the next row's lookup does not see this row's
                ' results, since every call reuses the same DS tables.
                DS.Tables("Emp_B").Clear()
                DS.Tables("Emp_C").Clear()
                .Update()
                Me.Text = TEmployees02(0) & " ..." & CN
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills the temporary table for one run. It opens Temp.mdb, creates a new table, builds S3
    ''' from the options and reads the period rows into DT2. Unless Check09 is ticked, it adds a
    ''' carried-in balance row first; each period row then goes through Add_To_Ti. When Check05 is
    ''' ticked, it repeats the period query on each archive into a second table, TTi1, and renumbers
    ''' that table in date order.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Checks(0) = Check02.Checked
        Checks(2) = Check05.Checked
        Me.Cursor = Cursors.WaitCursor
        ' Closing first lets MoveAC run again even if an earlier connection is still open.
        If dbTemp.State = ConnectionState.Open Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        S3 = ""
        CN = 0
        ' The running balance starts from the account's starting balance. Even with Check09 ticked
        ' and no carried-in row, the period rows therefore accumulate on top of FRased.
        Rased = Math.Round(FRased, Users_Digits)
        ' DatabaseType 1 uses Jet syntax (Boolean literals, dates between #); any other value uses
        ' quoted text. The same split applies to every query below.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S3 &= " And ACC_D_E.SP = False"
            Else
                S3 &= " And ACC_D_E.SP = 'False'"
            End If
        End If
        ' An unchecked Check06 drops rows whose two amounts sum to zero; an unchecked Check07
        ' keeps only rows with Send true.
        If Not Check06.Checked Then S3 &= " And (E_Maden + E_Daen) <> 0"
        If Not Check07.Checked Then
            If DatabaseType = 1 Then
                S3 &= " And [Send] = True"
            Else
                S3 &= " And [Send] = 'True'"
            End If
        End If
        ' Every unticked entry in List1 excludes its NoInv value, and every unticked entry in
        ' List2 excludes its NoInvE value. Quotes are doubled to fit inside the SQL string
        ' literal.
        With List1
            For i = 0 To .Items.Count - 1
                If Not .GetItemChecked(i) Then S3 &= " And [NoInv] <> '" & .Items(i).ToString.Replace("'", "''") & "'"
            Next
        End With
        With List2
            For i = 0 To .Items.Count - 1
                If Not .GetItemChecked(i) Then S3 &= " And [NoInvE] <> '" & .Items(i).ToString.Replace("'", "''") & "'"
            Next
        End With
        ' TDataRc stays open on the new table for every Add_To_Ti call below.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        If DatabaseType = 1 Then
            ' Sorting by E_Date, NumB, Number and Num fixes the order in which Rased accumulates,
            ' and makes DT2.Rows(0) the earliest period row, used as the cut-off below.
            Read_To_DataTable("Select * From [ACC_D_E] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_D" & "ate <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = '" & SCode.Text.Replace("'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number]" &
                          ", [Num]", DT2)
        Else
            Read_To_DataTable("Select * From [ACC_D_E] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = '" & SCode.Text.Replace("'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number]" &
                          ", [Num]", DT2)
        End If
        ' The carried-in balance adds every matching row dated before the first period row. DT1
        ' has the same sort, so the loop stops at the first row that is not earlier. Example:
        ' FRased 100 with earlier rows of +50 and -30 gives Rased 120 and one opening row of 120.
        If Not Check09.Checked Then
            Read_To_DataTable("Select * From [ACC_D_E] WHERE [CCode] = '" & SCode.Text.Replace("'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
            If DT2.Rows.Count > 0 Then
                For n = 0 To DT1.Rows.Count - 1
                    ' Both dates are converted from their text with CDate before comparing.
                    If CDate(DT1.Rows(n)("E_Date").ToString) < CDate(DT2.Rows(0)("E_Date").ToString) Then
                        ' Conversion uses the same Users_Check(33) ratio as Add_To_Ti, with tSolM
                        ' as the target rate when SMoney is on index 0 and SolM otherwise.
                        If DT1.Rows(n)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + Val(DT1.Rows(n)("E_Maden").ToString) - Val(DT1.Rows(n)("E_Daen").ToString)
                        Else
                            If Users_Check(33) Then
                                R1 = Val(DT1.Rows(n)("E_SolM").ToString) / If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text))
                            Else
                                R1 = If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text)) / Val(DT1.Rows(n)("E_SolM").ToString)
                            End If
                            Rased += (Val(DT1.Rows(n)("E_Maden").ToString) - Val(DT1.Rows(n)("E_Daen").ToString)) * R1
                        End If
                    Else
                        Exit For
                    End If
                    Application.DoEvents()
                Next
            Else
                ' With no period rows the cut-off is TDate instead. The period query found nothing
                ' under the same filter, so the rows summed here are those before FDate.
                If DT1.Rows.Count > 0 Then
                    For n = 0 To DT1.Rows.Count - 1
                        If Not CDate(DT1.Rows(n)("E_Date").ToString) > TDate.Value Then
                            If DT1.Rows(n)("E_Money").ToString = SMoney.Text Then
                                Rased = Rased + Val(DT1.Rows(n)("E_Maden").ToString) - Val(DT1.Rows(n)("E_Daen").ToString)
                            Else
                                If Users_Check(33) Then
                                    R1 = Val(DT1.Rows(n)("E_SolM").ToString) / If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text))
                                Else
                                    R1 = If(SMoney.SelectedIndex = 0, tSolM, Val(SolM.Text)) / Val(DT1.Rows(n)("E_SolM").ToString)
                                End If
                                Rased += (Val(DT1.Rows(n)("E_Maden").ToString) - Val(DT1.Rows(n)("E_Daen").ToString)) * R1
                            End If
                        Else
                            Exit For
                        End If
                        Application.DoEvents()
                    Next
                End If
            End If
            ' Only a nonzero result gets an opening row.
            DT1.Clear()
            If Rased <> 0 Then Add_To_Ti(0, 0, False)
        End If
        ' Each period row is written in DT2 order, so every stored Rased is the balance after that
        ' row.
        For n = 0 To DT2.Rows.Count - 1
            Add_To_Ti(1, n, False)
            Application.DoEvents()
        Next
        DT2.Clear()
        TDataRc.Close()
        ' An empty TTi1 after the loop means no archive opened; that decides whether the
        ' renumbering below runs, and Checks(2) is set only when it does.
        TTi1 = ""
        Checks(2) = False
        If Check05.Checked Then
            ' All archives are written into the single table TTi1, created by the first that opens.
            ' The loop starts at 1, so DataBasesList(0) is never read here.
            Dim T = 0
            For k = 1 To DataBasesList.Length - 1
                LastDatabase = DataBasesList(k)
                ' Each archive starts its own numbering and its own running balance from zero,
                ' without the carried-in balance.
                CN = 0
                Rased = 0
                OldGeneralConnection(LastDatabase, False)
                ' PassGo reports whether OldGeneralConnection opened the archive. Failed archives
                ' are skipped, but their connections are still closed below.
                If PassGo Then
                    If TTi1 = "" Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = 1 Then
                        Read_To_Old_DataTable("Select * From [ACC_D_E] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_D" & "ate <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = '" & SCode.Text.Replace("'", "''") & "'" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", DT2)
                    Else
                        Read_To_Old_DataTable("Select * From [ACC_D_E] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = '" & SCode.Text.Replace("'", "''") & "'" & S3 & " Order By [E_Date]" &
                                              ", [NumB], [Number], [Num]", DT2)
                    End If
                    For o = 0 To DT2.Rows.Count - 1
                        Add_To_Ti(1, o, True)
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    T += 1
                Else
                    T -= 1
                End If
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
            ' Row numbers from different archives overlap, since CN restarts for each. Walking the
            ' table by Date then Number renumbers the rows 1, 2, 3 in date order.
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
        End If
        Me.Text = TEmployees02(0) & " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The currency list gains its index-0 entry and is set to it before SCode is filled, so the
    ''' lookup triggered by SCode.Text = tCode restores SMoney to that entry. Saved options are
    ''' restored last, after List1 has its items.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TEmployees(2)
        C_Labels()
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 1)
        Read_Money(SMoney, LSolM)
        NumCode = ""
        Add_List1(List1, List2, ArNoInv, 5)
        SMoney.Items.Insert(0, TEmployees02(13))
        ' LSolM gets a matching rate of 1 at index 0, so the two lists stay aligned.
        LSolM.Items.Insert(0, "1")
        SName.Text = ""
        SMoney.Text = TEmployees02(13)
        SCode.Text = tCode
        Restore_CmdOk_MouseDown()
    End Sub
    ''' <summary>
    ''' After the run, the chosen account, currency, UUID and dates are passed to FrmENA2 through
    ''' shared fields. Users_Check(10) opens it modeless; otherwise it is modal.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim F As New FrmENA2
        LastDatabase = ""
        MoveAC()
        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text
        T_UUID = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' A right click saves the current options as ACC_T rows with Number -81. Num 1 to 5 hold
    ''' Check02, Check05, Check06, Check07 and Check09 as "True" or "False" in Note, and Num 6
    ''' onward hold the List1 ticks in item order. Old rows are deleted first, so repeated saves do
    ''' not pile up. List2 is not saved.
    ''' </summary>
    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -81")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 1, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 2, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 3, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 4, 0, '', 0, '" & Check07.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, 5, 0, '', 0, '" & Check09.Checked & "'")
            With List1
                For i = 0 To .Items.Count - 1
                    Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-81, " & i + 6 & ", 0, '', 0, '" & .GetItemChecked(i) & "'")
                Next
            End With
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the -81 rows back ordered by Num and applies them by position only. Rows(0) to Rows(4)
    ''' set the five boxes, and Rows(i + 5) sets List1 item i. If List1 has more items than were
    ''' saved, the missing rows raise errors that On Error Resume Next skips, leaving those items as
    ''' they were.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -81 Order" & " By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            Check02.Checked = DS.Tables("ACC_T").Rows(0)("Note").ToString
            Check05.Checked = DS.Tables("ACC_T").Rows(1)("Note").ToString
            Check06.Checked = DS.Tables("ACC_T").Rows(2)("Note").ToString
            Check07.Checked = DS.Tables("ACC_T").Rows(3)("Note").ToString
            Check09.Checked = DS.Tables("ACC_T").Rows(4)("Note").ToString
            With List1
                For i = 0 To .Items.Count - 1
                    .SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 5)("Note").ToString)
                Next
            End With
        End If
        ' DS.Clear empties every table in DS, not only ACC_T.
        DS.Clear()
    End Sub
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Looks up the code among ACC_B rows with Allow = 1. On a match it records the account's
    ''' currency in tMoney and its rate in tSolM, loads FRased, the name and the UUID, and enables
    ''' CmdOk. With no match or an empty code, it clears them and disables CmdOk.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                tMoney = SMoney.Text
                tSolM = Val(SolM.Text)
                ' Setting SMoney.Text to the account's currency relies on it selecting that item,
                ' so SMoney_SelectedIndexChanged puts the currency's rate in SolM for tSolM to
                ' read. The previous selection saved in tMoney is then put back, and tMoney is
                ' overwritten with the account's currency.
                SMoney.Text = DS.Tables("ACC_B").Rows(0)("Money").ToString
                tSolM = Val(SolM.Text)
                SMoney.Text = tMoney
                tMoney = DS.Tables("ACC_B").Rows(0)("Money").ToString
                ' With Users_Check(16), the account's own currency stays selected instead.
                If Users_Check(16) Then SMoney.Text = DS.Tables("ACC_B").Rows(0)("Money").ToString
                FRased = DS.Tables("ACC_B").Rows(0)("FRased").ToString
                SName.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                NumCode = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                CmdOk.Enabled = True
            Else
                SName.Text = ""
                NumCode = ""
                CmdOk.Enabled = False
                FRased = 0
            End If
            DS.Tables("ACC_B").Clear()
        Else
            SName.Text = ""
            NumCode = ""
            CmdOk.Enabled = False
            FRased = 0
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens FrmELA1 only when Users_EmpChk(1) allows it. A result of 1 or 6 (OK or Yes)
        ' copies column 1 of the current grid row into SCode, which triggers the lookup in
        ' SCode_TextChanged.
        If e.KeyCode = Keys.F4 And Users_EmpChk(1) Then
            Dim F As New FrmELA1
            tCode = SCode.Text
            tName = SName.Text
            F.Tag = ""
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = F.DG(1, F.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Keeps SolM in step with the chosen currency by taking the rate at the same index from the
    ''' hidden LSolM.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    ''' <summary>
    ''' Zero, empty or non-numeric text becomes 1, which keeps the Val(SolM.Text) divisors in MoveAC
    ''' and Add_To_Ti from being zero.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    ''' <summary>
    ''' Shift plus a left click replaces List1 with what Change_CheckedListBox returns.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If ModifierKeys And Keys.Shift Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
