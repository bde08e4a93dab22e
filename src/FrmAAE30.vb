''' <summary>
''' Builds a per-account table of Maden and Daen amounts in a new table of the temporary Jet
''' database under Temp\Temp.mdb, then opens FrmANE30 on it. Khetam runs the steps in a fixed order:
''' Write_ACC_A adds one zeroed row for each ACC_A/ACC_Y account, and Make_ACC_D_E adds summed
''' amounts from Balance1, Balance2 and, optionally, Employee rows through Add_to_Mezan. Make_Jared
''' then totals stock values per B_Color into SumJ and LastInv_AM, and a final pass converts
''' currency and appends the summary rows that Option1 to Option5 select. The steps share state
''' through form fields (DT1, TDataRc, S1, S2, CN, the Maden/Daen accumulators) and module-level
''' values such as TTi, Checks, tSolM, tMoney, tCodeR and the LastInv arrays. The other handlers set
''' captions, turn typed account codes into names, enable or disable CmdOk, and save or restore the
''' check-list states.
''' </summary>
Public Class FrmAAE30

    ''' <summary>
    ''' Signed stock total that Make_Jared sums over every B_Color group. In Khetam its sign decides
    ''' which side the tCodeR row, the per-colour rows and the summary rows are posted to.
    ''' </summary>
    Dim SumJ As Double
    ''' <summary>
    ''' Progress counter shown after the caption by each long loop in Write_ACC_A, Add_to_Mezan and
    ''' Khetam. Only Khetam resets it, so the count runs on across all steps of one run.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Shared loop index used by C_Labels, Write_ACC_A, Khetam, the restore routine and the save
    ''' handler. The F4 handlers also store the ShowDialog result in it, so no loop may rely on it
    ''' across such a call.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' SNoName value chosen by the option buttons: "0" to "3", or empty for Option4. Khetam
    ''' rewrites only temp rows whose SNoName matches it, and CmdOk_Click passes it on as
    ''' CardG_Name.
    ''' </summary>
    Dim NameKh As String
    ''' <summary>
    ''' Form-level DataSet shared by the TextChanged lookups, Make_ACC_D_E and Make_Jared. The
    ''' tables ACC_A, ACC_Y, Employee and Total are refilled and cleared over and over, so one
    ''' caller can overwrite another's data.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Hidden list kept index-aligned with SMoney: Me_Load inserts "1" at index 0 to pair with the
    ''' first SMoney entry, and SMoney_SelectedIndexChanged copies the index across. LSolM.Text is
    ''' therefore the rate of the chosen currency, and 1 when index 0 is selected.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Reused for each step in turn: the B_Color list, then the account rows, then the balance sums
    ''' that Add_to_Mezan reads. DataTable.Clear removes rows but keeps columns, so the Employee
    ''' rows built with DT1.NewRow take the columns left by the last balance read.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' S2 is the extra WHERE text for the Balance queries, built in Khetam before Make_ACC_D_E
    ''' runs. S1 is the extra WHERE text for the stock query, emptied in Khetam, extended in
    ''' Make_Jared and handed on as CardG_Group. S3 holds the SUM expressions.
    ''' </summary>
    Dim S1, S2, S3 As String
    ''' <summary>
    ''' Accumulators for converted residuals of rows whose SNoName is "0", "1", "2" and "3". The
    ''' summary rows fold them into one another depending on the option chosen.
    ''' </summary>
    Dim Maden1, Daen1 As Double
    Dim Maden2, Daen2 As Double
    Dim Maden3, Daen3 As Double
    Dim Maden4, Daen4 As Double
    ''' <summary>
    ''' F_Date1 is taken from FDate once, in Me_Load. Make_Jared uses it as the start of the stock
    ''' date range, so later edits to FDate do not move that start.
    ''' </summary>
    Dim F_Date1, T_Date1 As Date
    ''' <summary>
    ''' Recordset over the temp table TTi. Open_Rec reopens it with a different query in each step,
    ''' so a step can only use the position it opened itself.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset

    ''' <summary>
    ''' Captions come from TAccounts09 by index: 0 to 15 for the title, options and labels, and 16
    ''' to 24 for the nine List1 items. List1 index i later becomes Checks(i), so the order of these
    ''' items sets the meaning of each flag.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts09(0) + " ..."
        Option1.Text = TAccounts09(1)
        Option2.Text = TAccounts09(2)
        Option3.Text = TAccounts09(3)
        Option4.Text = TAccounts09(4)
        Option5.Text = TAccounts09(5)
        Label8.Text = TAccounts09(6) + " : "
        Label7.Text = TAccounts09(7) + " : "
        Label5.Text = TAccounts09(8) + " : "
        Label9.Text = TAccounts09(9) + " : "
        Label1.Text = TAccounts09(10) + " : "
        Label3.Text = TAccounts09(11) + " : "
        Label4.Text = TAccounts09(12) + " : "
        Label10.Text = TAccounts09(13) + " : "
        Label12.Text = TAccounts09(14) + " : "
        Label6.Text = TAccounts09(15) + " : "

        List1.Items.Clear()
        For i = 16 To 24
            List1.Items.Add(TAccounts09(i))
        Next i
        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
        ' These are defaults only. Restore_CmdOk_MouseDown overwrites them when saved states
        ' exist (item 1 only with Users_Check(17)).
        List1.SetItemChecked(1, Users_Check(17))
        List1.SetItemChecked(4, True)
    End Sub

    ''' <summary>
    ''' Seeds the temp table before any amounts are added, and prepares the three parallel B_Color
    ''' arrays that Make_Jared and Khetam read. It also sets tSolM, tMoney and tCodeR from the
    ''' account whose code equals CFPeriod.
    ''' </summary>
    Private Sub Write_ACC_A()
        On Error Resume Next

        Dim LI1 As New ListBox
        Dim LI2 As New ListBox
        Dim LI3 As New ListBox
        Dim R As Integer
        Dim S_Items1() As String
        Dim S_Items2() As String
        Dim S_Items3() As String

        ' Each distinct B_Color gets one slot in three parallel arrays at the same index.
        ' LastInv_AC holds the colour, LastInv_AM starts at "0" for its stock total, and
        ' LastInv_KH starts at "1" for its section.
        Read_To_DataTable("Select B_Color FROM StockAB Group By B_Color", DT1)
        LI1.Sorted = False
        LI2.Sorted = False
        LI3.Sorted = False
        For R = 0 To DT1.Rows.Count - 1
            LI1.Items.Add(DT1.Rows(R).Item("B_Color").ToString)
            LI2.Items.Add("0")
            LI3.Items.Add("1")
        Next
        ' With no colours, ReDim to index -1 gives zero-length arrays, so every later loop over
        ' LastInv_AC runs zero times.
        ReDim S_Items1(LI1.Items.Count - 1)
        LI1.Items.CopyTo(S_Items1, 0)
        LastInv_AC = S_Items1
        ReDim S_Items2(LI2.Items.Count - 1)
        LI2.Items.CopyTo(S_Items2, 0)
        LastInv_AM = S_Items2
        ReDim S_Items3(LI3.Items.Count - 1)
        LI3.Items.CopyTo(S_Items3, 0)
        LastInv_KH = S_Items3

        ' Fallbacks used when no account code equals CFPeriod: rate 1, the user's currency, and an
        ' empty tCodeR. With an empty tCodeR, no row is replaced by SumJ in Khetam.
        tSolM = 1
        tMoney = Users_Money
        tCodeR = ""
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' The inner join keeps only accounts whose Money has a row in ACC_Y. That row supplies the
        ' rate SSolM.
        Read_To_DataTable("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.SNoName AS SNameKh, ACC_A.NoName AS No_Name, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM, ACC_A.UUID AS SUUID FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money Order By ACC_A.Code", DT1)
        For R = 0 To DT1.Rows.Count - 1
            TDataRc.AddNew()
            CN += 1
            TDataRc.Fields("UUID").Value = DT1.Rows(R).Item("SUUID").ToString
            TDataRc.Fields("Number").Value = DT1.Rows(R).Item("SNumber").ToString
            TDataRc.Fields("Code").Value = DT1.Rows(R).Item("SCode").ToString
            TDataRc.Fields("Name").Value = DT1.Rows(R).Item("SName").ToString
            TDataRc.Fields("CodeR").Value = DT1.Rows(R).Item("SCodeR").ToString
            TDataRc.Fields("NameR").Value = DT1.Rows(R).Item("SNameR").ToString
            TDataRc.Fields("SNoName").Value = DT1.Rows(R).Item("SNameKh").ToString
            TDataRc.Fields("NoName").Value = DT1.Rows(R).Item("No_Name").ToString
            TDataRc.Fields("Maden").Value = 0
            TDataRc.Fields("Daen").Value = 0
            TDataRc.Fields("RMaden").Value = 0
            TDataRc.Fields("RDaen").Value = 0
            ' With index 0 ("all currencies"), each row keeps its own currency and ACC_Y rate.
            ' With any other index, every row is stamped with the chosen currency and the rate in
            ' LSolM.
            If SMoney.SelectedIndex = 0 Then
                TDataRc.Fields("Money").Value = DT1.Rows(R).Item("SMoney").ToString
                TDataRc.Fields("SolM").Value = DT1.Rows(R).Item("SSolM").ToString
            Else
                TDataRc.Fields("Money").Value = SMoney.Text
                TDataRc.Fields("SolM").Value = Val(LSolM.Text)
            End If

            ' The account whose Code equals CFPeriod supplies the rate, currency and parent code.
            ' Make_Jared uses them for converting stock totals, and Khetam uses tCodeR to place
            ' SumJ.
            If TDataRc.Fields("Code").Value = CFPeriod.Text Then
                tSolM = TDataRc.Fields("SolM").Value
                tMoney = TDataRc.Fields("Money").Value
                tCodeR = TDataRc.Fields("CodeR").Value
            End If

            ' A colour equal to an account code takes that account's SNoName as its section.
            ' Colours with no matching account keep the default "1", so Khetam lists their stock
            ' rows under Option2/Option4.
            For i = 0 To LastInv_AC.Length - 1
                If LastInv_AC(i) = TDataRc.Fields("Code").Value Then
                    LastInv_KH(i) = TDataRc.Fields("SNoName").Value
                End If
            Next

            Text = TAccounts09(0) + " ..." + CStr(CN)
            TDataRc.Update()
            Application.DoEvents()
        Next
        DT1.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds each DT1 row's SMaden and SDaen to the temp row with the same Code, then recomputes the
    ''' one-sided residual. With Checks(4) or Checks(6) it also adds the amounts up the CodeR parent
    ''' chain. DT1 must hold SCode, SMaden, SDaen, CodeR, Money and Y_SolM.
    ''' </summary>
    Private Sub Add_to_Mezan()
        On Error Resume Next

        For R As Integer = 0 To DT1.Rows.Count - 1
            Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" + DT1.Rows(R).Item("SCode").ToString.Replace("'", "''") + "'")

            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R).Item("SMaden").ToString), Users_Digits)
            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R).Item("SDaen").ToString), Users_Digits)

            TDataRc.Fields("RMaden").Value = 0
            TDataRc.Fields("RDaen").Value = 0

            ' Only one residual side is non-zero. For example, Maden 150 and Daen 100 give RMaden
            ' 50 and RDaen 0; equal sides leave both at 0.
            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
            End If
            TDataRc.Update()

            ' The walk follows CodeR from parent to parent. It stops when a code is not found in
            ' the temp table, or when CodeR is empty.
            If Checks(4) Or Checks(6) Then
                tCode = DT1.Rows(R).Item("CodeR").ToString
                Do
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" + CStr(tCode).Replace("'", "''") + "'") > 0 Then

                        ' With all currencies, a parent in a different currency receives the
                        ' child's amount scaled by the two rates. For example, SMaden 100 with
                        ' child Y_SolM 3.75 and parent SolM 1 adds 375 under Users_Check(33), or
                        ' 100 × 1 / 3.75 = 26.67 at 2 digits otherwise.
                        If SMoney.SelectedIndex = 0 Then
                            If TDataRc.Fields("Money").Value <> DT1.Rows(R).Item("Money").ToString Then
                                If Users_Check(33) Then
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R).Item("SMaden").ToString) * _
                                                            (Val(DT1.Rows(R).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R).Item("SDaen").ToString) * _
                                                            (Val(DT1.Rows(R).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R).Item("SMaden").ToString) * _
                                                            (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R).Item("Y_SolM").ToString)), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R).Item("SDaen").ToString) * _
                                                            (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R).Item("Y_SolM").ToString)), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R).Item("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R).Item("SDaen").ToString), Users_Digits)
                            End If
                        Else
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R).Item("SMaden").ToString), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R).Item("SDaen").ToString), Users_Digits)
                        End If
                        TDataRc.Fields("RMaden").Value = 0
                        TDataRc.Fields("RDaen").Value = 0

                        If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                        ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                        End If

                        TDataRc.Update()
                        ' Moves up one level; the new tCode is tested by the Loop Until condition.
                        tCode = TDataRc.Fields("CodeR").Value
                    Else
                        Exit Do
                    End If
                    Application.DoEvents()
                    CN += 1
                    Text = TAccounts09(0) + " ..." + CStr(CN)
                Loop Until tCode = ""
            End If
            Application.DoEvents()
            CN += 1
            Text = TAccounts09(0) + " ..." + CStr(CN)
        Next
    End Sub

    ''' <summary>
    ''' Two passes read the grouped sums from Balance1 and then Balance2 for FDate to TDate plus the
    ''' S2 filter, and each pass is applied with Add_to_Mezan. With Checks(2), paired Employee
    ''' amounts are then built in DT1 and applied the same way.
    ''' </summary>
    Private Sub Make_ACC_D_E()
        On Error Resume Next
        For i As Integer = 1 To 2
            ' DatabaseType 1 uses Access syntax (IIf and #date#); other values use CASE WHEN with
            ' quoted dates. The two branches compute the same thing.
            If DatabaseType = 1 Then
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        ' Lines already in the account's currency are summed as they are. Others
                        ' are converted from E_SolM to the account rate D_SolM: for example,
                        ' S_Maden 200 at E_SolM 3.75 and D_SolM 1 gives 750 under Users_Check(33),
                        ' or 200 / 3.75 × 1 = 53.33 otherwise.
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, " +
                             "Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, " +
                             "Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        ' With one currency chosen, the target rate is inlined as a numeric
                        ' literal from LSolM, and lines already in that currency are not
                        ' converted.
                        S3 = "Sum(IIf([E_Money] = '" + SMoney.Text.Replace("'", "''") + "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, " +
                             "Sum(IIf([E_Money] = '" + SMoney.Text.Replace("'", "''") + "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" + SMoney.Text.Replace("'", "''") + "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, " +
                             "Sum(IIf([E_Money] = '" + SMoney.Text.Replace("'", "''") + "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' The Group By includes Money and Y_SolM, so one code can produce several rows.
                ' Add_to_Mezan adds each of them to the same temp row.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 + " From [Balance" & i & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" + S2 +
                " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, " +
                             "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, " +
                             "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" + SMoney.Text.Replace("'", "''") + "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, " +
                             "Sum(CASE WHEN [E_Money] = '" + SMoney.Text.Replace("'", "''") + "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" + SMoney.Text.Replace("'", "''") + "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, " +
                             "Sum(CASE WHEN [E_Money] = '" + SMoney.Text.Replace("'", "''") + "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 + " From [Balance" & i & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" + S2 +
                " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            End If

            ' DT1 must be used before the next pass overwrites it; the Clear afterwards also stops
            ' the Employee block from seeing leftover rows.
            Add_to_Mezan()
            DT1.Clear()
        Next i

        ' Reads Employee rows with Mos 1 or 2 and a non-empty Text04. Each row gives a balanced
        ' pair: Text02 goes as Maden to the account in Text05 and as Daen to the account in
        ' Text04, converted through the ACC_Y rate of the Money code held in IDNumber.
        If Checks(2) Then
            Read_To_DataSet("SELECT * FROM Employee Where ([Mos] = 1 Or [Mos] = 2) And [Text04] <> ''", "Employee", DS)
            Dim F_UUID, T_UUID As String
            Dim F_NumR, T_NumR As Integer
            Dim F_Money, T_Money, mdOne, F_Code, F_Name, T_Code, T_Name As String
            Dim F_SolM, T_SolM, M_SolM, Depreciations As Double
            Dim F_CodeR, F_NameR, T_CodeR, T_NameR As String

            For R As Integer = 0 To DS.Tables("Employee").Rows.Count - 1
                ' Both Text02 and Text03 must be positive. Only Text02 supplies the amount.
                If Val(DS.Tables("Employee").Rows(R).Item("Text02").ToString) > 0 And Val(DS.Tables("Employee").Rows(R).Item("Text03").ToString) > 0 Then
                    F_Code = DS.Tables("Employee").Rows(R).Item("Text05").ToString
                    T_Code = DS.Tables("Employee").Rows(R).Item("Text04").ToString
                    mdOne = DS.Tables("Employee").Rows(R).Item("IDNumber").ToString
                    ' An empty Text05 falls back to the account code typed in the Depreciation
                    ' box.
                    If F_Code = "" Then
                        F_Code = Depreciation.Text
                    End If
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" + F_Code.Replace("'", "''") + "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        F_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                        F_Name = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        F_CodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
                        F_NameR = DS.Tables("ACC_A").Rows(0)("NameR").ToString
                        F_Money = DS.Tables("ACC_A").Rows(0)("Money").ToString
                        F_NumR = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    Else
                        F_Name = ""
                        F_NumR = 0
                        F_CodeR = ""
                        F_NameR = ""
                        F_Money = ""
                        F_SolM = 0
                        F_UUID = ""
                    End If
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" + T_Code.Replace("'", "''") + "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                        T_Name = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        T_CodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
                        T_NameR = DS.Tables("ACC_A").Rows(0)("NameR").ToString
                        T_Money = DS.Tables("ACC_A").Rows(0)("Money").ToString
                        T_NumR = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    Else
                        T_Name = ""
                        T_NumR = 0
                        T_CodeR = ""
                        T_NameR = ""
                        T_Money = ""
                        T_SolM = 0
                        T_UUID = ""
                    End If

                    DS.Tables("ACC_A").Clear()
                    ' The pair is built only when both account codes resolve to names in ACC_A.
                    If F_Name <> "" And T_Name <> "" Then
                        Depreciations = Val(DS.Tables("Employee").Rows(R).Item("Text02").ToString)
                        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" + mdOne.Replace("'", "''") + "'", "ACC_Y", DS)
                        ' An IDNumber with no ACC_Y row skips this employee entirely.
                        If DS.Tables("ACC_Y").Rows.Count = 0 Then Continue For
                        M_SolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        Dim NewRow1 As DataRow = DT1.NewRow()
                        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" + F_Money.Replace("'", "''") + "'", "ACC_Y", DS)
                        F_SolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        NewRow1("Number") = F_NumR
                        NewRow1("SCode") = F_Code
                        NewRow1("Name") = F_Name
                        NewRow1("CodeR") = F_CodeR
                        NewRow1("NameR") = F_NameR
                        NewRow1("Money") = F_Money
                        NewRow1("Y_SolM") = F_SolM
                        NewRow1("UUID") = F_UUID
                        ' Conversion from the employee's rate M_SolM. For example, Depreciations
                        ' 1000, M_SolM 3.75 and F_SolM 1 give 3750 under Users_Check(33), or 1000
                        ' / 3.75 × 1 = 266.67 otherwise. A matching currency keeps 1000.
                        If SMoney.SelectedIndex = 0 Then
                            If Users_Check(33) Then
                                If mdOne = F_Money Then
                                    NewRow1("SMaden") = Depreciations
                                Else
                                    NewRow1("SMaden") = Math.Round(Depreciations * M_SolM / F_SolM, Users_Digits)
                                End If
                            Else
                                If mdOne = F_Money Then
                                    NewRow1("SMaden") = Depreciations
                                Else
                                    NewRow1("SMaden") = Math.Round(Depreciations / M_SolM * F_SolM, Users_Digits)
                                End If
                            End If
                        Else
                            If Users_Check(33) Then
                                If mdOne = SMoney.Text Then
                                    NewRow1("SMaden") = Depreciations
                                Else
                                    NewRow1("SMaden") = Math.Round(Depreciations * M_SolM / Val(LSolM.Text), Users_Digits)
                                End If
                            Else
                                If mdOne = SMoney.Text Then
                                    NewRow1("SMaden") = Depreciations
                                Else
                                    NewRow1("SMaden") = Math.Round(Depreciations / M_SolM * Val(LSolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        ' The from-account takes only Maden and the to-account only Daen, so the
                        ' pair nets to zero when both are in the same currency.
                        NewRow1("SDaen") = 0
                        DT1.Rows.Add(NewRow1)
                        Dim NewRow2 As DataRow = DT1.NewRow()
                        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" + T_Money.Replace("'", "''") + "'", "ACC_Y", DS)
                        T_SolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        NewRow2("Number") = T_NumR
                        NewRow2("SCode") = T_Code
                        NewRow2("Name") = T_Name
                        NewRow2("CodeR") = T_CodeR
                        NewRow2("NameR") = T_NameR
                        NewRow2("Money") = T_Money
                        NewRow2("Y_SolM") = T_SolM
                        NewRow2("UUID") = T_UUID
                        NewRow2("SMaden") = 0
                        If SMoney.SelectedIndex = 0 Then
                            If Users_Check(33) Then
                                If mdOne = T_Money Then
                                    NewRow2("SDaen") = Depreciations
                                Else
                                    NewRow2("SDaen") = Math.Round(Depreciations * M_SolM / T_SolM, Users_Digits)
                                End If
                            Else
                                If mdOne = T_Money Then
                                    NewRow2("SDaen") = Depreciations
                                Else
                                    NewRow2("SDaen") = Math.Round(Depreciations / M_SolM * T_SolM, Users_Digits)
                                End If
                            End If
                        Else
                            If Users_Check(33) Then
                                If mdOne = SMoney.Text Then
                                    NewRow2("SDaen") = Depreciations
                                Else
                                    NewRow2("SDaen") = Math.Round(Depreciations * M_SolM / Val(LSolM.Text), Users_Digits)
                                End If
                            Else
                                If mdOne = SMoney.Text Then
                                    NewRow2("SDaen") = Depreciations
                                Else
                                    NewRow2("SDaen") = Math.Round(Depreciations / M_SolM * Val(LSolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        DT1.Rows.Add(NewRow2)
                        DS.Tables("ACC_Y").Clear()
                    End If
                End If
            Next R
            ' All employee pairs collected in DT1 are applied in one Add_to_Mezan call, after the
            ' DataSet tables have been emptied.
            DS.Clear()
            Add_to_Mezan()
            DT1.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Computes one stock value per B_Color into LastInv_AM and their total into SumJ. Without a
    ''' price list it uses Balance7 movements (SFQty + SumIn − CSumOut). With a price list it uses
    ''' quantity × price from one of the Stock0 to Stock3 tables. Both paths convert into tMoney at
    ''' rate tSolM.
    ''' </summary>
    Private Sub Make_Jared()
        On Error Resume Next
        Dim Group As String = ""
        Dim GroupD As String = ""
        ' Cleared first so that, if Get_Prices sets nothing for TSale.Text, the movement branch is
        ' taken rather than leftover prices.
        SPrice1 = ""
        SPrice2 = ""
        SPrice3 = ""

        Get_Prices(TSale.Text)
        SumJ = 0
        If SPrice1 = "" Then
            If Not Checks(8) Then
                If DatabaseType = 1 Then
                    S1 += " And [Send] = True"
                Else
                    S1 += " And [Send] = 'True'"
                End If
            End If
            If Not Users_Check(36) Then
                If DatabaseType = 1 Then
                    S1 += " And Balance7.SP = False"
                Else
                    S1 += " And Balance7.SP = 'False'"
                End If
            End If
            If Checks(0) And SMoney.SelectedIndex > 0 Then
                S1 += " And Balance7.Money = '" + SMoney.Text.Replace("'", "''") + "'"
            End If
        Else
            ' The table suffix comes from Users_Check(11) and Checks(8). Users_Check(11) with
            ' Checks(8) unset gives "0", neither gives "1", both give "2", and only Checks(8)
            ' gives "3". In the movement branch Group stays "" and is still exported as
            ' CardG_Stock.
            If Not Checks(8) Then
                GroupD = ""
            Else
                GroupD = "U"
            End If
            If Users_Check(11) And GroupD = "" Then
                Group = "0"
            ElseIf Not Users_Check(11) And GroupD = "" Then
                Group = "1"
            ElseIf Users_Check(11) And GroupD = "U" Then
                Group = "2"
            ElseIf Not Users_Check(11) And GroupD = "U" Then
                Group = "3"
            End If
            If Not Users_Check(36) Then
                If DatabaseType = 1 Then
                    S1 += " And Stock" + Group + ".SP = False"
                Else
                    S1 += " And Stock" + Group + ".SP = 'False'"
                End If
            End If
            If Checks(0) And SMoney.SelectedIndex > 0 Then
                S1 += " And Stock" + Group + ".Money = '" + SMoney.Text.Replace("'", "''") + "'"
            End If
        End If

        If NameD.Text <> "" Then
            S1 += " And [TPayE] = '" + NameD.Text.Replace("'", "''") + "'"
        End If
        ' Without Checks(1), an empty Filter_Parts(7) limits rows to the user's part name or a
        ' blank TPayE; otherwise the given filter text is appended. Checks(1) drops the part
        ' filter altogether.
        If Filter_Parts(7) = "" And Not Checks(1) Then
            S1 += " And (TPayE = '" + CStr(Users_PartName).Replace("'", "''") + "' Or TPayE = '')"
        ElseIf Not Checks(1) Then
            S1 += Filter_Parts(7)
        End If

        If Users_Check(11) Then
            SQty1 = "SNowQty1"
            SQty2 = "SNowQty2"
            SQty3 = "SNowQty3"
        Else
            SQty1 = "NowQty1"
            SQty2 = "NowQty2"
            SQty3 = "NowQty3"
        End If
        For i As Integer = 0 To LastInv_AC.Length - 1

            ' GroupD is rebuilt on every pass, so the date and colour conditions do not pile up
            ' across colours. The range runs from the load-time F_Date1 to the current TDate.
            If DatabaseType = 1 Then
                GroupD = " And [Date] Between #" + Format(F_Date1, R_Date) + "# And #" + Format(TDate.Value, R_Date) + "#"
            Else
                If Not (DatabaseType = 1) Then
                    GroupD = " And [Date] Between '" + Format(F_Date1, R_Date) + "' And '" + Format(TDate.Value, R_Date) + "'"
                End If
            End If

            GroupD += " And StockAB.B_Color = '" + CStr(LastInv_AC(i)).Replace("'", "''") + "'"

            If SPrice1 = "" Then

                If DatabaseType = 1 Then
                    If Users_Check(33) Then
                        ' Lines already in tMoney are summed unchanged; other lines are converted
                        ' and rounded one by one before the SUM. For example, a net quantity value
                        ' of 40 at E_SolM 3.75 with tSolM 1 gives 150 under Users_Check(33), or
                        ' 10.67 otherwise.
                        STotal = "Sum(Round(IIf([E_Money] = '" + CStr(tMoney).Replace("'", "''") + "', ([SFQty] + [SumIn] - [CSumOut]), ([SFQty] + [SumIn] - [CSumOut]) * [E_SolM] / " & tSolM & "), " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round(IIf([E_Money] = '" + CStr(tMoney).Replace("'", "''") + "', ([SFQty] + [SumIn] - [CSumOut]), ([SFQty] + [SumIn] - [CSumOut]) / [E_SolM] * " & tSolM & "), " & Users_Digits & "))"
                    End If
                Else
                    If Users_Check(33) Then
                        STotal = "Sum(Round(CASE WHEN [E_Money] = '" + CStr(tMoney).Replace("'", "''") + "' THEN ([SFQty] + [SumIn] - [CSumOut]) ELSE ([SFQty] + [SumIn] - [CSumOut]) * [E_SolM] / " & tSolM & " END, " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round(CASE WHEN [E_Money] = '" + CStr(tMoney).Replace("'", "''") + "' THEN ([SFQty] + [SumIn] - [CSumOut]) ELSE ([SFQty] + [SumIn] - [CSumOut]) / [E_SolM] * " & tSolM & " END, " & Users_Digits & "))"
                    End If
                End If

                ' Only CodeInv 0 to 10, 16 to 18 and 20 upward take part, so 11 to 15 and 19 are
                ' left out. NoPec must be '0'.
                Read_To_DataSet("Select " + STotal + " AS STotal From Balance7 INNER JOIN StockAB On Balance7.SCode = StockAB.Code" +
                                " Where [NoPec] = '0' And ((Balance7.CodeInv >= 0 And Balance7.CodeInv <= 10) Or (Balance7.CodeInv >= 16 And Balance7.CodeInv <= 18) Or (Balance7.CodeInv >= 20))" + S1 + GroupD, "Total", DS)
            Else

                ' Under Users_Check(11), three quantity × price pairs are added. For example, 10×5
                ' + 2×20 + 0×0 = 90, and with SolM 3.75 and tSolM 1 that becomes 337.5 under
                ' Users_Check(33). Otherwise only the first pair counts.
                If Users_Check(11) Then
                    If Users_Check(33) Then
                        STotal = "Sum(Round(((" + "[" + SQty1 + "] * [" + SPrice1 + "]" + ") + (" + "[" + SQty2 + "] * [" + SPrice2 + "]" + ") + (" + "[" + SQty3 + "] * [" + SPrice3 + "])" + ") * " + "[" + "SolM" + "] / " & tSolM & ", " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round(((" + "[" + SQty1 + "] * [" + SPrice1 + "]" + ") + (" + "[" + SQty2 + "] * [" + SPrice2 + "]" + ") + (" + "[" + SQty3 + "] * [" + SPrice3 + "])" + ") * " & tSolM & " / " + "[" + "SolM" + "]" + ", " & Users_Digits & "))"
                    End If
                Else
                    If Users_Check(33) Then
                        STotal = "Sum(Round((" + "[" + SQty1 + "] * [" + SPrice1 + "]) * " + "[" + "SolM" + "] / " & tSolM & ", " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round((" + "[" + SQty1 + "] * [" + SPrice1 + "]) * " & tSolM & " / " + "[" + "SolM" + "]" + ", " & Users_Digits & "))"
                    End If
                End If
                Read_To_DataSet("Select " + STotal + " AS STotal From StockAB INNER JOIN Stock" + Group + " On StockAB.UUID = Stock" + Group + ".UUID" +
                                " Where [NoPec] = '0'" + S1 + GroupD, "Total", DS)
            End If
            ' The same total goes into both the grand sum and the colour's slot. LastInv_AM holds
            ' strings, so Val reads the slot back before it is added to.
            If DS.Tables("Total").Rows.Count > 0 Then
                SumJ = Math.Round(SumJ + Val(DS.Tables("Total").Rows(0)("STotal").ToString), Users_Digits)
                LastInv_AM(i) = Math.Round(Val(LastInv_AM(i)) + Val(DS.Tables("Total").Rows(0)("STotal").ToString), Users_Digits)
            End If
            DS.Clear()
        Next i

        ' Exported so FrmANE30 can repeat the same stock query: table suffix, S1 filter and date
        ' range.
        CardG_Stock = Group
        CardG_Group = S1
        CardG_Date1 = F_Date1
        CardG_Date2 = TDate.Value
    End Sub

    ''' <summary>
    ''' Runs one full build: read the flags, create a fresh temp table, fill it, convert it and
    ''' append summary rows, then close the temp database. CmdOk_Click calls it before opening
    ''' FrmANE30.
    ''' </summary>
    Public Sub Khetam()
        On Error Resume Next
        ' At least one of items 4, 5 and 6 must be checked; item 4 is forced when neither 5 nor 6
        ' is. Checks(i) then mirrors List1 item i.
        If Not List1.GetItemChecked(5) And Not List1.GetItemChecked(6) Then
            List1.SetItemChecked(4, True)
        End If
        For i As Integer = 0 To List1.Items.Count - 1
            Checks(i) = List1.GetItemChecked(i)
        Next
        Maden1 = 0
        Daen1 = 0
        Maden2 = 0
        Daen2 = 0
        Maden3 = 0
        Daen3 = 0
        Maden4 = 0
        Daen4 = 0
        S1 = "" : S2 = ""
        Cursor = Cursors.WaitCursor
        CN = 0

        ' Any earlier connection is closed, and each run writes into a new table named by
        ' Get_TableName. This must come before Write_ACC_A, which opens that table.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", , , -1)
        TTi = Get_TableName()
        Create_Tables(TTi, 4)

        ' S2 must be complete before Make_ACC_D_E, which appends it to both Balance queries.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S2 += " And [SP] = False"
            Else
                S2 += " And [SP] = 'False'"
            End If
        End If
        If Checks(0) And SMoney.SelectedIndex > 0 Then
            S2 += " And E_Money = '" + SMoney.Text.Replace("'", "''") + "'"
        End If
        If NameD.Text <> "" Then
            S2 += " And [NameD] = '" + NameD.Text.Replace("'", "''") + "'"
        End If
        If Filter_Parts(2) = "" And Not Checks(1) Then
            S2 += " And (NameD = '" + CStr(Users_PartName).Replace("'", "''") + "' Or NameD = '')"
        ElseIf Not Checks(1) Then
            S2 += Filter_Parts(2)
        End If

        If Not Checks(8) Then
            If DatabaseType = 1 Then
                S2 += " And [Send] = True"
            Else
                S2 += " And [Send] = 'True'"
            End If
        End If

        ' The order matters. Write_ACC_A sets up the rows, tSolM/tMoney/tCodeR and the colour
        ' arrays; Make_ACC_D_E fills in amounts; Make_Jared reads tSolM, tMoney and the colour
        ' arrays.
        Write_ACC_A()
        Make_ACC_D_E()
        Make_Jared()

        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Order By [Code]")
        With TDataRc
            While Not .EOF
                ' MSolM converts each row's residual into the output currency. With all currencies
                ' it is SolM under Users_Check(33) or 1/SolM otherwise, so residual 100 at SolM
                ' 3.75 becomes 375 or 26.67. With one currency chosen, rows already in it use 1.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        MSolM = .Fields("SolM").Value
                    Else
                        MSolM = 1 / .Fields("SolM").Value
                    End If
                Else
                    If .Fields("Money").Value = SMoney.Text Then
                        MSolM = 1
                    ElseIf Users_Check(33) Then
                        MSolM = .Fields("SolM").Value / Val(LSolM.Text)
                    Else
                        MSolM = Val(LSolM.Text) / .Fields("SolM").Value
                    End If
                End If
                ' Every row without NoName adds its converted residual to the accumulator for its
                ' SNoName. A row with RMaden 0 adds to the Daen side, which adds 0 when RDaen is
                ' also 0.
                If .Fields("SNoName").Value = "0" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden1 += Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen1 += Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                ElseIf .Fields("SNoName").Value = "1" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden2 += Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen2 += Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                ElseIf .Fields("SNoName").Value = "2" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden3 += Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen3 += Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                ElseIf .Fields("SNoName").Value = "3" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden4 += Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen4 += Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                End If

                ' Only rows in the chosen section are rewritten. Option4 (empty NameKh) also takes
                ' sections "1" and "2".
                If NameKh = .Fields("SNoName").Value Or (Option4.Checked And (.Fields("SNoName").Value = "1" Or .Fields("SNoName").Value = "2")) Then

                    ' The CFPeriod parent row drops its own balance and carries SumJ instead.
                    ' Positive SumJ goes on the Maden side; zero or negative goes on the Daen
                    ' side, so SumJ 0 leaves both sides zero.
                    If .Fields("Code").Value = tCodeR Then
                        .Fields("NoName").Value = False
                        .Fields("Maden").Value = 0
                        .Fields("Daen").Value = 0
                        .Fields("RMaden").Value = 0
                        .Fields("RDaen").Value = 0
                        If SumJ > 0 Then
                            .Fields("Maden").Value = Math.Abs(SumJ)
                            .Fields("RMaden").Value = Math.Abs(SumJ)
                        Else
                            .Fields("Daen").Value = Math.Abs(SumJ)
                            .Fields("RDaen").Value = Math.Abs(SumJ)
                        End If
                    Else
                        ' All other rows get their residual converted and rounded as their final
                        ' amounts.
                        .Fields("Maden").Value = Math.Round(Math.Abs(.Fields("RMaden").Value * MSolM), Users_Digits)
                        .Fields("Daen").Value = Math.Round(Math.Abs(.Fields("RDaen").Value * MSolM), Users_Digits)
                    End If
                    .Update()
                End If

                Application.DoEvents()
                CN += 1
                .MoveNext()
                Text = TAccounts09(0) + " ..." + CStr(CN)
            End While

            ' Option1 adds one row per colour in section "0" with a non-zero stock value, coded
            ' "Z" plus the colour. Each is posted on the side opposite SumJ's sign, which balances
            ' the amount placed on the tCodeR row.
            If Option1.Checked Then
                For i = 0 To LastInv_AC.Length - 1
                    If LastInv_AC(i) <> "" And Val(LastInv_AM(i)) <> 0 And LastInv_KH(i) = "0" Then
                        .AddNew()
                        .Fields("UUID").Value = ""
                        .Fields("Number").Value = 0
                        .Fields("Code").Value = "Z" + LastInv_AC(i)
                        .Fields("Name").Value = TAccounts09(27)
                        .Fields("CodeR").Value = ""
                        .Fields("NameR").Value = TAccounts09(27)
                        .Fields("SNoName").Value = LastInv_KH(i)
                        .Fields("NoName").Value = False
                        .Fields("Maden").Value = 0
                        .Fields("Daen").Value = 0
                        .Fields("RMaden").Value = 0
                        .Fields("RDaen").Value = 0
                        If SumJ > 0 Then
                            .Fields("Daen").Value = Math.Abs(Val(LastInv_AM(i)))
                            .Fields("RDaen").Value = Math.Abs(Val(LastInv_AM(i)))
                        Else
                            .Fields("Maden").Value = Math.Abs(Val(LastInv_AM(i)))
                            .Fields("RMaden").Value = Math.Abs(Val(LastInv_AM(i)))
                        End If
                        .Fields("Money").Value = tMoney
                        .Fields("SolM").Value = tSolM
                        .Update()
                    End If
                Next i
            End If

            ' Option2 and Option4 add one net row for section "1". When Maden1 equals Daen1,
            ' neither branch runs, so the row keeps zero amounts and no Name.
            If Option2.Checked Or Option4.Checked Then

                If Maden1 <> 0 Or Daen1 <> 0 Then
                    .AddNew()
                    .Fields("UUID").Value = ""
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = ""
                    .Fields("CodeR").Value = ""
                    .Fields("SNoName").Value = "1"
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("RDaen").Value = 0
                    If Maden1 < Daen1 Then
                        .Fields("Name").Value = TAccounts09(28)
                        .Fields("NameR").Value = TAccounts09(28)
                        .Fields("Daen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                    ElseIf Maden1 > Daen1 Then
                        .Fields("Name").Value = TAccounts09(29)
                        .Fields("NameR").Value = TAccounts09(29)
                        .Fields("Maden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                    End If
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Money").Value = Users_Money
                        .Fields("SolM").Value = 1
                    Else
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    .Update()
                End If

                ' Section "1" colour rows mirror the Option1 block, with the TAccounts09(30)
                ' caption.
                For i = 0 To LastInv_AC.Length - 1
                    If Val(LastInv_AM(i)) <> 0 And LastInv_KH(i) = "1" Then
                        .AddNew()
                        .Fields("UUID").Value = ""
                        .Fields("Number").Value = 0
                        .Fields("Code").Value = "Z" + LastInv_AC(i)
                        .Fields("Name").Value = TAccounts09(30)
                        .Fields("CodeR").Value = ""
                        .Fields("NameR").Value = TAccounts09(30)
                        .Fields("SNoName").Value = LastInv_KH(i)
                        .Fields("NoName").Value = False
                        .Fields("Maden").Value = 0
                        .Fields("Daen").Value = 0
                        .Fields("RMaden").Value = 0
                        .Fields("RDaen").Value = 0
                        If SumJ > 0 Then
                            .Fields("Daen").Value = Math.Abs(Val(LastInv_AM(i)))
                            .Fields("RDaen").Value = Math.Abs(Val(LastInv_AM(i)))
                        Else
                            .Fields("Maden").Value = Math.Abs(Val(LastInv_AM(i)))
                            .Fields("RMaden").Value = Math.Abs(Val(LastInv_AM(i)))
                        End If
                        .Fields("Money").Value = tMoney
                        .Fields("SolM").Value = tSolM
                        .Update()
                    End If
                Next i
            End If

            ' Option3 adds SumJ into the section-1 totals on the side opposite its sign, then adds
            ' section 1 into section 2 and posts their net. For example, Maden1 100, Daen1 40 and
            ' SumJ 30 give Daen1 70, so with an empty section 2 the result is a Maden row of 30.
            If Option3.Checked Then
                If SumJ > 0 Then
                    Daen1 += SumJ
                Else
                    Maden1 += Math.Abs(SumJ)
                End If
                Maden2 += Maden1
                Daen2 += Daen1
                If Maden2 <> 0 Or Daen2 <> 0 Then
                    .AddNew()
                    .Fields("UUID").Value = ""
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = ""
                    .Fields("CodeR").Value = ""
                    .Fields("SNoName").Value = "2"
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("RDaen").Value = 0
                    If Maden2 < Daen2 Then
                        .Fields("Name").Value = TAccounts09(31)
                        .Fields("NameR").Value = TAccounts09(31)
                        .Fields("Daen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                    ElseIf Maden2 > Daen2 Then
                        .Fields("Name").Value = TAccounts09(32)
                        .Fields("NameR").Value = TAccounts09(32)
                        .Fields("Maden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                    End If
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Money").Value = Users_Money
                        .Fields("SolM").Value = 1
                    Else
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    .Update()
                End If
            End If

            ' Option4 performs the section 1→2 folding here because the Option3 block above did
            ' not run for it. Section 2 then goes into 3, and the net of section 3 plus SumJ is
            ' added to section 4.
            If Option3.Checked Or Option4.Checked Then
                If Option4.Checked Then
                    If SumJ > 0 Then
                        Daen1 += SumJ
                    Else
                        Maden1 += Math.Abs(SumJ)
                    End If
                    Maden2 += Maden1
                    Daen2 += Daen1
                End If
                If SumJ > 0 Then
                    Maden4 += SumJ
                Else
                    Daen4 += Math.Abs(SumJ)
                End If
                Maden3 += Maden2
                Daen3 += Daen2
                If Maden3 < Daen3 Then
                    Daen4 = Daen4 + Daen3 - Maden3
                ElseIf Maden3 > Daen3 Then
                    Maden4 = Maden4 + Maden3 - Daen3
                End If
                ' The "ZZ" row is posted on the side opposite the larger of Maden4 and Daen4. It
                ' is skipped when the two are equal.
                If (Maden4 <> 0 Or Daen4 <> 0) And Maden4 <> Daen4 Then
                    .AddNew()
                    .Fields("UUID").Value = ""
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = "ZZ"
                    .Fields("CodeR").Value = ""
                    .Fields("SNoName").Value = "2"
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("RDaen").Value = 0
                    If Maden4 > Daen4 Then
                        .Fields("Name").Value = TAccounts09(33)
                        .Fields("NameR").Value = TAccounts09(33)
                        .Fields("Daen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                    ElseIf Maden4 < Daen4 Then
                        .Fields("Name").Value = TAccounts09(34)
                        .Fields("NameR").Value = TAccounts09(34)
                        .Fields("Maden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                    End If
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Money").Value = Users_Money
                        .Fields("SolM").Value = 1
                    Else
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    .Update()
                End If
            End If

            ' Option5 adds sections 1, 2 and 3 into section 3 and puts SumJ on both sides'
            ' opposites in sections 1 and 4. Each net is then carried across, so the section-3 row
            ' posts what remains after section 4's balance is offset.
            If Option5.Checked Then
                If SumJ > 0 Then
                    Daen1 += SumJ
                Else
                    Maden1 += Math.Abs(SumJ)
                End If
                Maden3 = Maden3 + Maden2 + Maden1
                Daen3 = Daen3 + Daen2 + Daen1
                If SumJ > 0 Then
                    Maden4 += SumJ
                Else
                    Daen4 += Math.Abs(SumJ)
                End If
                If Maden3 < Daen3 Then
                    Daen4 = Daen4 + Daen3 - Maden3
                ElseIf Maden3 > Daen3 Then
                    Maden4 = Maden4 + Maden3 - Daen3
                End If
                If Maden4 > Daen4 Then
                    Daen3 = Daen3 + Maden4 - Daen4
                ElseIf Maden4 < Daen4 Then
                    Maden3 = Maden3 + Daen4 - Maden4
                End If
                If Maden3 <> 0 Or Daen3 <> 0 Then
                    .AddNew()
                    .Fields("UUID").Value = ""
                    .Fields("Number").Value = 0
                    .Fields("Code").Value = ""
                    .Fields("CodeR").Value = ""
                    .Fields("SNoName").Value = "3"
                    .Fields("NoName").Value = False
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("RMaden").Value = 0
                    .Fields("RDaen").Value = 0
                    If Maden3 < Daen3 Then
                        .Fields("Name").Value = TAccounts09(35)
                        .Fields("NameR").Value = TAccounts09(35)
                        .Fields("Daen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                        .Fields("RDaen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                    ElseIf Maden3 > Daen3 Then
                        .Fields("Name").Value = TAccounts09(36)
                        .Fields("NameR").Value = TAccounts09(36)
                        .Fields("Maden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                        .Fields("RMaden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                    End If
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Money").Value = Users_Money
                        .Fields("SolM").Value = 1
                    Else
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    .Update()
                End If
            End If
        End With
        TDataRc.Close()
        ' Unless Checks(3) is set, rows with both Maden and Daen at zero are removed after all
        ' rows have been written, including summary rows that netted to zero.
        If Not Checks(3) Then
            dbTemp.Execute("Delete From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0")
        End If

        Text = TAccounts09(0) + " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Read_TAccounts(9) must run before C_Labels, which indexes TAccounts09. The restore routine
    ''' runs last, so saved list states override the defaults in C_Labels. Setting the code boxes
    ''' fires their TextChanged lookups, which fill the names and enable CmdOk.
    ''' </summary>
    Private Sub Me_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(9)
        C_Labels()
        Read_PartName(NameD, "ACC_D", "NameD")

        Get_Dates_Khetam(FDate.Value, TDate.Value)
        F_Date1 = FDate.Value : T_Date1 = TDate.Value
        ' Read_Money fills SMoney and LSolM in step. Inserting one entry at index 0 in each keeps
        ' them aligned, so selecting index 0 means rate 1.
        Read_Money(SMoney, LSolM)
        SMoney.Items.Insert(0, TAccounts09(25))
        LSolM.Items.Insert(0, "1")
        Read_TSale(TSale, True)
        TSale.Items.Add(TAccounts09(26))
        SMoney.Text = TAccounts09(25)
        SFPeriod.Text = ""
        CFPeriod.Text = Users_CFPeriod
        STPeriod.Text = ""
        CTPeriod.Text = Users_CTPeriod
        SCapital.Text = ""
        CCapital.Text = Users_CCapital
        SGainLoss.Text = ""
        CGainLoss.Text = Users_CGainLoss
        SDepreciation.Text = ""
        Depreciation.Text = Users_Depreciation
        TSale.SelectedIndex = Users_CItPrice + 12
        Restore_CmdOk_MouseDown()
    End Sub

    ''' <summary>
    ''' Khetam completes before the result form is created and shown. The form receives its inputs
    ''' through module-level values, and Users_Check(10) chooses a modeless form over a modal one.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOk.Click
        Dim Frm As New FrmANE30
        Khetam()
        F_Date = FDate.Value
        T_Date = TDate.Value
        CodesKh(1) = CFPeriod.Text : CodesKh(2) = CTPeriod.Text : CodesKh(3) = CCapital.Text
        CodesKh(4) = CGainLoss.Text : CodesKh(5) = Depreciation.Text

        CardG_Name = NameKh : CardG_Code = TSale.Text : CardG_SolM = Val(LSolM.Text)
        Frm.Tag = Checks(7)
        CardG_Money = SMoney.Text

        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' A right click saves every List1 check state as an ACC_T row with Number -85, Num i+1 and the
    ''' text of the Boolean in Note. The old rows are deleted first, so only one row per item
    ''' remains.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -85")
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                                "-85, " & CStr(i + 1) & ", 0, '', 0, '" & CStr(List1.GetItemChecked(i)) & "'")
            Next
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Reads the saved rows in Num order and applies row i to item i. Item 1 is restored only under
    ''' Users_Check(17), which matches the lock in List1_ItemCheck. The Note text is converted to
    ''' Boolean when passed to SetItemChecked.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        Dim DS As New DataSet
        DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -85 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")
        If DS.Tables("ACC_T").Rows.Count > 0 Then
            For i = 0 To List1.Items.Count - 1
                If i <> 1 Or Users_Check(17) Then List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i).Item("Note").ToString)
            Next
        End If
        DS.Clear()
    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Shows the name of the typed ACC_A code, or clears it when the code is not found. CmdOk is
    ''' enabled only when the CFPeriod, CTPeriod, Capital and GainLoss names are all filled; the
    ''' Depreciation name is not part of this check.
    ''' </summary>
    Private Sub CFPeriod_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CFPeriod.TextChanged
        On Error Resume Next
        If CFPeriod.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" + CFPeriod.Text.Replace("'", "''") + "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SFPeriod.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SFPeriod.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SFPeriod.Text = ""
        End If
        If SFPeriod.Text = "" Or STPeriod.Text = "" Or SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same lookup and CmdOk check as CFPeriod, for the CTPeriod code.
    ''' </summary>
    Private Sub CTPeriod_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CTPeriod.TextChanged
        On Error Resume Next
        If CTPeriod.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" + CTPeriod.Text.Replace("'", "''") + "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                STPeriod.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                STPeriod.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            STPeriod.Text = ""
        End If
        If SFPeriod.Text = "" Or STPeriod.Text = "" Or SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same lookup and CmdOk check, for the capital code.
    ''' </summary>
    Private Sub CCapital_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CCapital.TextChanged
        On Error Resume Next
        If CCapital.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" + CCapital.Text.Replace("'", "''") + "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SCapital.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SCapital.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SCapital.Text = ""
        End If
        If SFPeriod.Text = "" Or STPeriod.Text = "" Or SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same lookup and CmdOk check, for the gain/loss code.
    ''' </summary>
    Private Sub CGainLoss_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CGainLoss.TextChanged
        On Error Resume Next
        If CGainLoss.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" + CGainLoss.Text.Replace("'", "''") + "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SGainLoss.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SGainLoss.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SGainLoss.Text = ""
        End If
        If SFPeriod.Text = "" Or STPeriod.Text = "" Or SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same lookup. An empty SDepreciation does not disable CmdOk, and Make_ACC_D_E falls back to
    ''' this code only when an Employee row has no Text05.
    ''' </summary>
    Private Sub Depreciation_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Depreciation.TextChanged
        On Error Resume Next
        If Depreciation.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" + Depreciation.Text.Replace("'", "''") + "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SDepreciation.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SDepreciation.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SDepreciation.Text = ""
        End If
        If SFPeriod.Text = "" Or STPeriod.Text = "" Or SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the account picker, preset through tCode, when Users_CheckL(1) allows it. A
    ''' DialogResult of OK (1) or Yes (6) copies column 1 of the selected grid row into the box,
    ''' which triggers the name lookup.
    ''' </summary>
    Private Sub CFPeriod_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CFPeriod.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE01 As New FrmALE01
            tCode = CFPeriod.Text
            i = FrmALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then CFPeriod.Text = FrmALE01.DG.Item(1, FrmALE01.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CTPeriod_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CTPeriod.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE01 As New FrmALE01
            tCode = CTPeriod.Text
            i = FrmALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then CTPeriod.Text = FrmALE01.DG.Item(1, FrmALE01.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CCapital_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCapital.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE01 As New FrmALE01
            tCode = CCapital.Text
            i = FrmALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCapital.Text = FrmALE01.DG.Item(1, FrmALE01.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub CGainLoss_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CGainLoss.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE01 As New FrmALE01
            tCode = CGainLoss.Text
            i = FrmALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then CGainLoss.Text = FrmALE01.DG.Item(1, FrmALE01.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Depreciation_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Depreciation.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE01 As New FrmALE01
            tCode = Depreciation.Text
            i = FrmALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then Depreciation.Text = FrmALE01.DG.Item(1, FrmALE01.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Each option maps to one SNoName section; Option4 maps to "" and is widened to sections "1"
    ''' and "2" in Khetam.
    ''' </summary>
    Private Sub Option_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged
        If Option1.Checked Then
            NameKh = "0"
        ElseIf Option2.Checked Then
            NameKh = "1"
        ElseIf Option3.Checked Then
            NameKh = "2"
        ElseIf Option4.Checked Then
            NameKh = ""
        ElseIf Option5.Checked Then
            NameKh = "3"
        End If
    End Sub

    ''' <summary>
    ''' Keeps LSolM on the same index, so LSolM.Text is always the rate paired with the selected
    ''' currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    ''' <summary>
    ''' Item 1 cannot change unless Users_Check(17) is set. Any change to item 4 clears items 5 and
    ''' 6, and items 5 and 6 stay fixed while item 4 is checked. Together with Khetam forcing item
    ''' 4, this leaves item 4 checked or some mix of items 5 and 6, never item 4 with either.
    ''' </summary>
    Private Sub List1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles List1.ItemCheck
        If List1.SelectedIndex = 1 And Not Users_Check(17) Then
            e.NewValue = e.CurrentValue
        ElseIf List1.SelectedIndex = 4 And e.Index = 4 Then
            List1.SetItemChecked(5, False)
            List1.SetItemChecked(6, False)
        ElseIf (List1.SelectedIndex = 5 Or List1.SelectedIndex = 6) And List1.GetItemChecked(4) Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' Only a left click with Shift held goes to Change_CheckedListBox, and its return value is
    ''' stored only in the local sender parameter.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

End Class
