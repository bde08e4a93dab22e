''' <summary>
''' Builds a closing report into a temporary table in Temp\Temp.mdb, which CmdOk_Click then shows in
''' FrmANA30. Khetam drives the run in a fixed order. First it builds the filter S2. Write_ACC_A
''' then seeds one zeroed row per account, and Make_ACC_D_E sums period movements into those rows
''' through Add_to_Mezan. Make_Jared adds up stock value per B_Color. A last pass converts amounts
''' into the report currency, totals them by SNoName group and appends summary rows for the chosen
''' option. The steps share DT1, DS, TDataRc, S1, S2 and CN, plus globals such as LastInv_AC/AM/KH,
''' tSolM, tMoney and tCodeR. Add_to_Mezan only updates rows that Write_ACC_A created, and
''' Make_Jared reads the rate and currency that Write_ACC_A picked up. The List1 check states are
''' saved by right-clicking CmdOk and restored on load.
''' </summary>
Public Class FrmAAA30
    ''' <summary>
    ''' Fills every caption from TAccounts09 indices 0 to 24 and two command texts. The nine List1
    ''' items, indices 16 to 24, become Checks(0) to Checks(8) in Khetam, so moving or adding items
    ''' shifts what each Checks index controls.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts09(0) & " ..."
        Option1.Text = TAccounts09(1)
        Option2.Text = TAccounts09(2)
        Option3.Text = TAccounts09(3)
        Option4.Text = TAccounts09(4)
        Option5.Text = TAccounts09(5)

        Label8.Text = TAccounts09(6) & " : "
        Label7.Text = TAccounts09(7) & " : "
        Label5.Text = TAccounts09(8) & " : "
        Label9.Text = TAccounts09(9) & " : "
        Label1.Text = TAccounts09(10) & " : "
        Label3.Text = TAccounts09(11) & " : "
        Label4.Text = TAccounts09(12) & " : "
        Label10.Text = TAccounts09(13) & " : "
        Label12.Text = TAccounts09(14) & " : "
        Label6.Text = TAccounts09(15) & " : "

        ' Clearing first means a second call rebuilds the list instead of appending another nine
        ' items.
        List1.Items.Clear()
        For i = 16 To 24
            List1.Items.Add(TAccounts09(i))
        Next
        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)

        ' Item 1 defaults to Users_Check(17) and item 4 starts checked. Restore_CmdOk_MouseDown
        ' may override both (item 1 only with Users_Check(17)).
        List1.SetItemChecked(1, Users_Check(17))
        List1.SetItemChecked(4, True)
    End Sub

    ''' <summary>
    ''' Works in two phases. First it builds three parallel arrays indexed by stock colour. Then it
    ''' copies every account that has a currency row into the temp table with all amount fields at
    ''' zero, so later steps can update rows by Code.
    ''' </summary>
    Private Sub Write_ACC_A()
        ' A failing query or field write is skipped silently, so a missing column leaves that
        ' field at whatever the table gives it.
        On Error Resume Next
        ' The unsorted ListBoxes act as growable lists, so the three arrays stay in DT1 row order
        ' and index k means the same colour in all of them.
        Dim ItemsB1 = New ListBox
        Dim ItemsB2 = New ListBox
        Dim ItemsB3 = New ListBox

        Read_To_DataTable("Select B_Color FROM StockAB Group By B_Color", DT1)

        ItemsB1.Sorted = False
        ItemsB2.Sorted = False
        ItemsB3.Sorted = False

        ' Each colour starts with total "0" in LastInv_AM and group "1" in LastInv_KH; the group
        ' is replaced below when an account Code equals the colour.
        For k = 0 To DT1.Rows.Count - 1
            ItemsB1.Items.Add(DT1.Rows(k)("B_Color").ToString)
            ItemsB2.Items.Add("0")
            ItemsB3.Items.Add("1")
        Next
        ' With no colours the bound is -1, which gives a zero-length array, so every later loop
        ' over LastInv_AC simply does nothing.
        Dim A1(ItemsB1.Items.Count - 1) As String
        ItemsB1.Items.CopyTo(A1, 0)
        LastInv_AC = A1
        Dim A2(ItemsB2.Items.Count - 1) As String
        ItemsB2.Items.CopyTo(A2, 0)
        LastInv_AM = A2
        Dim A3(ItemsB3.Items.Count - 1) As String
        ItemsB3.Items.CopyTo(A3, 0)
        LastInv_KH = A3

        ' Defaults used by Make_Jared and the summary rows when no account Code equals CFPeriod:
        ' rate 1, the user's currency and an empty parent code.
        tSolM = 1
        tMoney = Users_Money
        tCodeR = ""
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' The INNER JOIN on Money drops accounts whose currency has no ACC_Y row, and SolM comes
        ' from that currency row.
        Read_To_DataTable("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.SNoName AS SNameKh, ACC_A.NoName AS No_Name, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM, ACC_A.UUID AS SUUID FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money Order By ACC_A.Code", DT1)

        For k = 0 To DT1.Rows.Count - 1
            With TDataRc
                .AddNew()
                ' CN is the progress counter shown in the caption; Khetam resets it to 0 before
                ' the run.
                CN += 1
                .Fields("UUID").Value = DT1.Rows(k)("SUUID").ToString
                .Fields("Number").Value = DT1.Rows(k)("SNumber").ToString
                .Fields("Code").Value = DT1.Rows(k)("SCode").ToString
                .Fields("Name").Value = DT1.Rows(k)("SName").ToString
                .Fields("CodeR").Value = DT1.Rows(k)("SCodeR").ToString
                .Fields("NameR").Value = DT1.Rows(k)("SNameR").ToString
                .Fields("SNoName").Value = DT1.Rows(k)("SNameKh").ToString
                .Fields("NoName").Value = DT1.Rows(k)("No_Name").ToString
                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0
                .Fields("RMaden").Value = 0
                .Fields("RDaen").Value = 0
                ' SMoney index 0 is the entry inserted in Me_Load, and it keeps each account in
                ' its own currency and rate. Any other entry forces every row to the selected
                ' currency and to the rate held at the same index of LSolM.
                If SMoney.SelectedIndex = 0 Then
                    .Fields("Money").Value = DT1.Rows(k)("SMoney").ToString
                    .Fields("SolM").Value = DT1.Rows(k)("SSolM").ToString
                Else
                    .Fields("Money").Value = SMoney.Text
                    .Fields("SolM").Value = Val(LSolM.Text)
                End If
                ' The row for the CFPeriod code supplies tSolM and tMoney, the target of the stock
                ' conversion in Make_Jared. It also supplies tCodeR, the Code of the row that
                ' Khetam later overwrites with SumJ.
                If .Fields("Code").Value = CFPeriod.Text Then
                    tSolM = .Fields("SolM").Value
                    tMoney = .Fields("Money").Value
                    tCodeR = .Fields("CodeR").Value
                End If

                ' A colour equal to this account's Code takes the account's SNoName, so that
                ' colour's stock total is later grouped with the account.
                For i = 0 To LastInv_AC.Length - 1
                    If LastInv_AC(i) = .Fields("Code").Value Then
                        LastInv_KH(i) = .Fields("SNoName").Value
                    End If
                Next
                Me.Text = TAccounts09(0) & " ..." & CN

                .Update()
                ' Lets the window repaint the progress caption during a long copy.
                Application.DoEvents
            End With
        Next
        ' DataTable.Clear removes the rows but keeps the columns, and DT1 is reused by the next
        ' steps.
        DT1.Clear()
    End Sub
    ''' <summary>
    ''' For each DT1 row, adds SMaden and SDaen into the temp row with the same Code and then
    ''' recomputes the net pair. When Checks(4) or Checks(6) is set, it also walks up the CodeR
    ''' chain and adds the same amounts to every ancestor, converting them when the ancestor's
    ''' currency differs.
    ''' </summary>
    Private Sub Add_to_Mezan()
        On Error Resume Next
        For k = 0 To DT1.Rows.Count - 1
            ' The recordset is reopened for one code at a time; when no row matches, the field
            ' writes below raise errors that are skipped.
            Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & DT1.Rows(k)("SCode").ToString.Replace("'", "''") & "'")
            ' Val turns an empty or null-derived string into 0, so a missing sum adds nothing;
            ' results are rounded to Users_Digits places.
            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)

            ' Only one of RMaden and RDaen stays nonzero: Maden 150 and Daen 100 give RMaden 50
            ' and RDaen 0, while equal values leave both at 0.
            TDataRc.Fields("RMaden").Value = 0
            TDataRc.Fields("RDaen").Value = 0
            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
            End If

            TDataRc.Update()

            ' Khetam checks item 4 whenever items 5 and 6 are both unchecked, so this roll-up runs
            ' unless item 5 is the only one of items 4 to 6 that is checked.
            If Checks(4) Or Checks(6) Then
                tCode = DT1.Rows(k)("CodeR").ToString
                Do
                    ' Open_Rec returning 0 means the parent code has no row, which ends the walk
                    ' just as an empty CodeR does.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & tCode.Replace("'", "''") & "'") > 0 Then
                        If SMoney.SelectedIndex = 0 Then
                            ' Conversion is needed only when the ancestor's currency differs from
                            ' the source row's. For example SMaden 100, source rate Y_SolM 3 and
                            ' ancestor SolM 1.5 add 100*3/1.5 = 200 when Users_Check(33) is on,
                            ' and 100*1.5/3 = 50 when it is off.
                            If TDataRc.Fields("Money").Value <> DT1.Rows(k)("Money").ToString Then
                                If Users_Check(33) Then
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString) * (Val(DT1.Rows(k)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString) * (Val(DT1.Rows(k)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(k)("Y_SolM").ToString)), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(k)("Y_SolM").ToString)), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)
                            End If
                        Else
                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)
                        End If

                        TDataRc.Fields("RMaden").Value = 0
                        TDataRc.Fields("RDaen").Value = 0
                        If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                        ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                        End If
                        TDataRc.Update()

                        ' Moves one level up; the loop ends at an account whose CodeR is empty.
                        tCode = TDataRc.Fields("CodeR").Value
                    Else
                        Exit Do
                    End If

                    Application.DoEvents
                    CN += 1
                    Me.Text = TAccounts09(0) & " ..." & CN
                Loop Until tCode = ""
            End If

            Application.DoEvents
            CN += 1
            Me.Text = TAccounts09(0) & " ..." & CN
        Next
    End Sub
    ''' <summary>
    ''' Runs the same grouped sum query over the views Balance1 and Balance2 for the FDate to TDate
    ''' range and feeds each result to Add_to_Mezan. With Checks(2) it also builds pairs of rows
    ''' from Employee records and feeds them the same way.
    ''' </summary>
    Private Sub Make_ACC_D_E()
        On Error Resume Next
        For j = 1 To 2
            ' DatabaseType 1 gets Jet syntax (IIf and #-delimited dates); any other type gets CASE
            ' WHEN and quoted dates, so both branches must be edited together.
            If DatabaseType = 1 Then
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        ' With SMoney index 0, each entry is converted from its entry currency
                        ' E_Money to the account currency Money using E_SolM and D_SolM. Entries
                        ' already in the account currency are summed as they are.
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        ' With a selected currency the LSolM rate is written into the SQL as a
                        ' number, and entries already in that currency are left unconverted.
                        S3 = "Sum(IIf([E_Money] = '" & SMoney.Text.Replace("'", "''") & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoney.Text.Replace("'", "''") & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & SMoney.Text.Replace("'", "''") & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoney.Text.Replace("'", "''") & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' S2, built in Khetam, follows the date range and begins with " And". Grouping by
                ' the account columns yields one row per account for each view.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & j & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" & SMoney.Text.Replace("'", "''") & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & SMoney.Text.Replace("'", "''") & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & SMoney.Text.Replace("'", "''") & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & SMoney.Text.Replace("'", "''") & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & j & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            End If
            ' Add_to_Mezan reads DT1 directly, so the rows are cleared before the next view is
            ' queried.
            Add_to_Mezan()
            DT1.Clear()
        Next

        ' Takes Employee records with Mos 1 or 2, a non-empty Text04, and positive Text02 and
        ' Text03. For each, the Text02 amount becomes SMaden on the account coded Text05 and the
        ' same amount becomes SDaen on the account coded Text04. IDNumber is used as the currency
        ' of the amount.
        If Checks(2) Then
            Read_To_DataSet("SELECT * FROM Employee Where ([Mos] = 1 Or [Mos] = 2) And [Text04] <> ''", "Employee", DS)
            Dim Cu1, Cu2 As String
            Dim NW1, NW2 As Integer
            Dim MM1, MM2, iMoney, CodeG, CodeM, Na1, Na2 As String
            Dim SM1, SM2, M_SolM, SS As Double
            Dim Co1, NR1, Co2, NR2 As String
            For n = 0 To DS.Tables("Employee").Rows.Count - 1
                ' Text03 only has to be positive; the posted amount is Text02.
                If Val(DS.Tables("Employee").Rows(n)("Text02").ToString) > 0 And Val(DS.Tables("Employee").Rows(n)("Text03").ToString) > 0 Then
                    CodeG = DS.Tables("Employee").Rows(n)("Text05").ToString
                    CodeM = DS.Tables("Employee").Rows(n)("Text04").ToString
                    iMoney = DS.Tables("Employee").Rows(n)("IDNumber").ToString
                    ' An empty Text05 falls back to the code typed in the Depreciation box.
                    If CodeG = "" Then
                        CodeG = Depreciation.Text
                    End If

                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & CodeG.Replace("'", "''") & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        Cu1 = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                        Na1 = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        Co1 = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
                        NR1 = DS.Tables("ACC_A").Rows(0)("NameR").ToString
                        MM1 = DS.Tables("ACC_A").Rows(0)("Money").ToString
                        NW1 = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    Else
                        Na1 = ""
                        NW1 = 0
                        Co1 = ""
                        NR1 = ""
                        MM1 = ""
                        SM1 = 0
                        Cu1 = ""
                    End If

                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & CodeM.Replace("'", "''") & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        Cu2 = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                        Na2 = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        Co2 = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
                        NR2 = DS.Tables("ACC_A").Rows(0)("NameR").ToString
                        MM2 = DS.Tables("ACC_A").Rows(0)("Money").ToString
                        NW2 = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    Else
                        Na2 = ""
                        NW2 = 0
                        Co2 = ""
                        NR2 = ""
                        MM2 = ""
                        SM2 = 0
                        Cu2 = ""
                    End If

                    ' Both account lookups are done before the shared ACC_A table is emptied,
                    ' since each lookup's values were already copied into locals.
                    DS.Tables("ACC_A").Clear()

                    ' Both accounts must have been found (non-empty Name); otherwise this employee
                    ' adds nothing.
                    If Na1 <> "" And Na2 <> "" Then

                        SS = Val(DS.Tables("Employee").Rows(n)("Text02").ToString)
                        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & iMoney.Replace("'", "''") & "'", "ACC_Y", DS)
                        ' If the amount's currency has no ACC_Y row there is no rate to convert
                        ' with, so the employee is skipped.
                        If DS.Tables("ACC_Y").Rows.Count = 0 Then Continue For
                        M_SolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        ' DT1.NewRow works because Clear kept the columns of the last Balance
                        ' query, which are exactly the columns filled here.
                        Dim iRow1 As DataRow = DT1.NewRow

                        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & MM1.Replace("'", "''") & "'", "ACC_Y", DS)
                        SM1 = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        iRow1("Number") = NW1
                        iRow1("SCode") = CodeG
                        iRow1("Name") = Na1
                        iRow1("CodeR") = Co1
                        iRow1("NameR") = NR1
                        iRow1("Money") = MM1
                        iRow1("Y_SolM") = SM1
                        iRow1("UUID") = Cu1
                        ' Example with SS 100, amount rate M_SolM 4 and account rate SM1 2:
                        ' Users_Check(33) on gives 100*4/2 = 200, off gives 100/4*2 = 50, and a
                        ' matching currency keeps 100.
                        If SMoney.SelectedIndex = 0 Then
                            If Users_Check(33) Then
                                If iMoney = MM1 Then
                                    iRow1("SMaden") = SS
                                Else
                                    iRow1("SMaden") = Math.Round(SS * M_SolM / SM1, Users_Digits)
                                End If
                            Else
                                If iMoney = MM1 Then
                                    iRow1("SMaden") = SS
                                Else
                                    iRow1("SMaden") = Math.Round(SS / M_SolM * SM1, Users_Digits)
                                End If
                            End If
                        Else
                            If Users_Check(33) Then
                                If iMoney = SMoney.Text Then
                                    iRow1("SMaden") = SS
                                Else
                                    iRow1("SMaden") = Math.Round(SS * M_SolM / Val(LSolM.Text), Users_Digits)
                                End If
                            Else
                                If iMoney = SMoney.Text Then
                                    iRow1("SMaden") = SS
                                Else
                                    iRow1("SMaden") = Math.Round(SS / M_SolM * Val(LSolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        ' The first row of each pair carries only SMaden and the second only
                        ' SDaen, so the same amount lands on one side of each account.
                        iRow1("SDaen") = 0
                        DT1.Rows.Add(iRow1)

                        Dim iRow2 As DataRow = DT1.NewRow
                        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & MM2.Replace("'", "''") & "'", "ACC_Y", DS)
                        SM2 = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        iRow2("Number") = NW2
                        iRow2("SCode") = CodeM
                        iRow2("Name") = Na2
                        iRow2("CodeR") = Co2
                        iRow2("NameR") = NR2
                        iRow2("Money") = MM2
                        iRow2("Y_SolM") = SM2
                        iRow2("UUID") = Cu2
                        iRow2("SMaden") = 0
                        If SMoney.SelectedIndex = 0 Then
                            If Users_Check(33) Then
                                If iMoney = MM2 Then
                                    iRow2("SDaen") = SS
                                Else
                                    iRow2("SDaen") = Math.Round(SS * M_SolM / SM2, Users_Digits)
                                End If
                            Else
                                If iMoney = MM2 Then
                                    iRow2("SDaen") = SS
                                Else
                                    iRow2("SDaen") = Math.Round(SS / M_SolM * SM2, Users_Digits)
                                End If
                            End If
                        Else
                            If Users_Check(33) Then
                                If iMoney = SMoney.Text Then
                                    iRow2("SDaen") = SS
                                Else
                                    iRow2("SDaen") = Math.Round(SS * M_SolM / Val(LSolM.Text), Users_Digits)
                                End If
                            Else
                                If iMoney = SMoney.Text Then
                                    iRow2("SDaen") = SS
                                Else
                                    iRow2("SDaen") = Math.Round(SS / M_SolM * Val(LSolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        DT1.Rows.Add(iRow2)

                        DS.Tables("ACC_Y").Clear()
                    End If
                End If
            Next
            ' All DataSet tables are emptied before the synthetic rows in DT1 are added through
            ' Add_to_Mezan.
            DS.Clear()
            Add_to_Mezan()
            DT1.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Computes stock value per colour. Get_Prices(TSale.Text) either leaves SPrice1 empty, and
    ''' Balance7 movement totals converted to tMoney are used, or names price columns that are
    ''' multiplied by quantities from a Stock view. Each colour's total is added to LastInv_AM(k),
    ''' and the sum of all colours goes into SumJ.
    ''' </summary>
    Private Sub Make_Jared()
        On Error Resume Next
        Dim SNow As String = ""
        Dim SF_Date As String = ""
        ' The price names are cleared first so that only Get_Prices decides which branch runs.
        SPrice1 = ""
        SPrice2 = ""
        SPrice3 = ""
        Get_Prices(TSale.Text)
        SumJ = 0

        ' S1 starts empty (Khetam resets it), and here it gets the Balance7 or Stock-view column
        ' prefixes that S2 does not use.
        If SPrice1 = "" Then
            If Not Checks(8) Then
                If DatabaseType = 1 Then
                    S1 = S1 & " And [Send] = True"
                Else
                    S1 = S1 & " And [Send] = 'True'"
                End If
            End If

            If Not Users_Check(36) Then
                If DatabaseType = 1 Then
                    S1 = S1 & " And Balance7.SP = False"
                Else
                    S1 = S1 & " And Balance7.SP = 'False'"
                End If
            End If

            If Checks(0) And SMoney.SelectedIndex > 0 Then
                S1 = S1 & " And Balance7.Money = '" & SMoney.Text.Replace("'", "''") & "'"
            End If
        Else
            ' SF_Date briefly serves as a flag here, before the loop reuses it for the date
            ' filter. Users_Check(11) and Checks(8) pick one of Stock0 to Stock3: for example
            ' Users_Check(11) off and Checks(8) on give "U", then SNow "3".
            If Not Checks(8) Then
                SF_Date = ""
            Else
                SF_Date = "U"
            End If

            If Users_Check(11) And SF_Date = "" Then
                SNow = "0"
            ElseIf Not Users_Check(11) And SF_Date = "" Then
                SNow = "1"
            ElseIf Users_Check(11) And SF_Date = "U" Then
                SNow = "2"
            ElseIf Not Users_Check(11) And SF_Date = "U" Then
                SNow = "3"
            End If
            If Not Users_Check(36) Then
                If DatabaseType = 1 Then
                    S1 = S1 & " And Stock" & SNow & ".SP = False"
                Else
                    S1 = S1 & " And Stock" & SNow & ".SP = 'False'"
                End If
            End If

            If Checks(0) And SMoney.SelectedIndex > 0 Then
                S1 = S1 & " And Stock" & SNow & ".Money = '" & SMoney.Text.Replace("'", "''") & "'"
            End If
        End If

        ' NameD filters on TPayE here, while S2 filters the Balance views on NameD.
        If NameD.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & NameD.Text.Replace("'", "''") & "'"
        End If

        ' If Checks(1) is on there is no part filter. Otherwise the custom Filter_Parts(7) is
        ' used, or, when that is empty, the user's own part plus blank entries.
        If Filter_Parts(7) = "" And Not Checks(1) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Checks(1) Then
            S1 = S1 & Filter_Parts(7)
        End If

        ' Users_Check(11) selects the SNow quantity columns and also the three-price formula
        ' below.
        If Users_Check(11) Then
            SQty1 = "SNowQty1"
            SQty2 = "SNowQty2"
            SQty3 = "SNowQty3"
        Else
            SQty1 = "NowQty1"
            SQty2 = "NowQty2"
            SQty3 = "NowQty3"
        End If
        For k = 0 To LastInv_AC.Length - 1
            If DatabaseType = 1 Then
                ' The range starts at F_Date1, captured in Me_Load from the initial FDate, not at
                ' the current FDate, and it ends at the current TDate.
                SF_Date = " And [Date] Between #" & Format(F_Date1, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
            ElseIf DatabaseType <> 1 Then
                SF_Date = " And [Date] Between '" & Format(F_Date1, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
            End If

            SF_Date = SF_Date & " And StockAB.B_Color = '" & LastInv_AC(k).Replace("'", "''") & "'"
            If SPrice1 = "" Then
                If DatabaseType = 1 Then
                    If Users_Check(33) Then
                        ' Each movement's net quantity value (SFQty + SumIn - CSumOut) is
                        ' converted from E_Money to tMoney using E_SolM and tSolM, and rounded
                        ' before summing. tSolM is written in as a number.
                        STotal = "Sum(Round(IIf([E_Money] = '" & tMoney.Replace("'", "''") & "', ([SFQty] + [SumIn] - [CSumOut]), ([SFQty] + [SumIn] - [CSumOut]) * [E_SolM] / " & tSolM & "), " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round(IIf([E_Money] = '" & tMoney.Replace("'", "''") & "', ([SFQty] + [SumIn] - [CSumOut]), ([SFQty] + [SumIn] - [CSumOut]) / [E_SolM] * " & tSolM & "), " & Users_Digits & "))"
                    End If
                Else
                    If Users_Check(33) Then
                        STotal = "Sum(Round(CASE WHEN [E_Money] = '" & tMoney.Replace("'", "''") & "' THEN ([SFQty] + [SumIn] - [CSumOut]) ELSE ([SFQty] + [SumIn] - [CSumOut]) * [E_SolM] / " & tSolM & " END, " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round(CASE WHEN [E_Money] = '" & tMoney.Replace("'", "''") & "' THEN ([SFQty] + [SumIn] - [CSumOut]) ELSE ([SFQty] + [SumIn] - [CSumOut]) / [E_SolM] * " & tSolM & " END, " & Users_Digits & "))"
                    End If
                End If

                ' Only rows with NoPec '0' and CodeInv in 0-10, 16-18 or 20 and above are counted.
                Read_To_DataSet("Select " & STotal & " AS STotal From Balance7 INNER JOIN StockAB On Balance7.SCode = StockAB.Code Where [NoPec] = '0' And ((Balance7.CodeInv >= 0 And Balance7.CodeInv <= 10) Or (Balance7.CodeInv >= 16 And Balance7.CodeInv <= 18) Or (Balance7.CodeInv >= 20))" & S1 & SF_Date, "Total", DS)
            Else
                If Users_Check(11) Then
                    If Users_Check(33) Then
                        ' Three quantity-by-price pairs are summed, then converted using the stock
                        ' row's SolM and tSolM in the direction set by Users_Check(33).
                        STotal = "Sum(Round((([" & SQty1 & "] * [" & SPrice1 & "]) + ([" & SQty2 & "] * [" & SPrice2 & "]) + ([" & SQty3 & "] * [" & SPrice3 & "])) * [SolM] / " & tSolM & ", " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round((([" & SQty1 & "] * [" & SPrice1 & "]) + ([" & SQty2 & "] * [" & SPrice2 & "]) + ([" & SQty3 & "] * [" & SPrice3 & "])) * " & tSolM & " / [SolM], " & Users_Digits & "))"
                    End If
                Else
                    If Users_Check(33) Then
                        STotal = "Sum(Round(([" & SQty1 & "] * [" & SPrice1 & "]) * [SolM] / " & tSolM & ", " & Users_Digits & "))"
                    Else
                        STotal = "Sum(Round(([" & SQty1 & "] * [" & SPrice1 & "]) * " & tSolM & " / [SolM], " & Users_Digits & "))"
                    End If
                End If

                Read_To_DataSet("Select " & STotal & " AS STotal From StockAB INNER JOIN Stock" & SNow & " On StockAB.UUID = Stock" & SNow & ".UUID Where [NoPec] = '0'" & S1 & SF_Date, "Total", DS)
            End If

            ' An aggregate with no matching rows still returns one row with a null STotal, which
            ' Val turns into 0.
            If DS.Tables("Total").Rows.Count > 0 Then
                SumJ = Math.Round(SumJ + Val(DS.Tables("Total").Rows(0)("STotal").ToString), Users_Digits)
                ' LastInv_AM holds strings, so the running total is parsed with Val, added,
                ' rounded and stored back.
                LastInv_AM(k) = Math.Round(Val(LastInv_AM(k)) + Val(DS.Tables("Total").Rows(0)("STotal").ToString), Users_Digits)
            End If
            ' Clearing DS lets the "Total" table be refilled for the next colour.
            DS.Clear()
        Next

        ' The chosen view suffix, stock filter and date range are kept in globals next to those
        ' set in CmdOk_Click.
        CardG_Stock = SNow
        CardG_Group = S1
        CardG_Date1 = F_Date1
        CardG_Date2 = TDate.Value
    End Sub
    ''' <summary>
    ''' Main run, called by CmdOk_Click. It reads the List1 flags into Checks, reopens dbTemp on
    ''' Temp\Temp.mdb and creates table TTi, then builds S2 and calls the three builders in order.
    ''' After that it converts and groups every temp row, appends the summary rows for the selected
    ''' option, and removes zero rows unless Checks(3) is set.
    ''' </summary>
    Sub Khetam()
        On Error Resume Next
        ' Keeps at least one of items 4 to 6 in effect, with item 4 as the default.
        If Not List1.GetItemChecked(5) And Not List1.GetItemChecked(6) Then
            List1.SetItemChecked(4, True)
        End If

        ' Checks(k) mirrors List1 item k, 0 to 8, for the rest of the run.
        For k = 0 To List1.Items.Count - 1
            Checks(k) = List1.GetItemChecked(k)
        Next
        ' The four Maden/Daen pairs collect totals for SNoName groups "0" to "3" and must start at
        ' zero on every run.
        Maden1 = 0
        Daen1 = 0
        Maden2 = 0
        Daen2 = 0
        Maden3 = 0
        Daen3 = 0
        Maden4 = 0
        Daen4 = 0
        S1 = ""
        S2 = ""
        Me.Cursor = Cursors.WaitCursor
        CN = 0
        ' State 1 is the ADO open state; an open connection is closed first so that Open can be
        ' called again.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' TTi names the table that every later step opens by name, laid out by Create_Tables with
        ' layout 4.
        TTi = Get_TableName()
        Module03.Create_Tables(TTi, 4)

        ' Each S2 clause begins with " And" because it is appended after the date range in the
        ' Balance queries.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [SP] = False"
            Else
                S2 = S2 & " And [SP] = 'False'"
            End If
        End If

        If Checks(0) And SMoney.SelectedIndex > 0 Then
            S2 = S2 & " And E_Money = '" & SMoney.Text.Replace("'", "''") & "'"
        End If

        If NameD.Text <> "" Then
            S2 = S2 & " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"
        End If

        If Filter_Parts(2) = "" And Not Checks(1) Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        ElseIf Not Checks(1) Then
            S2 = S2 & Filter_Parts(2)
        End If

        If Not Checks(8) Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [Send] = True"
            Else
                S2 = S2 & " And [Send] = 'True'"
            End If
        End If

        ' Order is required: Add_to_Mezan updates rows that Write_ACC_A inserted, and Make_Jared
        ' uses the tSolM and tMoney it set.
        Write_ACC_A()
        Make_ACC_D_E()
        Make_Jared()

        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Order By [Code]")
        With TDataRc
            While Not .EOF
                ' MSolM converts a row's net amounts into the report currency. For example, with
                ' index 0 and SolM 4, RMaden 25 becomes 100 when Users_Check(33) is on and 6.25
                ' when it is off. With a selected currency and SolM 4 against LSolM 2 the factor
                ' is 2 or 0.5, and it is 1 for rows already in that currency.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        MSolM = .Fields("SolM").Value
                    Else
                        MSolM = 1 / .Fields("SolM").Value
                    End If
                Else
                    If .Fields("Money").Value = SMoney.Text Then
                        MSolM = 1
                    Else
                        If Users_Check(33) Then
                            MSolM = .Fields("SolM").Value / Val(LSolM.Text)
                        Else
                            MSolM = Val(LSolM.Text) / .Fields("SolM").Value
                        End If
                    End If
                End If
                ' Rows with NoName set are left out of the group totals. A row whose RMaden is 0
                ' adds its RDaen, which may also be 0.
                If .Fields("SNoName").Value = "0" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden1 = Maden1 + Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen1 = Daen1 + Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                ElseIf .Fields("SNoName").Value = "1" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden2 = Maden2 + Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen2 = Daen2 + Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                ElseIf .Fields("SNoName").Value = "2" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden3 = Maden3 + Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen3 = Daen3 + Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                ElseIf .Fields("SNoName").Value = "3" And Not .Fields("NoName").Value Then
                    If .Fields("RMaden").Value <> 0 Then
                        Maden4 = Maden4 + Math.Abs(.Fields("RMaden").Value * MSolM)
                    Else
                        Daen4 = Daen4 + Math.Abs(.Fields("RDaen").Value * MSolM)
                    End If
                End If
                ' Rows in the selected group are rewritten; NameKh comes from the option buttons,
                ' and Option4 also matches groups "1" and "2". Only Maden and Daen receive
                ' converted values, while RMaden and RDaen stay in the row's own currency.
                If NameKh = .Fields("SNoName").Value Or (Option4.Checked _
                    And (.Fields("SNoName").Value = "1" Or .Fields("SNoName").Value = "2")) Then
                    ' The tCodeR row is replaced by SumJ: 500 gives Maden and RMaden 500, while
                    ' -200 gives Daen and RDaen 200.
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
                        .Fields("Maden").Value = Math.Round(Math.Abs(.Fields("RMaden").Value * MSolM), Users_Digits)
                        .Fields("Daen").Value = Math.Round(Math.Abs(.Fields("RDaen").Value * MSolM), Users_Digits)
                    End If
                    .Update()
                End If
                Application.DoEvents()
                CN += 1
                .MoveNext()
                Me.Text = TAccounts09(0) & " ..." & CN
            End While
            ' Option1 appends one row per non-empty colour in group "0" with a nonzero total,
            ' coded "Z" plus the colour. Its amount goes on the side opposite the tCodeR row, and
            ' that side is chosen by the sign of SumJ, not by the colour's own total.
            If Option1.Checked Then
                For i = 0 To LastInv_AC.Length - 1
                    If LastInv_AC(i) <> "" And Val(LastInv_AM(i)) <> 0 And LastInv_KH(i) = "0" Then
                        .AddNew()
                        .Fields("UUID").Value = ""
                        .Fields("Number").Value = 0
                        .Fields("Code").Value = "Z" & LastInv_AC(i)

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
                Next
            End If

            ' Adds a group "1" row holding the net of group "0". For example Maden1 300 and Daen1
            ' 450 give Daen 150 with caption 28. Equal nonzero totals still add a row, with no
            ' name and zero amounts.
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

                    ' Summary rows use the user's currency at rate 1, or the selected currency and
                    ' its LSolM rate.
                    If SMoney.SelectedIndex = 0 Then
                        .Fields("Money").Value = Users_Money
                        .Fields("SolM").Value = 1
                    Else
                        .Fields("Money").Value = SMoney.Text
                        .Fields("SolM").Value = Val(LSolM.Text)
                    End If

                    .Update()
                End If
                ' Colour rows of group "1" follow, built as in Option1 but without the
                ' empty-colour check.
                For i = 0 To LastInv_AC.Length - 1
                    If Val(LastInv_AM(i)) <> 0 And LastInv_KH(i) = "1" Then
                        .AddNew()
                        .Fields("UUID").Value = ""
                        .Fields("Number").Value = 0
                        .Fields("Code").Value = "Z" & LastInv_AC(i)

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
                Next
            End If
            ' Option3 folds SumJ into the group "0" totals on the opposite side, adds those to
            ' group "1" and writes the net as a group "2" row. For example Maden1 100, Daen1 40
            ' and SumJ 30 give Daen1 70, then a Maden 30 row with caption 32.
            If Option3.Checked Then
                If SumJ > 0 Then
                    Daen1 = Daen1 + SumJ
                Else
                    Maden1 = Maden1 + Math.Abs(SumJ)
                End If
                Maden2 = Maden2 + Maden1
                Daen2 = Daen2 + Daen1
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
            ' Option4 repeats here the folding that Option3 did above, so it is not done twice for
            ' Option3. SumJ then goes on Maden4's side, and the net of groups "0" to "2" is added
            ' to group "3".
            If Option3.Checked Or Option4.Checked Then
                If Option4.Checked Then
                    If SumJ > 0 Then
                        Daen1 = Daen1 + SumJ
                    Else
                        Maden1 = Maden1 + Math.Abs(SumJ)
                    End If
                    Maden2 = Maden2 + Maden1
                    Daen2 = Daen2 + Daen1
                End If
                If SumJ > 0 Then
                    Maden4 = Maden4 + SumJ
                Else
                    Daen4 = Daen4 + Math.Abs(SumJ)
                End If
                Maden3 = Maden3 + Maden2
                Daen3 = Daen3 + Daen2
                If Maden3 < Daen3 Then
                    Daen4 = Daen4 + Daen3 - Maden3
                ElseIf Maden3 > Daen3 Then
                    Maden4 = Maden4 + Maden3 - Daen3
                End If
                ' No row is written when the group "3" totals balance.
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
                    ' The sides are swapped in the written row: Maden4 120 against Daen4 20 gives
                    ' Daen 100 with caption 33.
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
            ' Option5 folds SumJ and groups "0" to "2" into group "3" and sends that net to the
            ' Maden4/Daen4 side, then puts the group "4" net back on the opposite side of group
            ' "3". For example Maden3 200, Daen3 50, Daen4 80 and SumJ 0 give Maden4 150, then
            ' Daen3 120, and finally a Maden 80 row with caption 36.
            If Option5.Checked Then
                If SumJ > 0 Then
                    Daen1 = Daen1 + SumJ
                Else
                    Maden1 = Maden1 + Math.Abs(SumJ)
                End If
                Maden3 = Maden3 + Maden2 + Maden1
                Daen3 = Daen3 + Daen2 + Daen1

                If SumJ > 0 Then
                    Maden4 = Maden4 + SumJ
                Else
                    Daen4 = Daen4 + Math.Abs(SumJ)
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

        ' Checks(3) keeps rows whose Maden and Daen are both zero; otherwise they are deleted
        ' before display.
        If Not Checks(3) Then
            dbTemp.Execute("Delete From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0")
        End If

        Me.Text = TAccounts09(0) & " ..."

        ' The temp file is closed here, and CmdOk_Click opens the result form only afterwards.
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads texts and labels, then fills the part, currency and sale-price lists and sets the
    ''' default account codes. Assigning the codes fires their TextChanged handlers, which look up
    ''' names and enable CmdOk. Saved check states are restored last so they override the defaults
    ''' set by C_Labels.
    ''' </summary>
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(9)
        C_Labels()

        Read_PartName(NameD, "ACC_D", "NameD")

        Get_Dates_Khetam(FDate.Value, TDate.Value)
        ' F_Date1 keeps the initial start date, which Make_Jared uses instead of the current
        ' FDate.
        F_Date1 = FDate.Value
        T_Date1 = TDate.Value

        Read_Money(SMoney, LSolM)

        ' Index 0 of SMoney and of LSolM are aligned as the "own currency" entry with rate "1".
        ' SMoney_SelectedIndexChanged keeps both lists on the same index, so Val(LSolM.Text) is
        ' always the rate of the chosen entry.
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
    ''' Runs Khetam to fill the temp table, copies the dates, codes, currency and group into
    ''' globals, and opens FrmANA30 with Checks(7) as its Tag. Users_Check(10) decides whether the
    ''' form is modeless or modal.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim FrmANA30 As New FrmANA30
        Khetam()

        F_Date = FDate.Value
        T_Date = TDate.Value
        CodesKh(1) = CFPeriod.Text
        CodesKh(2) = CTPeriod.Text
        CodesKh(3) = CCapital.Text
        CodesKh(4) = CGainLoss.Text
        CodesKh(5) = Depreciation.Text
        CardG_Name = NameKh
        CardG_Code = TSale.Text
        CardG_SolM = Val(LSolM.Text)

        FrmANA30.Tag = Checks(7)

        CardG_Money = SMoney.Text

        If Users_Check(10) Then
            FrmANA30.Show(Me)
        Else
            FrmANA30.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' A right click saves each List1 check state as an ACC_T row with Number -85 and Num i+1;
    ''' Boolean concatenation writes "True" or "False" into Note.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.Cursor = Cursors.WaitCursor
            ' Deleting the old rows first leaves exactly one row per item.
            Data_POS_Delete("ACC_T", " Where [Number] = -85")
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-85, " & i + 1 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the -85 rows ordered by Num, so row i matches item i; if there are fewer rows than
    ''' items, the failing index is skipped. Item 1 is restored only when Users_Check(17) allows it,
    ''' and the "True" or "False" text converts to Boolean.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        Dim iDataSet As New DataSet
        DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -85 Order By [Num]", POSCon)

        DataPOSAdapter.Fill(iDataSet, "ACC_T")
        If iDataSet.Tables("ACC_T").Rows.Count > 0 Then
            For i = 0 To List1.Items.Count - 1
                If i <> 1 Or Users_Check(17) Then List1.SetItemChecked(i, iDataSet.Tables("ACC_T").Rows(i)("Note").ToString)
            Next
        End If
        iDataSet.Clear()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Looks up the account name for the typed code. CmdOk is enabled only while the four names
    ''' SFPeriod, STPeriod, SGainLoss and SCapital are all found; the other code handlers below
    ''' apply the same check.
    ''' </summary>
    Private Sub CFPeriod_TextChanged(sender As Object, e As EventArgs) Handles CFPeriod.TextChanged
        On Error Resume Next
        If CFPeriod.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & CFPeriod.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SFPeriod.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SFPeriod.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SFPeriod.Text = ""
        End If

        If SFPeriod.Text = "" Or STPeriod.Text = "" Or _
            SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    Private Sub CTPeriod_TextChanged(sender As Object, e As EventArgs) Handles CTPeriod.TextChanged
        On Error Resume Next
        If CTPeriod.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & CTPeriod.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                STPeriod.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                STPeriod.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            STPeriod.Text = ""
        End If

        If SFPeriod.Text = "" Or STPeriod.Text = "" Or _
            SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    Private Sub CCapital_TextChanged(sender As Object, e As EventArgs) Handles CCapital.TextChanged
        On Error Resume Next
        If CCapital.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & CCapital.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SCapital.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SCapital.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SCapital.Text = ""
        End If

        If SFPeriod.Text = "" Or STPeriod.Text = "" Or _
            SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    Private Sub CGainLoss_TextChanged(sender As Object, e As EventArgs) Handles CGainLoss.TextChanged
        On Error Resume Next
        If CGainLoss.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & CGainLoss.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SGainLoss.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SGainLoss.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SGainLoss.Text = ""
        End If

        If SFPeriod.Text = "" Or STPeriod.Text = "" Or _
            SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' SDepreciation is not part of the enable check, so an unknown depreciation code leaves CmdOk
    ''' as it was.
    ''' </summary>
    Private Sub Depreciation_TextChanged(sender As Object, e As EventArgs) Handles Depreciation.TextChanged
        On Error Resume Next
        If Depreciation.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Depreciation.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SDepreciation.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SDepreciation.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SDepreciation.Text = ""
        End If

        If SFPeriod.Text = "" Or STPeriod.Text = "" Or _
            SGainLoss.Text = "" Or SCapital.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' F4, when Users_CheckL(1) allows it, opens FrmALA01 with the current code in tCode. A result
    ''' of 1 (OK) or 6 (Yes) copies column 1 of the grid's current row into the box, which then
    ''' fires its TextChanged lookup.
    ''' </summary>
    Private Sub CFPeriod_KeyDown(sender As Object, e As KeyEventArgs) Handles CFPeriod.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA01 As New FrmALA01
            tCode = CFPeriod.Text
            i = FrmALA01.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                CFPeriod.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CTPeriod_KeyDown(sender As Object, e As KeyEventArgs) Handles CTPeriod.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA01 As New FrmALA01
            tCode = CTPeriod.Text
            i = FrmALA01.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                CTPeriod.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CCapital_KeyDown(sender As Object, e As KeyEventArgs) Handles CCapital.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA01 As New FrmALA01
            tCode = CCapital.Text
            i = FrmALA01.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                CCapital.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CGainLoss_KeyDown(sender As Object, e As KeyEventArgs) Handles CGainLoss.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA01 As New FrmALA01
            tCode = CGainLoss.Text
            i = FrmALA01.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                CGainLoss.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub Depreciation_KeyDown(sender As Object, e As KeyEventArgs) Handles Depreciation.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA01 As New FrmALA01
            tCode = Depreciation.Text
            i = FrmALA01.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                Depreciation.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the option buttons to the SNoName group that Khetam rewrites. Option4 gives "", and
    ''' Khetam also matches groups "1" and "2" for that option.
    ''' </summary>
    Private Sub Option_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged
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
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    ''' <summary>
    ''' Uses the highlighted item as well as e.Index. Item 1 is locked unless Users_Check(17) allows
    ''' it. Toggling item 4 clears items 5 and 6, and items 5 and 6 cannot change while item 4 is
    ''' checked, so item 4 excludes the other two.
    ''' </summary>
    Private Sub List1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles List1.ItemCheck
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
    ''' A Shift+left click passes the list to Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Total stock value from Make_Jared; its sign decides which side the tCodeR row, the colour
    ''' rows and the folded totals use.
    ''' </summary>
    Dim SumJ As Double
    ''' <summary>
    ''' CN counts progress for the caption; i is shared by loops and by the F4 dialog results.
    ''' </summary>
    Dim CN, i As Integer

    Dim NameKh As String
    Dim DS As New DataSet
    ''' <summary>
    ''' A parallel list of rates, aligned by index with SMoney.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim DT1 As New DataTable
    ''' <summary>
    ''' S1 filters the stock queries, S2 filters the Balance views and S3 holds the converted sum
    ''' columns.
    ''' </summary>
    Dim S1, S2, S3 As String
    ''' <summary>
    ''' Group totals for SNoName "0" to "3", summed as magnitudes in the report currency.
    ''' </summary>
    Dim Maden1, Daen1 As Double
    Dim Maden2, Daen2 As Double
    Dim Maden3, Daen3 As Double
    Dim Maden4, Daen4 As Double
    Dim F_Date1, T_Date1 As Date
    Dim TDataRc As New ADODB.Recordset
End Class
