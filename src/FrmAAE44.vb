' Builds a per-account balance table in a Jet temporary database for a chosen date range, then
' opens FrmANE44 to display it. CmdOk_Click runs Mezan, which opens dbTemp, creates table TTi,
' turns the form's filters into SQL fragments, optionally seeds the table with NoName accounts,
' then reads grouped sums from Balance1 and Balance2 into DT1 and hands each batch to
' Add_to_Mezan. Add_to_Mezan merges those rows into TTi through the shared recordset TDataRc, and
' with Check05 set also adds the amounts to each ancestor reached by following CodeR. Me_Load
' fills captions, currency and rate lists and invoice lists, keeping SMoney and the hidden LSolM
' index-aligned.
Imports ADODB

Public Class FrmAAE44
    ''' <summary>
    ''' Per-row flag in Add_to_Mezan: whether the row's SCode lies inside the Code1/Code2 range.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' Running counter used both as the Number of each new row in TTi and as the progress count in
    ''' the caption; Mezan resets it to 0 on each run.
    ''' </summary>
    Private CN As Integer
    ''' <summary>
    ''' Form-level index shared by Mezan's list loops and by the F4 handlers, which store the lookup
    ''' dialog result in it.
    ''' </summary>
    Dim i As Integer

    ''' <summary>
    ''' Extra WHERE conditions on [Code] for the ACC_A query that seeds NoName accounts.
    ''' </summary>
    Dim S1 As String
    ''' <summary>
    ''' Extra WHERE conditions for the Balance1/Balance2 queries, built up by Mezan from the filter
    ''' controls.
    ''' </summary>
    Dim S2 As String
    ''' <summary>
    ''' Select-list text holding the two converted sums SMaden and SDaen, rebuilt on each pass.
    ''' </summary>
    Dim S3 As String
    ''' <summary>
    ''' Hidden list of rates kept parallel to SMoney: Read_Money fills both, Me_Load inserts "1" at
    ''' index 0 to match the inserted first currency item, and SMoney_SelectedIndexChanged keeps the
    ''' indices equal, so LSolM.Text is the rate of the chosen currency.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Rows of the current query; Mezan fills and clears it, Add_to_Mezan reads it.
    ''' </summary>
    Private DT1 As New DataTable
    Private EnNoInv As New ComboBox
    ''' <summary>
    ''' Recordset on the temp table shared by Mezan and Add_to_Mezan; each lookup in Add_to_Mezan
    ''' reopens it on a single code, so after the first lookup it no longer covers the whole table.
    ''' </summary>
    Dim TDataRc As New Recordset

    ''' <summary>
    ''' Sets the form caption, labels, group boxes, check boxes and buttons from TAccounts08 and
    ''' LCommand; Me_Load calls it right after Read_TAccounts(8).
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts08(26) & " ..."
        Label3.Text = TAccounts08(1) & " : "
        Label1.Text = TAccounts08(2) & " : "
        Label8.Text = TAccounts08(3) & " : "
        Label7.Text = TAccounts08(4) & " : "
        Label5.Text = TAccounts08(5) & " : "
        Label9.Text = TAccounts08(6) & " : "
        Label2.Text = TAccounts08(25) & " : "

        GroupBox2.Text = " " & TAccounts08(7) & " "
        GroupBox3.Text = " " & TAccounts08(8) & " "
        Check01.Text = TAccounts08(9)
        Check02.Text = TAccounts08(10)

        Check04.Text = TAccounts08(12)
        Check05.Text = TAccounts08(13)
        Check06.Text = TAccounts08(14)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Merges the rows Mezan left in DT1 into TTi, one row per code, accumulating Maden, Daen and
    ''' Moving, and with Check05 rolling the same amounts up the CodeR chain.
    ''' </summary>
    Private Sub Add_to_Mezan()
        On Error Resume Next
        ' The code range is checked again here by string comparison on SCode; a row failing either
        ' bound is skipped, and with both boxes empty every row passes.
        For j As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(j)("SCode").ToString < Code1.Text Then
                    Ok = False
                End If
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(j)("SCode").ToString > Code2.Text Then
                    Ok = False
                End If
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(j)("SCode").ToString < Code1.Text Then
                    Ok = False
                End If
                If DT1.Rows(j)("SCode").ToString > Code2.Text Then
                    Ok = False
                End If
            End If
            If Ok Then
                '-------------------------------------------------

                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT1.Rows(j)("SCode").ToString, "'", "''") & "'") = 0 Then
                    ' Reached only when Open_Rec finds no row with this code: a new row starts
                    ' with zero totals and Moving 0, so the accumulation below works the same for
                    ' new and existing rows.
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(j)("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(j)("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(j)("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(j)("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(j)("NameR").ToString

                    '------------------------------------------------------------------------

                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    ' With the first SMoney entry (index 0) the row keeps the account's own
                    ' currency and rate; otherwise the chosen currency and its rate from LSolM are
                    ' stored.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(j)("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(j)("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    TDataRc.Fields("Moving").Value = 0
                End If
                ' Amounts are added to what the row already holds, so an account found in both
                ' Balance1 and Balance2 ends with the sum of both passes, rounded to Users_Digits.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(j)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(j)("SDaen").ToString), Users_Digits)
                ' RMaden/RDaen hold the net on the larger side: Maden 150 and Daen 100 give RMaden
                ' 50 and RDaen 0; equal totals leave both 0.
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                End If
                ' Moving accumulates the entry count Cnumber from the grouped query.
                TDataRc.Fields("Moving").Value += Val(DT1.Rows(j)("Cnumber").ToString)
                TDataRc.Update()
                '------------------------------------------------------------------------------------------------------------
                If Check05.Checked Then
                    tCode = DT1.Rows(j)("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then
                            If SMoney.SelectedIndex = 0 Then
                                ' When the parent's currency differs, amounts are converted by the
                                ' two rates; Users_Check(33) uses Y_SolM / parent SolM, otherwise
                                ' the inverse. Example: SMaden 100, Y_SolM 2, parent SolM 4 adds
                                ' 50 or 200.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(j)("Money").ToString Then

                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(j)("SMaden").ToString) * (Val(DT1.Rows(j)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(j)("SDaen").ToString) * (Val(DT1.Rows(j)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(j)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(j)("Y_SolM").ToString))), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(j)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(j)("Y_SolM").ToString))), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(j)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(j)("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                ' With a specific currency selected the SQL sums are already in
                                ' that currency, so they are added unchanged.
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(j)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(j)("SDaen").ToString), Users_Digits)
                            End If
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                            End If
                            TDataRc.Fields("Moving").Value += Val(DT1.Rows(j)("Cnumber").ToString)
                            TDataRc.Update()
                            ' Moves one level up; the loop ends when this is empty.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        ' DoEvents keeps the form responsive and repaints the caption counter
                        ' during long runs.
                        Application.DoEvents()
                        ' CN also advances per ancestor step, so Number values given to later new
                        ' rows skip these steps.
                        CN += 1 : Text = TAccounts08(26) & " ..." & CN
                    Loop Until tCode = ""
                End If
            End If
            Application.DoEvents()
            Text = TAccounts08(26) & " ..." & CN
        Next
    End Sub

    Private Sub Mezan()
        ' With On Error Resume Next a failing statement is skipped and the build continues.
        On Error Resume Next
        S1 = ""
        S2 = ""
        Cursor = Cursors.WaitCursor
        CN = 0
        ' The temp database is closed if open and reopened, then a fresh table name is taken and
        ' the table created before any insert.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 6)
        ' The code range becomes two fragments with the same bounds: S1 on [Code] for ACC_A, S2 on
        ' [SCode] for the Balance views. Quotes are doubled so a code containing ' stays inside
        ' the literal.
        If Code1.Text <> "" And Code2.Text = "" Then
            S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "'"
            S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "'"
        ElseIf Code1.Text = "" And Code2.Text <> "" Then
            S1 = " And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
            S2 = " And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
        ElseIf Code1.Text <> "" And Code2.Text <> "" Then
            S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "' And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
            S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "' And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
        End If
        ' Without Users_Check(36) rows with SP set are excluded; DatabaseType 1 compares with a
        ' Jet boolean, other types with the string 'False'.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [SP] = False"
            Else
                S2 = S2 & " And [SP] = 'False'"
            End If
        End If

        ' Check01 with a specific currency limits entries to those recorded in that currency.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then
            S2 = S2 & " And E_Money = '" & Replace(SMoney.Text, "'", "''") & "'"
        End If

        If NameD.Text <> "" Then
            S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        End If
        ' Unless Check02 is ticked, rows are limited to the user's part name or blank part names,
        ' or to Filter_Parts(2) when that is not empty.
        If Filter_Parts(2) = "" And Not Check02.Checked Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        ElseIf Not Check02.Checked Then
            S2 = S2 & Filter_Parts(2)
        End If

        ' Unless Check06 is ticked, only rows with Send true are read.
        If Not Check06.Checked Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [Send] = True"
            Else
                S2 = S2 & " And [Send] = 'True'"
            End If
        End If

        ' Each unticked item in List1 and List2 adds an exclusion on NoInvE or NoInv respectively.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S2 = S2 & " And [NoInvE] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
        Next

        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S2 = S2 & " And [NoInv] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
        Next

        ' Opens TDataRc on the whole new table so the seeding below can append rows.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Check05 seeds TTi with every NoName account in the code range, at zero totals, so the
        ' roll-up in Add_to_Mezan can find parent rows by code.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If
            For j As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(j)("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(j)("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(j)("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(j)("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(j)("SNameR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields("Money").Value = DT1.Rows(j)("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(j)("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                TDataRc.Fields("Moving").Value = 0
                Text = TAccounts08(26) & " ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next
            DT1.Clear()
        End If
        ' Two passes: Balance1 then Balance2 are read into DT1 and each merged into TTi.
        For i As Integer = 1 To 2
            ' DatabaseType 1 uses Jet syntax (IIf, #date# literals, boolean True); other types use
            ' CASE WHEN and quoted dates.
            If DatabaseType = 1 Then
                ' Entries already in the target currency are summed as is; others are converted by
                ' E_SolM against D_SolM, or against the LSolM rate when a currency is chosen.
                ' Users_Check(33) picks multiply or divide by E_SolM: S_Maden 10, E_SolM 3, LSolM
                ' 1.5 gives 20 or 5.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' Rows are grouped per account and HAVING drops accounts with no more entries than
                ' Text1; Val of empty text is 0, so at least one entry is needed. Ordering by
                ' SCode fixes the order Add_to_Mezan processes them.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & i & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) > " & Val(Text1.Text) & " Order By [SCode]", DT1)
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(Case When [E_Money] = [Money] Then [S_Maden] Else [S_Maden] * [E_SolM] / [D_SolM] End) As SMaden, Sum(Case When [E_Money] = [Money] Then [S_Daen] Else [S_Daen] * [E_SolM] / [D_SolM] End) As SDaen"
                    Else
                        S3 = "Sum(Case When [E_Money] = [Money] Then [S_Maden] Else [S_Maden] / [E_SolM] * [D_SolM] End) As SMaden, Sum(Case When [E_Money] = [Money] Then [S_Daen] Else [S_Daen] / [E_SolM] * [D_SolM] End) As SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(Case When [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & i & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) > " & Val(Text1.Text) & " Order By [SCode]", DT1)
            End If

            Add_to_Mezan()
            ' Clearing DT1 makes the next pass start from an empty table.
            DT1.Clear()
        Next

        TDataRc.Close()

        ' Unless Check04 is ticked, rows with all four totals zero are deleted, including seeded
        ' NoName accounts that received nothing.
        If Not Check04.Checked Then
            dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        End If

        Text = TAccounts08(26) & " ..."

        ' dbTemp is closed after the build; CmdOk_Click opens FrmANE44 only afterwards.
        dbTemp.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills captions, date range, currency and rate lists, part names and invoice lists before the
    ''' user can run Mezan.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAccounts(8)
        C_Labels()
        ' Without Users_Check(17) Check02 is unchecked and locked, so the part-name restriction in
        ' Mezan always applies.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)

        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_Money(SMoney, LSolM)
        Code1.Text = ""
        Read_PartName(NameD, "ACC_D", "NameD")
        Add_List1(List1, List2, EnNoInv, 1)
        ' Index 0 of SMoney is the choice Mezan treats as each account's own currency and gets
        ' rate "1" in LSolM; both inserts follow Read_Money so the two lists keep matching
        ' indices.
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)
    End Sub

    ''' <summary>
    ''' Runs Mezan first, then shows FrmANE44 on the resulting table.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim MyF As New FrmANE44
        Mezan()
        ' The chosen currency and dates go through the shared tCodeR, F_Date and T_Date before
        ' FrmANE44 is shown; Users_Check(10) picks modeless over modal display.
        tCodeR = SMoney.Text
        F_Date = FDate.Value : T_Date = TDate.Value
        If Users_Check(10) Then
            MyF.Show(Me)
        Else
            MyF.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F4 opens the FrmALE01 lookup seeded with the current code through tCode; a result of 1 or 6
    ''' (DialogResult OK or Yes) copies column 1 of the selected grid row.
    ''' </summary>
    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim MyF As New FrmALE01()
            tCode = Code1.Text
            i = MyF.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = MyF.DG.Item(1, MyF.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1_KeyDown, for the upper bound of the range.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim MyF As New FrmALE01()
            tCode = Code2.Text
            i = MyF.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = MyF.DG.Item(1, MyF.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Keeps LSolM's index equal to SMoney's so LSolM.Text is the selected currency's rate.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub


    ''' <summary>
    ''' A Shift + left click on List1 is passed to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

End Class
