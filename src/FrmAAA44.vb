' Builds a filtered per-account balance report into a scratch table of a local Jet database, then
' opens FrmANA44 to show it. Mezan turns the form's filters into SQL fragments (S1 for ACC_A
' codes, S2 for the Balance1 and Balance2 sources, S3 for the summed columns). It then loads
' grouped totals into DT1, and Add_to_Mezan merges each row into the table named by TTi through
' the shared recordset TDataRc. When Check05 is checked, the rows with NoName = True are written
' first, so that amounts can be rolled up each row's CodeR chain. CN is shared by both methods as
' the next Number value and as the progress count in the title.
Imports ADODB

Public Class FrmAAA44
    ''' <summary>
    ''' Reset to True for each DT1 row in Add_to_Mezan and cleared when the row's SCode falls
    ''' outside the Code1/Code2 range.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Counts rows added and parent roll-up steps; it numbers new rows and is shown in the title as
    ''' progress, so Number values can skip where roll-ups happened between additions.
    ''' </summary>
    Dim CN As Integer
    Dim i As Integer
    ''' <summary>
    ''' S1 and S2 are WHERE fragments, each beginning with " And ", which are appended after a fixed
    ''' condition; S3 holds the summed SMaden/SDaen select list.
    ''' </summary>
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    ''' <summary>
    ''' Hidden list kept index-aligned with SMoney, so that LSolM.Text gives the SolM of the chosen
    ''' currency; entry 0 is "1" to match the extra first SMoney entry.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Reused for the NoName account rows and then for each Balance source; it is cleared after
    ''' each use so that rows do not carry over.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' One recordset shared by Mezan and Add_to_Mezan, reopened by every Open_Rec call, so it
    ''' always points at the last queried row set of the TTi table.
    ''' </summary>
    Dim TDataRc As Recordset = New Recordset
    ''' <summary>
    ''' Fills captions from TAccounts08, which Me_Load loads through Read_TAccounts(8) before
    ''' calling this.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAccounts08(26) & " ..."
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
        CmdCancel.Text = LCommand(09)
    End Sub
    ''' <summary>
    ''' Merges every DT1 row that passes the code range into the TTi table, adding a row the first
    ''' time a Code is seen and otherwise accumulating into the existing one.
    ''' </summary>
    Private Sub Add_to_Mezan()
        On Error Resume Next
        Dim i As Integer
        For i = 0 To DT1.Rows.Count - 1
            Ok = True
            ' Repeats the S2 range test on the row; codes are compared as strings, so "10" sorts
            ' before "9". An empty bound leaves that side open.
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(i).Item("SCode").ToString < Code1.Text Then Ok = False
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(i).Item("SCode").ToString > Code2.Text Then Ok = False
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(i).Item("SCode").ToString < Code1.Text Then Ok = False
                If DT1.Rows(i).Item("SCode").ToString > Code2.Text Then Ok = False
            End If
            If Ok Then
                ' Open_Rec's result is compared with 0 to mean that no row has this Code yet, so a
                ' new row is added; otherwise the found row is edited.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT1.Rows(i).Item("SCode").ToString, "'", "''") & "'") = 0 Then
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(i).Item("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(i).Item("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(i).Item("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(i).Item("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(i).Item("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    ' Index 0 keeps each account's own Money and SolM; any other choice stamps the
                    ' selected currency and its rate from LSolM.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(i).Item("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(i).Item("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                    TDataRc.Fields("Moving").Value = 0
                End If

                ' Totals accumulate across both Balance passes, so an account present in Balance1
                ' and Balance2 ends with the sum of both.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString), Users_Digits)
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                ' Only the larger side keeps the net: Maden 150 and Daen 100 give RMaden 50 and
                ' RDaen 0, while equal sides leave both at 0.
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                End If
                TDataRc.Fields("Moving").Value = TDataRc.Fields("Moving").Value + Val(DT1.Rows(i).Item("Cnumber").ToString)
                TDataRc.Update()
                ' Walks up the CodeR chain, adding the same amounts to every ancestor found in the
                ' TTi table; the walk stops at an empty CodeR or at the first code that has no
                ' row.
                If Check05.Checked Then
                    tCode = DT1.Rows(i).Item("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then
                            If SMoney.SelectedIndex = 0 Then
                                ' Conversion applies only when the parent's currency differs from
                                ' the row's. With SMaden 100, Y_SolM 2 and parent SolM 4,
                                ' Users_Check(33) gives 100*2/4 = 50; otherwise it gives 100*4/2 =
                                ' 200.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(i).Item("Money").ToString Then
                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString) * (Val(DT1.Rows(i).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString) * (Val(DT1.Rows(i).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i).Item("Y_SolM").ToString)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i).Item("Y_SolM").ToString)), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i).Item("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i).Item("SDaen").ToString), Users_Digits)
                            End If
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                            End If
                            TDataRc.Fields("Moving").Value = TDataRc.Fields("Moving").Value + Val(DT1.Rows(i).Item("Cnumber").ToString)
                            TDataRc.Update()
                            ' Moves to the next ancestor; the recordset now holds the parent, so
                            ' its CodeR is read from TDataRc.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        ' Lets the form repaint and update the title counter during long roll-ups.
                        System.Windows.Forms.Application.DoEvents()
                        CN += 1
                        Me.Text = TAccounts08(26) & " ..." & CN
                    Loop Until tCode = ""
                End If
            End If
            System.Windows.Forms.Application.DoEvents()
            Me.Text = TAccounts08(26) & " ..." & CN
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the TTi table from scratch for the current filters; CmdOk_Click calls this before
    ''' showing the report form.
    ''' </summary>
    Private Sub Mezan()
        On Error Resume Next
        Dim ii As Integer
        S1 = "" : S2 = ""
        Me.Cursor = Cursors.WaitCursor
        CN = 0
        ' State 1 is the ADO open state; the connection is closed first so that Open does not run
        ' on an already open connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' A fresh table name and table are made for each run, so results from an earlier run are
        ' not merged.
        TTi = Get_TableName()
        Call Create_Tables(TTi, 6)

        ' The same bounds go into S1 (column Code of ACC_A) and S2 (column SCode of the Balance
        ' sources).
        If Code1.Text <> "" And Code2.Text = "" Then
            S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "'"
            S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "'"
        ElseIf Code1.Text = "" And Code2.Text <> "" Then
            S1 = " And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
            S2 = " And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
        ElseIf Code1.Text <> "" And Code2.Text <> "" Then
            S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "'" & " And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
            S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "'" & " And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
        End If

        ' DatabaseType 1 uses boolean literals, while other back ends compare against the text
        ' 'True'/'False'; the same split recurs for Send and NoName below.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [SP] = " & False
            Else
                S2 = S2 & " And [SP] = 'False'"
            End If
        End If
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S2 = S2 & " And E_Money = '" & Replace(SMoney.Text, "'", "''") & "'"
        If NameD.Text <> "" Then S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        ' Unless Check02 is checked, rows are limited either to the user's part name or to blank
        ' NameD, or else to the Filter_Parts(2) fragment when that is not empty.
        If Filter_Parts(2) = "" And Not Check02.Checked Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        ElseIf Not Check02.Checked Then
            S2 = S2 & Filter_Parts(2)
        End If
        If Check06.Checked = False Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [Send] = " & True
            Else
                S2 = S2 & " And [Send] = 'True'"
            End If
        End If

        ' Each unchecked invoice type adds an exclusion, so unchecking every entry leaves only
        ' rows whose NoInv matches none of them.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S2 = S2 & " And [NoInv] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
        Next i
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S2 = S2 & " And [NoInvE] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
        Next i

        ' Opens the whole table so that the AddNew calls below append to it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Seeds one zero-total row per NoName account in the code range, so that CodeR roll-ups in
        ' Add_to_Mezan find parent rows to add into.
        If Check05.Checked = True Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If
            For ii = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(ii).Item("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(ii).Item("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(ii).Item("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(ii).Item("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(ii).Item("SNameR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields("Money").Value = DT1.Rows(ii).Item("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(ii).Item("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                TDataRc.Fields("Moving").Value = 0
                Me.Text = TAccounts08(26) & " ..." & CN
                TDataRc.Update()
                System.Windows.Forms.Application.DoEvents()
            Next
            DT1.Clear()
        End If

        ' Runs the same grouped query against Balance1 and then Balance2, merging each result
        ' before the next.
        For ib As Integer = 1 To 2
            If DatabaseType = 1 Then
                ' Index 0 converts each entry from E_Money to the account's own Money; otherwise
                ' it converts to the selected currency at LSolM's rate. With S_Maden 10, E_SolM 3
                ' and D_SolM 1.5, Users_Check(33) gives 10*3/1.5 = 20; otherwise it gives 10/3*1.5
                ' = 5.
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
                ' Jet dates are wrapped in # and IIf is used; the other branch quotes dates and
                ' uses CASE. Having Count > Val(Text1.Text) keeps accounts with more entries than
                ' that number, so an empty Text1 (Val 0) keeps any account with one or more.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & ib & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) > " & Val(Text1.Text) & " Order By [SCode]", DT1)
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
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Count([D_UUID]) AS Cnumber From [Balance" & ib & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Having Count(D_UUID) > " & Val(Text1.Text) & " Order By [SCode]", DT1)
            End If
            Add_to_Mezan()
            DT1.Clear()
        Next
        ' The recordset is closed before the bulk delete so that the table is not left open for
        ' edits.
        TDataRc.Close()
        ' Unless Check04 is checked, accounts whose four totals are all zero are removed,
        ' including NoName rows that received nothing.
        If Check04.Checked = False Then dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")

        Me.Text = TAccounts08(26) & " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Order matters here: the captions need TAccounts08, and the extra index 0 entries are
    ''' inserted after Read_Money so that SMoney and LSolM stay aligned.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(8)
        C_Labels()
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_PartName(NameD, "ACC_D", "NameD")
        Read_Money(SMoney, LSolM)

        Code1.Text = ""
        ' ArNoInv is a hidden combo created in code and passed along with the two invoice lists.
        Add_List1(List1, List2, ArNoInv, 1)
        ' Entry 0 of SMoney selects per-account currency mode; its paired LSolM entry is 1.
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)
    End Sub
    ''' <summary>
    ''' Mezan must finish before FrmANA44 opens, since the report reads the TTi table; the currency
    ''' and dates are handed over through the shared values tCodeR, F_Date and T_Date.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim F As New FrmANA44
        Mezan()

        tCodeR = SMoney.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        ' Users_Check(10) chooses a modeless report window instead of a modal one.
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' F4 opens the FrmALA01 lookup, seeded through tCode with the current text; a result of 1 or 6
    ''' (OK or Yes) copies column 1 of the selected grid row.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tCode = Code1.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code1, filling the upper bound of the code range.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tCode = Code2.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Keeps LSolM on the same index, so that LSolM.Text is the rate used by Mezan and Add_to_Mezan
    ''' for the chosen currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    ''' <summary>
    ''' Shift with a left click hands List1 to Change_CheckedListBox; List2 is not wired to this
    ''' handler.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> Nothing Then sender = Change_CheckedListBox(sender)
        End If
    End Sub
End Class
