''' <summary>
''' Builds a per-account summary table from user-chosen filters, then opens FrmANA43 to show it.
''' Mezan creates a new table in a temporary Access database and builds filter strings S1 and S2 and
''' a sum expression S3. It then reads grouped rows from Balance1 and then Balance2 into DT1, and
''' passes each batch to Add_to_Mezan, which inserts or adds into the table through the shared
''' recordset TDataRc. When Check05 is on, ACC_A rows flagged NoName are seeded first, and each
''' account's sums are also added up its CodeR chain. CN, DT1 and TDataRc are shared, so Mezan must
''' reset CN and open dbTemp before Add_to_Mezan runs.
''' </summary>
Public Class FrmAAA43
    ''' <summary>
    ''' Per-row pass flag that Add_to_Mezan resets to True for each DT1 row before the code-range
    ''' test.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Running counter: it gives the Number of each new row and is also shown in the title as
    ''' progress; Mezan resets it to 0.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Class-level index for Mezan's list loops and for the dialog results in the KeyDown handlers;
    ''' Add_to_Mezan declares its own local loop variable instead.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' S1 filters ACC_A on [Code], S2 filters the Balance tables on [SCode] and other columns, and
    ''' S3 holds the converted Sum expressions.
    ''' </summary>
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    ''' <summary>
    ''' Holds rates kept index-aligned with SMoney, so its Text, read through Val, is the rate of
    ''' the chosen currency.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Reused buffer: it holds the seeded ACC_A rows first, then each Balance query result, and is
    ''' cleared after each use.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Shared recordset; each Open_Rec call repositions it onto the temp table row that later field
    ''' writes change.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset

    ''' <summary>
    ''' Needs Read_TAccounts(8) to have filled TAccounts08 first, which is why Me_Load calls it
    ''' before this.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts08(24) & " ..."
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
   ''' Merges the grouped rows in DT1 into the temp table, one row per Code, and optionally carries
   ''' the same amounts up to ancestor rows.
   ''' </summary>
   Private Sub Add_to_Mezan()
        ' A failing step is skipped and the loop goes on, so a row can be left partly written
        ' rather than stopping the run.
        On Error Resume Next
        For i As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            ' Repeats the code range on the client with string comparison, so with Code1 "100" and
            ' Code2 "199" the code "1005" passes, because "1005" sorts between them.
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(i)("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    If DT1.Rows(i)("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        If DT1.Rows(i)("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(i)("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If
            If Ok Then
                ' Looks up the row for this Code; a zero result from Open_Rec leads to a new row
                ' with zero totals, otherwise the found row is added to, so Balance1 and Balance2
                ' sums for one account merge into one row.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & DT1.Rows(i)("SCode").ToString & "'") = 0 Then
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(i)("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(i)("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(i)("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(i)("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(i)("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    ' Index 0 is the all-currencies entry inserted in Me_Load, which keeps each
                    ' account's own currency and rate; any other choice stamps the selected
                    ' currency and its rate from LSolM.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(i)("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(i)("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    TDataRc.Fields("Moving").Value = 0
                End If
                ' Totals grow across both Balance passes and are rounded to Users_Digits each
                ' time.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i)("SDaen").ToString), Users_Digits)
                ' Net side: Maden 150 and Daen 100 give RMaden 50 and RDaen 0; equal totals leave
                ' both at 0.
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                ' Moving adds the entry count Cnumber from the grouped query.
                TDataRc.Fields("Moving").Value = TDataRc.Fields("Moving").Value + Val(DT1.Rows(i)("Cnumber").ToString)
                TDataRc.Update()
                ' Walks up the CodeR chain, adding the same amounts to each ancestor row found in
                ' the temp table; it stops when an ancestor has no row there or when CodeR is
                ' empty.
                If Check05.Checked Then
                    tCode = DT1.Rows(i)("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & tCode & "'") > 0 Then
                            If SMoney.SelectedIndex = 0 Then
                                ' Converts only when the ancestor's currency differs. With SMaden
                                ' 100, Y_SolM 2 and ancestor SolM 4, option 33 gives 100*(2/4)=50,
                                ' and without it 100*(4/2)=200.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(i)("Money").ToString Then
                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i)("SMaden").ToString) * (Val(DT1.Rows(i)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i)("SDaen").ToString) * (Val(DT1.Rows(i)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i)("Y_SolM").ToString)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i)("Y_SolM").ToString)), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i)("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                ' With a single chosen currency every row already carries that
                                ' currency, so amounts are added unconverted.
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i)("SDaen").ToString), Users_Digits)
                            End If
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                            TDataRc.Fields("Moving").Value = TDataRc.Fields("Moving").Value + Val(DT1.Rows(i)("Cnumber").ToString)
                            TDataRc.Update()
                            ' Moves one level up; the loop ends on an empty CodeR.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        Application.DoEvents()
                        ' Counts ancestor steps for the progress display only, so later Number
                        ' values skip ahead by these steps.
                        CN += 1
                        Text = TAccounts08(24) & " ..." & CN
                    Loop Until tCode = ""
                End If
            End If
            ' Lets the form repaint and update the title between rows during a long run.
            Application.DoEvents()
            Text = TAccounts08(24) & " ..." & CN
        Next
    End Sub

    ''' <summary>
    ''' Order: reopen dbTemp, create a new table, build filters, optionally seed NoName rows, merge
    ''' Balance1 then Balance2, then optionally drop all-zero rows.
    ''' </summary>
    Private Sub Mezan()
        ' Errors are skipped, so a failing query leaves DT1 empty and the run continues.
        On Error Resume Next
        S1 = ""
        S2 = ""
        Me.Cursor = Cursors.WaitCursor
        CN = 0
        ' State 1 is ADO's open state; closing first lets the Open call below succeed on a repeat
        ' run.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' TTi names the new table and is used in every temp query here and in Add_to_Mezan.
        TTi = Get_TableName()
        Create_Tables(TTi, 6)
        ' Single quotes are doubled inside the codes. For example, Code1 "10" with an empty Code2
        ' gives S1 " And [Code] >= '10'".
        If Code1.Text <> "" And Code2.Text = "" Then
            S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "'"
            S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "'"
        Else
            If Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
                S2 = " And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
            Else
                If Code1.Text <> "" And Code2.Text <> "" Then
                    S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "' And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
                    S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "' And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
                End If
            End If
        End If
        ' DatabaseType 1 compares with Boolean literals, other types with quoted strings; without
        ' right 36, SP rows are excluded.
        If Not Users_Check(36) Then If DatabaseType = 1 Then S2 = S2 & " And [SP] = False" Else S2 = S2 & " And [SP] = 'False'"
        ' Check01 with a specific currency keeps only entries whose E_Money is that currency.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S2 = S2 & " And E_Money = '" & SMoney.Text & "'"
        If NameD.Text <> "" Then S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        ' An empty Filter_Parts(2) limits rows to the user's part or a blank NameD; a checked
        ' Check02 adds no part filter at all.
        If Filter_Parts(2) = "" And Not Check02.Checked Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not Check02.Checked Then S2 = S2 & Filter_Parts(2)
        End If
        ' With Check06 off, only rows whose Send is true are kept.
        If Not Check06.Checked Then If DatabaseType = 1 Then S2 = S2 & " And [Send] = True" Else S2 = S2 & " And [Send] = 'True'"
        ' Each unchecked list item excludes its NoInv or NoInvE value.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S2 = S2 & " And [NoInv] <> '" & List1.Items(i) & "'"
        Next i
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S2 = S2 & " And [NoInvE] <> '" & List2.Items(i) & "'"
        Next i
        ' Opens the whole new table so the seed loop's AddNew calls append to it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Seeds every NoName account in the code range with zero totals, so the CodeR rollup finds
        ' ancestor rows to add to.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If

            For r As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(r)("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(r)("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(r)("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(r)("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(r)("SNameR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields("Money").Value = DT1.Rows(r)("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(r)("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                TDataRc.Fields("Moving").Value = 0
                Text = TAccounts08(24) & " ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next
            DT1.Clear()
        End If
        ' Runs the same filters over Balance1 and then Balance2.
        For n As Integer = 1 To 2
            If DatabaseType = 1 Then
                ' With option 33, an S_Maden of 100 at E_SolM 3 against D_SolM 1.5 counts as
                ' 100*3/1.5=200; without it, 100/3*1.5=50. Entries already in the account currency
                ' are summed unchanged.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' Jet syntax uses IIf and #-delimited dates. The Having clause keeps accounts with
                ' at most Val(Text1.Text) entries, so an empty Text1 gives 0 and drops every group
                ' with a non-null D_UUID.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & n & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) <= " & Val(Text1.Text) & " Order By [SCode]", DT1)
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(Case When [E_Money] = [Money] Then [S_Maden] Else [S_Maden] * [E_SolM] / [D_SolM] End) As SMaden, Sum(Case When [E_Money] = [Money] Then [S_Daen] Else [S_Daen] * [E_SolM] / [D_SolM] End) As SDaen"
                    Else
                        S3 = "Sum(Case When [E_Money] = [Money] Then [S_Maden] Else [S_Maden] / [E_SolM] * [D_SolM] End) As SMaden, Sum(Case When [E_Money] = [Money] Then [S_Daen] Else [S_Daen] / [E_SolM] * [D_SolM] End) As SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(Case When [E_Money] = '" & SMoney.Text & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & SMoney.Text & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & SMoney.Text & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & SMoney.Text & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                ' The non-Jet branch uses CASE and quoted dates, with otherwise the same grouping
                ' and limit.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & n & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) <= " & Val(Text1.Text) & " Order By [SCode]", DT1)
            End If
            ' Add_to_Mezan consumes DT1; clearing it next means the following pass starts empty.
            Add_to_Mezan()
            DT1.Clear()
        Next n
        TDataRc.Close()
        ' With Check04 off, rows whose four totals are all zero are removed, including seeded
        ' NoName rows that no entry reached.
        If Not Check04.Checked Then dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        Text = TAccounts08(24) & " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Read_Money must fill SMoney and LSolM before index 0 is inserted into both, so the lists
    ''' stay aligned and the all-currencies entry gets rate "1".
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAccounts(8)
        C_Labels()
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_PartName(NameD, "ACC_D", "NameD")
        Read_Money(SMoney, LSolM)
        Code1.Text = ""
        Add_List1(List1, List2, ArNoInv, 1)
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)
    End Sub

    ''' <summary>
    ''' Builds the table first, then stores the currency text and dates in shared variables before
    ''' opening FrmANA43, modeless when right 10 is set and modal otherwise.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim Forma As New FrmANA43
        Mezan()
        tCodeR = SMoney.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Users_Check(10) Then
            Forma.Show(Me)
        Else
            Forma.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F4 opens the FrmALA01 lookup seeded through tCode; a result of OK (1) or Yes (6) copies
    ''' column 1 of its current row into Code1.
    ''' </summary>
    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Forma As New FrmALA01
            tCode = Code1.Text
            i = Forma.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = Forma.DG(1, Forma.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Forma As New FrmALA01
            tCode = Code2.Text
            i = Forma.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = Forma.DG(1, Forma.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Keeps LSolM on the same index, so its Text is the rate of the currency shown in SMoney.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    ''' <summary>
    ''' Only List1 is wired here; a Shift+left click passes the list to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) Then Change_CheckedListBox(sender)
    End Sub
End Class
