' Builds a temporary balance table in a Jet database under the startup folder and then opens
' FrmANE43 to show it. Mezan turns the form's filters into SQL conditions. It reads grouped totals
' from Balance1 and then Balance2, and hands each result to Add_to_Mezan, which merges the rows by
' account code into the temporary table. When Check05 is ticked, the NoName=True accounts are
' inserted first, so each row's totals can be added up its CodeR chain. The table name is kept in
' TTi, the form's dates and currency are copied to globals, and dbTemp is closed before the report
' form opens.
Imports ADODB

Public Class FrmAAE43
    ''' <summary>
    ''' CN numbers the new rows and is also shown in the title bar as a progress count while Mezan
    ''' runs.
    ''' </summary>
    Dim Ok As Boolean, CN As Integer, i As Integer
    Dim S1 As String, S2 As String, S3 As String
    ''' <summary>
    ''' LSolM is never shown; its items run parallel to SMoney, so LSolM.Text is the rate for the
    ''' selected currency. DT1 is refilled by each query and cleared after use.
    ''' </summary>
    Dim LSolM As New ListBox, DT1 As New DataTable
    ''' <summary>
    ''' TDataRc is the one recordset that Open_Rec reopens for every lookup, so it always points at
    ''' the row that was fetched last.
    ''' </summary>
    Dim EnNoInv As New ComboBox, TDataRc As Recordset = New Recordset

    Private Sub C_Labels()
        ' Reads captions from TAccounts08, so Read_TAccounts(8) must run before this, as Me_Load
        ' does.
        Text = TAccounts08(24) & " ..."
        Me.Label3.Text = TAccounts08(1) & " : "
        Me.Label1.Text = TAccounts08(2) & " : "
        Me.Label8.Text = TAccounts08(3) & " : "
        Me.Label7.Text = TAccounts08(4) & " : "
        Me.Label5.Text = TAccounts08(5) & " : "
        Me.Label9.Text = TAccounts08(6) & " : "
        Me.Label2.Text = TAccounts08(25) & " : "

        Me.GroupBox2.Text = " " & TAccounts08(7) & " "
        Me.GroupBox3.Text = " " & TAccounts08(8) & " "
        Me.Check01.Text = TAccounts08(9)
        Me.Check02.Text = TAccounts08(10)
        Me.Check04.Text = TAccounts08(12)
        Me.Check05.Text = TAccounts08(13)
        Me.Check06.Text = TAccounts08(14)

        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub
    '************************************
    Private Sub Add_to_Mezan()
        On Error Resume Next

        ' Checks the code range again on each row with VB string comparison, alongside the range
        ' already in the SQL.
        For I As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(I)("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    If DT1.Rows(I)("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        If DT1.Rows(I)("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(I)("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If
            If Ok Then
                ' Looks up the row with this code in the temporary table. When Open_Rec returns 0,
                ' a new row is added with zero totals, so a code seen in the Balance1 pass is
                ' reused in the Balance2 pass.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & DT1.Rows(I)("SCode").ToString & "'") = 0 Then
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(I)("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(I)("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(I)("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(I)("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(I)("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0

                    ' Index 0 keeps each account's own currency and rate. Any other choice stamps
                    ' the selected currency and its rate from LSolM.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(I)("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(I)("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    TDataRc.Fields("Moving").Value = 0
                End If
                ' Adds to the stored totals instead of replacing them, so both passes and repeated
                ' codes add up. Values are rounded to Users_Digits.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(I)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(I)("SDaen").ToString), Users_Digits)
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                ' Only the larger side keeps a net value. For example, Maden 150 and Daen 100 give
                ' RMaden 50 and RDaen 0; equal sides leave both at 0.
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                Else
                    If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                        TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                    End If
                End If

                ' Moving adds up Cnumber, the count of D_UUID from the grouped query.
                TDataRc.Fields("Moving").Value = TDataRc.Fields("Moving").Value + Val(DT1.Rows(I)("Cnumber").ToString)

                TDataRc.Update()

                ' Walks up the CodeR chain and adds this row's amounts to each ancestor in the
                ' temporary table. The walk stops at an empty CodeR or at a code that has no row;
                ' such rows exist only if Mezan pre-inserted them.
                If Check05.Checked Then
                    tCode = DT1.Rows(I)("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & tCode & "'") > 0 Then
                            If SMoney.SelectedIndex = 0 Then
                                ' The amounts are converted only when the ancestor's currency
                                ' differs from the row's. With Users_Check(33), SMaden 100, row
                                ' rate 3 and ancestor rate 1.5 give 100*(3/1.5)=200; without it,
                                ' 100*(1.5/3)=50.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(I)("Money").ToString Then
                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(I)("SMaden").ToString) * (Val(DT1.Rows(I)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(I)("SDaen").ToString) * (Val(DT1.Rows(I)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(I)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(I)("Y_SolM").ToString)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(I)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(I)("Y_SolM").ToString)), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(I)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(I)("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                ' With a fixed currency chosen, every row already has the same
                                ' currency, so the amounts are added unchanged.
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(I)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(I)("SDaen").ToString), Users_Digits)
                            End If
                            ' Works out the ancestor's net sides again from its new totals, the
                            ' same way as for the row itself.
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            Else
                                If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                            End If
                            TDataRc.Fields("Moving").Value = TDataRc.Fields("Moving").Value + Val(DT1.Rows(I)("Cnumber").ToString)
                            TDataRc.Update()
                            ' Moves to the next ancestor. The loop condition then checks whether
                            ' this code is empty.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        Application.DoEvents()
                        ' CN also advances for each ancestor visited, so the title keeps moving
                        ' during long roll-ups.
                        CN += 1
                        Me.Text = TAccounts08(24) & " ..." & CN
                    Loop While tCode <> ""
                End If
            End If

            Application.DoEvents()

            Me.Text = TAccounts08(24) & " ..." & CN
        Next I
    End Sub
    '************************************
    Private Sub Mezan()
        On Error Resume Next

        ' S1 filters the account table on [Code], and S2 filters the balance sources on [SCode]
        ' plus the other options. Quotes in typed text are doubled before they go into SQL.
        S1 = "" : S2 = ""
        Cursor = Cursors.WaitCursor
        CN = 0

        ' Closes any open connection before reopening it on Temp.mdb. This method closes it again
        ' at the end.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Gets a table name and creates that table. TTi stays global so the report form can read
        ' it.
        TTi = Get_TableName()
        Create_Tables(TTi, 6)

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
        ' Without Users_Check(36), rows flagged SP are left out. DatabaseType 1 compares with a
        ' Boolean literal, and other types compare with the text 'False'.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then S2 += " And [SP] = False" Else S2 += " And [SP] = 'False'"
        End If

        ' The currency filter applies only when Check01 is ticked and a specific currency (not
        ' index 0) is selected.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S2 &= " And E_Money = '" & SMoney.Text & "'"
        If NameD.Text <> "" Then S2 &= " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        ' When Check02 is unticked and Filter_Parts(2) is empty, rows are limited to the user's
        ' own part name or a blank one. Otherwise the Filter_Parts(2) text is appended. A ticked
        ' Check02 adds no part filter.
        If Filter_Parts(2) = "" And Check02.Checked = False Then S2 &= " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')" Else If Check02.Checked = False Then S2 += Filter_Parts(2)
        ' Unless Check06 is ticked, only rows with [Send] true are counted.
        If Check06.Checked = False Then
            If DatabaseType = 1 Then S2 &= " And [Send] = True" Else S2 &= " And [Send] = 'True'"
        End If

        ' Each unchecked entry in List1 or List2 excludes its NoInvE or NoInv value.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then S2 &= " And [NoInvE] <> '" & List1.Items(I) & "'"
        Next

        For I = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then S2 &= " And [NoInv] <> '" & List2.Items(I) & "'"
        Next

        ' Opens the whole temporary table so that AddNew below can append rows.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' Pre-inserts every NoName=True account in the code range with zero totals. This gives the
        ' roll-up in Add_to_Mezan rows to add into.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If

            For I As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(I)("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(I)("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(I)("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(I)("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(I)("SNameR").ToString

                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields("Money").Value = DT1.Rows(I)("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(I)("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                TDataRc.Fields("Moving").Value = 0
                Me.Text = TAccounts08(24) & " ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next I
            ' Clears DT1 so the balance queries below fill an empty table.
            DT1.Clear()
        End If

        ' Two passes, over Balance1 and then Balance2. Both merge into the same temporary rows by
        ' code.
        For I As Integer = 1 To 2
            If DatabaseType = 1 Then
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        ' Entries in another currency are converted inside the query. With S_Maden
                        ' 10, E_SolM 4 and D_SolM 2, Users_Check(33) gives 10*4/2=20; otherwise
                        ' 10/4*2=5.
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        ' With a fixed currency selected, the target rate is the LSolM value
                        ' written into the SQL as a number.
                        S3 = "Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoney.Text & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' Jet syntax uses IIf and #-delimited dates. The Having clause keeps only groups
                ' with at most Text1 movements; Val of an empty box gives 0.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & I & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) <= " & Val(Text1.Text) & " Order By [SCode]", DT1)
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
                ' Other database types get the same query, written with CASE and quoted dates.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & I & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) <= " & Val(Text1.Text) & " Order By [SCode]", DT1)
            End If
            Add_to_Mezan()
            DT1.Clear()
        Next I
        TDataRc.Close()
        ' Unless Check04 is ticked, rows with all four totals at zero are deleted. This includes
        ' pre-inserted NoName rows that nothing added to.
        If Check04.Checked = False Then dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")

        Me.Text = TAccounts08(24) & " ..."

        dbTemp.Close()

        Cursor = Cursors.Default
    End Sub
    '**********************************************
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The captions must be loaded before C_Labels reads them.
        Read_TAccounts(8)
        C_Labels()
        ' Check02 can be ticked or changed only when Users_Check(17) allows it.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)

        Get_Dates(Me.FDate.Value, Me.TDate.Value, "ACC_E", 0)

        ' Index 0 is inserted into both lists together, with a rate of "1", so the SMoney and
        ' LSolM indexes stay aligned.
        Read_Money(Me.SMoney, LSolM)
        Me.Code1.Text = ""
        Read_PartName(Me.NameD, "ACC_D", "NameD")
        Add_List1(Me.List1, Me.List2, EnNoInv, 1)
        Me.SMoney.Items.Insert(0, TAccounts08(15))
        Me.LSolM.Items.Insert(0, "1")
        Me.Code2.Text = ""

        ' Setting the text to the index-0 caption selects the "own currency" choice.
        Me.SMoney.Text = TAccounts08(15)
    End Sub

    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Click
        Dim fNewDoc As FrmANE43 = New FrmANE43

        ' Mezan fills and closes the temporary table before the report form is created and shown.
        Mezan()

        ' Passes the selected currency and the date range to the report form through globals.
        tCodeR = Me.SMoney.Text
        F_Date = Me.FDate.Value
        T_Date = Me.TDate.Value
        ' Users_Check(10) decides whether the report opens modeless or modal.
        If Users_Check(10) Then
            fNewDoc.Show(Me)
        Else
            fNewDoc.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        ' F4 opens the lookup form, seeded through tCode. A result of OK (1) or Yes (6) copies
        ' column 1 of the chosen grid row into the box.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim fInstead As FrmALE01 = New FrmALE01
            tCode = Code1.Text
            i = fInstead.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = fInstead.DG(1, fInstead.DG.CurrentRow.Index).Value
        End If
    End Sub
    '*************************************
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim fInstead As FrmALE01 = New FrmALE01
            tCode = Code2.Text
            i = fInstead.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = fInstead.DG(1, fInstead.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps LSolM on the same index as SMoney, so that LSolM.Text gives the matching rate.
        Me.LSolM.SelectedIndex = Me.SMoney.SelectedIndex
    End Sub
    '***********************************
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A left click with Shift held passes the list to Change_CheckedListBox.
            If Control.ModifierKeys And Keys.Shift Then sender = Change_CheckedListBox(sender)
        End If
    End Sub
End Class
