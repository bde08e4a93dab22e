' Builds a per-account summary into a freshly created table of the local Temp.mdb file and then
' opens the FrmANA22 form on it. Mezan opens the temp database and turns the form's filters into
' SQL fragments. If Check05 is on, it first seeds zero rows for the accounts whose NoName flag is
' set. It then reads grouped monthly sums from Balance1 and Balance2 and passes each result to
' Add_to_Mezan, which adds them into one row per code and can roll them up the CodeR chain. The
' form state and the shared TDataRc recordset link these steps, so Mezan must run before the
' report form opens.
Imports System.Data.OleDb
Imports ADODB

Public Class FrmAAA22
    Dim Ok As Boolean
    ''' <summary>
    ''' CN numbers every row written to the temp table and is shown in the title bar as progress. It
    ''' grows each time a parent is visited in the roll-up as well, so the Number values can skip.
    ''' </summary>
    Dim CN, i, MM As Integer
    Dim S1, S2, S3 As String
    ''' <summary>
    ''' LSolM is a hidden list kept index-aligned with SMoney, so its selected text is the SolM
    ''' value of the chosen SMoney entry.
    ''' </summary>
    Dim LSolM As New ListBox
    Dim DT1 As New DataTable
    ''' <summary>
    ''' ArNoInv is only filled by Add_List1 in Me_Load alongside List1 and List2.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' TDataRc is shared by Mezan, Add_to_Mezan and the Check07 block, and each Open_Rec call
    ''' repositions it on a new query. Code that runs after a lookup therefore works on whatever row
    ''' that lookup left current.
    ''' </summary>
    Dim TDataRc As New Recordset
    ''' <summary>
    ''' MezanFailed is set by the error handler in Mezan so that CmdOk_Click stops before opening
    ''' the report form.
    ''' </summary>
    Dim MezanFailed As Boolean
    '____________________________________________________________________________________________
    Private Sub C_Labels()
        ' Every caption comes from TAccounts08 or LCommand, so this must run after
        ' Read_TAccounts(8) in Me_Load.
        Text = TAccounts08(23) + " ..."
        Label3.Text = TAccounts08(1) + " : "
        Label1.Text = TAccounts08(2) + " : "
        Label8.Text = TAccounts08(3) + " : "
        Label7.Text = TAccounts08(4) + " : "
        Label5.Text = TAccounts08(5) + " : "
        Label9.Text = TAccounts08(6) + " : "
        GroupBox2.Text = " " + TAccounts08(7) + " "
        GroupBox3.Text = " " + TAccounts08(8) + " "
        Check01.Text = TAccounts08(9)
        Check02.Text = TAccounts08(10)
        Check03.Text = TAccounts08(11)
        Check04.Text = TAccounts08(12)
        Check05.Text = TAccounts08(13)
        Check06.Text = TAccounts08(14)
        Check07.Text = TAccounts08(37)
        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub
    '____________________________________________________________________________________________
    Private Sub Add_to_Mezan()
        ' A failing row does not stop the run: execution carries on with the next statement and
        ' the remaining rows.
        On Error Resume Next

        ' Each DT1 row is one account's sum for one calendar month of one Balance table, so the
        ' same code can appear several times and must be merged into a single temp row.
        For Mi As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            ' MMonth comes from Month(E_Date), so it lies between 1 and 12 and picks which of the
            ' twelve MadenN/DaenN column pairs receive this row.
            MM = DT1.Rows(Mi).Item("MMonth").ToString
            ' The code range is checked again here as a string comparison, so digits sort
            ' character by character: with Code1 "12", an SCode of "115" is below it and is
            ' skipped.
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(Mi).Item("SCode").ToString < Code1.Text Then Ok = False
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(Mi).Item("SCode").ToString > Code2.Text Then Ok = False
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(Mi).Item("SCode").ToString < Code1.Text Then Ok = False
                If DT1.Rows(Mi).Item("SCode").ToString > Code2.Text Then Ok = False
            End If
            If Ok Then
                ' A True result is treated as an existing temp row for this code, and the sums are
                ' added onto it. Otherwise a new row is created with all totals zeroed before the
                ' same additions run.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT1.Rows(Mi).Item("SCode").ToString, "'", "''") & "'") Then
                Else
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(Mi).Item("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(Mi).Item("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(Mi).Item("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(Mi).Item("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(Mi).Item("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    For i = 1 To 12
                        TDataRc.Fields("Maden" & i).Value = 0
                        TDataRc.Fields("Daen" & i).Value = 0
                    Next
                    ' Index 0 of SMoney is the entry inserted in Me_Load and keeps each account's
                    ' own Money and SolM. Any other index stamps the chosen currency and its LSolM
                    ' value on the row.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(Mi).Item("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(Mi).Item("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                End If
                ' Additions are rounded to Users_Digits after every step, so repeated merges of
                ' the same code do not build up extra decimals.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(Mi).Item("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(Mi).Item("SDaen").ToString), Users_Digits)
                TDataRc.Fields("Maden" & MM).Value = Math.Round(TDataRc.Fields("Maden" & MM).Value + Val(DT1.Rows(Mi).Item("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen" & MM).Value = Math.Round(TDataRc.Fields("Daen" & MM).Value + Val(DT1.Rows(Mi).Item("SDaen").ToString), Users_Digits)
                ' RMaden and RDaen hold the net of the two totals on one side only. For example,
                ' Maden 300 and Daen 120 give RMaden 180 and RDaen 0, and equal totals leave both
                ' at 0.
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                End If
                ' The monthly nets are rebuilt for all twelve months, not just MM, so a row
                ' reached through another month stays consistent.
                For i = 1 To 12
                    TDataRc.Fields("RMaden" & i).Value = 0
                    TDataRc.Fields("RDaen" & i).Value = 0
                    If TDataRc.Fields("Maden" & i).Value > TDataRc.Fields("Daen" & i).Value Then
                        TDataRc.Fields("RMaden" & i).Value = Math.Round(TDataRc.Fields("Maden" & i).Value - TDataRc.Fields("Daen" & i).Value, Users_Digits)
                    ElseIf TDataRc.Fields("Maden" & i).Value < TDataRc.Fields("Daen" & i).Value Then
                        TDataRc.Fields("RDaen" & i).Value = Math.Round(TDataRc.Fields("Daen" & i).Value - TDataRc.Fields("Maden" & i).Value, Users_Digits)
                    End If
                Next
                TDataRc.Update()
                ' Check05 adds the same amounts to every ancestor found by following CodeR from
                ' this account upward. The walk stops when a parent code is not in the temp table
                ' or a row's CodeR is empty.
                If Check05.Checked Then
                    tCode = DT1.Rows(Mi).Item("CodeR").ToString
                    Do
                        ' The parent rows are found here only if they were seeded earlier, such as
                        ' by the NoName pass in Mezan, or were written for their own entries.
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") Then
                            If SMoney.SelectedIndex = 0 Then
                                ' When the parent's currency differs from the row's, the amount is
                                ' rescaled by the ratio of the two SolM values. For example,
                                ' SMaden 100, a row Y_SolM of 4 and a parent SolM of 2 add 200
                                ' when Users_Check(33) is set and 50 otherwise.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(Mi).Item("Money").ToString Then
                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(Mi).Item("SMaden").ToString) * (Val(DT1.Rows(Mi).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(Mi).Item("SDaen").ToString) * (Val(DT1.Rows(Mi).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                        TDataRc.Fields("Maden" & MM).Value = Math.Round(TDataRc.Fields("Maden" & MM).Value + Val(DT1.Rows(Mi).Item("SMaden").ToString) * (Val(DT1.Rows(Mi).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                        TDataRc.Fields("Daen" & MM).Value = Math.Round(TDataRc.Fields("Daen" & MM).Value + Val(DT1.Rows(Mi).Item("SDaen").ToString) * (Val(DT1.Rows(Mi).Item("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(Mi).Item("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(Mi).Item("Y_SolM").ToString)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(Mi).Item("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(Mi).Item("Y_SolM").ToString)), Users_Digits)
                                        TDataRc.Fields("Maden" & MM).Value = Math.Round(TDataRc.Fields("Maden" & MM).Value + Val(DT1.Rows(Mi).Item("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(Mi).Item("Y_SolM").ToString)), Users_Digits)
                                        TDataRc.Fields("Daen" & MM).Value = Math.Round(TDataRc.Fields("Daen" & MM).Value + Val(DT1.Rows(Mi).Item("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(Mi).Item("Y_SolM").ToString)), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(Mi).Item("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(Mi).Item("SDaen").ToString), Users_Digits)
                                    TDataRc.Fields("Maden" & MM).Value = Math.Round(TDataRc.Fields("Maden" & MM).Value + Val(DT1.Rows(Mi).Item("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen" & MM).Value = Math.Round(TDataRc.Fields("Daen" & MM).Value + Val(DT1.Rows(Mi).Item("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(Mi).Item("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(Mi).Item("SDaen").ToString), Users_Digits)
                                TDataRc.Fields("Maden" & MM).Value = Math.Round(TDataRc.Fields("Maden" & MM).Value + Val(DT1.Rows(Mi).Item("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen" & MM).Value = Math.Round(TDataRc.Fields("Daen" & MM).Value + Val(DT1.Rows(Mi).Item("SDaen").ToString), Users_Digits)
                            End If
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                            End If
                            For i = 1 To 12
                                TDataRc.Fields("RMaden" & i).Value = 0
                                TDataRc.Fields("RDaen" & i).Value = 0
                                If TDataRc.Fields("Maden" & i).Value > TDataRc.Fields("Daen" & i).Value Then
                                    TDataRc.Fields("RMaden" & i).Value = Math.Round(TDataRc.Fields("Maden" & i).Value - TDataRc.Fields("Daen" & i).Value, Users_Digits)
                                ElseIf TDataRc.Fields("Maden" & i).Value < TDataRc.Fields("Daen" & i).Value Then
                                    TDataRc.Fields("RDaen" & i).Value = Math.Round(TDataRc.Fields("Daen" & i).Value - TDataRc.Fields("Maden" & i).Value, Users_Digits)
                                End If
                            Next
                            TDataRc.Update()
                            ' Moving tCode to this parent's CodeR climbs one level per pass of the
                            ' loop.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        Application.DoEvents()
                        CN += 1
                        Me.Text = TAccounts08(23) & " ..." & CN
                    Loop While tCode <> ""
                End If
            End If
            Application.DoEvents()
            Me.Text = TAccounts08(23) & " ..." & CN
        Next
    End Sub
    '____________________________________________________________________________________________
    Private Sub Mezan()
        ' The flag is cleared first so that a failure from an earlier click does not block the
        ' next report.
        MezanFailed = False
        On Error GoTo Mezan_Error
        Dim y As Integer
        Dim Code1Q As String = Replace(Code1.Text, "'", "''")
        Dim Code2Q As String = Replace(Code2.Text, "'", "''")
        Dim NameDQ As String = Replace(NameD.Text, "'", "''")
        Dim SMoneyQ As String = Replace(SMoney.Text, "'", "''")

        S1 = ""
        S2 = ""
        Cursor = Cursors.WaitCursor
        CN = 0
        ' An already open connection is closed so that the Open call below does not fail on a
        ' connection that is still open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Each run gets a new table name from Get_TableName, created by Create_Tables. The name is
        ' kept in TTi, which Add_to_Mezan and the later reads use.
        TTi = Get_TableName()
        Create_Tables(TTi, 5)
        ' S1 filters ACC_A by [Code] for the NoName seeding, while S2 filters the Balance tables
        ' by [SCode]. Both carry the same code range built from the escaped texts.
        If Code1.Text <> "" And Code2.Text = "" Then
            S1 = " And [Code] >= '" + Code1Q + "'"
            S2 = " And [SCode] >= '" + Code1Q + "'"
        ElseIf Code1.Text = "" And Code2.Text <> "" Then
            S1 = " And [Code] <= '" + Code2Q + "'"
            S2 = " And [SCode] <= '" + Code2Q + "'"
        ElseIf Code1.Text <> "" And Code2.Text <> "" Then
            S1 = " And [Code] >= '" + Code1Q + "' And [Code] <= '" + Code2Q + "'"
            S2 = " And [SCode] >= '" + Code1Q + "' And [SCode] <= '" + Code2Q + "'"
        End If
        ' Unless Users_Check(36) is set, entries whose SP flag is set are left out. DatabaseType 1
        ' gets a Jet boolean literal, and other types compare against the text 'False'.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                S2 = S2 + " And [SP] = False"
            Else
                S2 = S2 + " And [SP] = 'False'"
            End If
        End If
        ' With Check01 on and a specific currency chosen, only entries whose E_Money equals that
        ' currency are summed.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S2 = S2 + " And E_Money = '" + SMoneyQ + "'"
        If NameD.Text <> "" Then S2 = S2 + " And [NameD] = '" + NameDQ + "'"
        ' With Check02 off, entries are limited either to the user's part name or a blank NameD,
        ' or to the Filter_Parts(2) clause when that is not empty. With Check02 on, no part filter
        ' is added.
        If Filter_Parts(2) = "" And Check02.Checked = False Then S2 = S2 + " And (NameD = '" + Replace(Users_PartName, "'", "''") + "' Or NameD = '')" Else If Check02.Checked = False Then S2 = S2 + Filter_Parts(2)
        ' Unless Check06 is on, only entries whose Send flag is set are included.
        If Check06.Checked = False Then
            If DatabaseType = 1 Then
                S2 = S2 + " And [Send] = True"
            Else
                S2 = S2 + " And [Send] = 'True'"
            End If
        End If
        ' Every unchecked List1 item excludes entries with that NoInv value, and every unchecked
        ' List2 item excludes that NoInvE value. Checking all items therefore adds no condition.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then S2 = S2 & " And [NoInv] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then S2 = S2 & " And [NoInvE] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
        Next
        ' The whole temp table is opened so that AddNew can append the seeded rows.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Accounts whose NoName flag is set get zero rows first, so the CodeR roll-up in
        ' Add_to_Mezan finds a parent row to add into. Their SolM is taken from ACC_Y, joined on
        ' Money.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM " + _
                                  "FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" + S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM " + _
                                  "FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" + S1, DT1)
            End If
            For y = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(y).Item("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(y).Item("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(y).Item("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(y).Item("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(y).Item("SNameR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                For i = 1 To 12
                    TDataRc.Fields("Maden" & i).Value = 0
                    TDataRc.Fields("Daen" & i).Value = 0
                    TDataRc.Fields("RMaden" & i).Value = 0
                    TDataRc.Fields("RDaen" & i).Value = 0
                Next
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields("Money").Value = DT1.Rows(y).Item("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(y).Item("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                Me.Text = TAccounts08(23) & " ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next
            ' The table is emptied so that the Balance queries below fill DT1 with only their own
            ' rows.
            DT1.Clear()
        End If
        ' Balance1 and then Balance2 are read in turn into the same temp table, and Add_to_Mezan
        ' merges both by code.
        For y = 1 To 2
            If DatabaseType = 1 Then
                ' S3 builds the two converted sums. An entry whose E_Money equals the target
                ' currency is summed as is, and any other is scaled by E_SolM against the target
                ' SolM. Users_Check(33) decides whether E_SolM multiplies or divides, matching the
                ' ratio direction used in Add_to_Mezan.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    ' With a specific currency chosen, the target is that currency and its LSolM
                    ' value is written into the SQL as a number in place of D_SolM.
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = '" & SMoneyQ & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoneyQ & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & SMoneyQ & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & SMoneyQ & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' Jet needs #-delimited dates, formatted with R_Date. Grouping by Month(E_Date)
                ' gives one row per account per month, and that month becomes MM in Add_to_Mezan.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " + S3 + ", Month(E_Date) AS MMonth From [Balance" & y & "] WHERE E_Date >= #" + Format(FDate.Value, R_Date) + "# And E_Date <= #" + Format(TDate.Value, R_Date) + "#" + S2 + " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], Month(E_Date) Order By [SCode]", DT1)
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" & SMoneyQ & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & SMoneyQ & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & SMoneyQ & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & SMoneyQ & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                ' Other database types take the dates as quoted strings and use CASE WHEN in place
                ' of IIf.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " + S3 + ", Month(E_Date) AS MMonth From [Balance" & y & "] WHERE E_Date >= '" + Format(FDate.Value, R_Date) + "' And E_Date <= '" + Format(TDate.Value, R_Date) + "'" + S2 + " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], Month(E_Date) Order By [SCode]", DT1)
            End If
            Add_to_Mezan()
            DT1.Clear()
        Next
        TDataRc.Close()
        ' Unless Check04 is on, codes whose four totals are all zero are removed, including seeded
        ' NoName rows that nothing added to.
        If Not Check04.Checked Then dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        Me.Text = TAccounts08(23) + " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        If Check07.Checked Then
            ' FrmAAA30 is never shown, so setting its lists raises errors; they are skipped as before.
            On Error Resume Next
            ' The code treats TTi after Khetam as the other form's table: it reads the 'ZZ' row
            ' from it and then drops it. The saved name is used to append that row to this run's
            ' table and is restored into TTi at the end.
            Dim SystemTTi As String = TTi

            Dim frm As New FrmAAA30

            Read_TAccounts(9)
            ' The currency and part names are copied item by item as strings so that FrmAAA30
            ' offers the same choices as this form.
            Dim items(SMoney.Items.Count - 1) As Object
            SMoney.Items.CopyTo(items, 0)
            frm.SMoney.Items.AddRange(Array.ConvertAll(Of Object, String)(items, AddressOf Convert.ToString))
            Dim nameitems(NameD.Items.Count - 1) As Object
            NameD.Items.CopyTo(nameitems, 0)
            frm.NameD.Items.AddRange(Array.ConvertAll(Of Object, String)(nameitems, AddressOf Convert.ToString))
            Read_TSale(frm.TSale, True)
            frm.Option3.Checked = True
            frm.FDate.Value = FDate.Value
            frm.TDate.Value = TDate.Value
            frm.SMoney.Text = SMoney.Text
            frm.NameD.Text = NameD.Text
            frm.CFPeriod.Text = Users_CFPeriod
            frm.CTPeriod.Text = Users_CTPeriod
            frm.CCapital.Text = Users_CCapital
            frm.CGainLoss.Text = Users_CGainLoss
            frm.Depreciation.Text = Users_Depreciation
            frm.TSale.Items.Add(TAccounts09(26))

            ' FrmAAA30's List1 items 0, 1 and 8 take the states of Check01, Check02 and Check06.
            frm.List1.SetItemChecked(0, Check01.Checked)
            frm.List1.SetItemChecked(1, Check02.Checked)
            frm.List1.SetItemChecked(8, Check06.Checked)

            frm.Khetam()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
            ' If a 'ZZ' row exists, its totals and currency are copied into a new row of this
            ' run's table. Its monthly columns are left at zero, and its CodeR is empty, so no
            ' roll-up reaches past it.
            If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = 'ZZ'") Then
                CardG_Code = TDataRc.Fields("Code").Value
                CardG_Name = TDataRc.Fields("Name").Value
                CardG_Maden = TDataRc.Fields("Maden").Value
                CardG_Daen = TDataRc.Fields("Daen").Value
                CardG_Type = TDataRc.Fields("RMaden").Value
                CardG_TypeE = TDataRc.Fields("RDaen").Value
                CardG_Money = TDataRc.Fields("Money").Value
                CardG_SolM = TDataRc.Fields("SolM").Value
                Open_Rec(dbTemp, TDataRc, "Select * From [" & SystemTTi & "]")
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("UUID").Value = ""
                TDataRc.Fields("Code").Value = CardG_Code
                TDataRc.Fields("Name").Value = CardG_Name
                TDataRc.Fields("CodeR").Value = ""
                TDataRc.Fields("NameR").Value = CardG_Name
                TDataRc.Fields("NoName").Value = False
                TDataRc.Fields("Maden").Value = CardG_Maden
                TDataRc.Fields("Daen").Value = CardG_Daen
                TDataRc.Fields("RMaden").Value = CardG_Type
                TDataRc.Fields("RDaen").Value = CardG_TypeE
                TDataRc.Fields("Money").Value = CardG_Money
                TDataRc.Fields("SolM").Value = CardG_SolM
                For i = 1 To 12
                    TDataRc.Fields("Maden" & i).Value = 0
                    TDataRc.Fields("Daen" & i).Value = 0
                    TDataRc.Fields("RMaden" & i).Value = 0
                    TDataRc.Fields("RDaen" & i).Value = 0
                Next
                TDataRc.Update()
            End If
            dbTemp.Execute("Drop table [" & TTi & "]")
            TDataRc.Close()
            dbTemp.Close()
            TTi = SystemTTi
        End If
        Exit Sub
Mezan_Error:
        ' Any error raised before the Check07 block ends the run here: the cursor and title are
        ' reset and the message is shown.
        MezanFailed = True
        Me.Cursor = Cursors.Default
        Me.Text = TAccounts08(23) + " ..."
        MsgBox(Err.Description)
    End Sub
    '____________________________________________________________________________________________
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Called before C_Labels, which takes every caption from TAccounts08.
        Read_TAccounts(8)
        C_Labels()
        ' Check02 can only be ticked or changed when Users_Check(17) allows it.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_Money(SMoney, LSolM)
        Code1.Text = ""
        Read_PartName(NameD, "ACC_D", "NameD")
        Add_List1(List1, List2, ArNoInv, 1)
        ' The entry inserted at index 0 in both lists keeps them aligned: SMoney index 0 means
        ' "each account's own currency", paired with a SolM of "1".
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)
        ' Saved options are restored last, after List1 has been filled by Add_List1, so that its
        ' items exist to be checked.
        Restore_CmdOk_MouseDown()
    End Sub
    '____________________________________________________________________________________________
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim frm As New FrmANA22
        ' The form is disabled while Mezan runs because Mezan calls DoEvents, which would
        ' otherwise let the user click again mid-run.
        Me.Enabled = False
        Mezan()
        Me.Enabled = True
        If MezanFailed Then Exit Sub
        ' The report form reads the currency and date range from these shared variables, and
        ' Check03 is passed through Tag.
        tCodeR = SMoney.Text
        frm.Tag = Check03.Checked
        F_Date = FDate.Value
        T_Date = TDate.Value
        ' Users_Check(10) decides whether the report opens beside this form or as a modal dialog.
        If Users_Check(10) Then frm.Show(Me) Else frm.ShowDialog(Me)
    End Sub
    '____________________________________________________________________________________________
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next

        MyBase.OnMouseDown(e)
        ' A right click stores the current options as ACC_T rows with Number -87: Num 1 to 7 hold
        ' Check01 to Check07, and Num 8 onward hold List1's checks in item order. Earlier rows
        ' with that Number are deleted first so the set is not duplicated.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -87")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 1, 0, '', 0, '" + CStr(Check01.Checked) + "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 2, 0, '', 0, '" + CStr(Check02.Checked) + "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 3, 0, '', 0, '" + CStr(Check03.Checked) + "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 4, 0, '', 0, '" + CStr(Check04.Checked) + "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 5, 0, '', 0, '" + CStr(Check05.Checked) + "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 6, 0, '', 0, '" + CStr(Check06.Checked) + "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 7, 0, '', 0, '" + CStr(Check07.Checked) + "'")
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, " & i + 8 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Cursor = Cursors.Default
        End If
    End Sub
    '____________________________________________________________________________________________
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        Dim DTX2 As New DataSet

        ' Rows are read ordered by Num, so rows 0 to 6 map to Check01 to Check07 and row i+7 to
        ' List1 item i, matching the layout written in CmdOk_MouseDown.
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -87 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DTX2, "ACC_T")
        If DTX2.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DTX2.Tables("ACC_T").Rows(0).Item("Note").ToString
            ' A saved tick on Check02 is ignored unless Users_Check(17) allows it.
            Check02.Checked = Users_Check(17) AndAlso CBool(DTX2.Tables("ACC_T").Rows(1).Item("Note").ToString)
            Check03.Checked = DTX2.Tables("ACC_T").Rows(2).Item("Note").ToString
            Check04.Checked = DTX2.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check05.Checked = DTX2.Tables("ACC_T").Rows(4).Item("Note").ToString
            Check06.Checked = DTX2.Tables("ACC_T").Rows(5).Item("Note").ToString
            Check07.Checked = DTX2.Tables("ACC_T").Rows(6).Item("Note").ToString
            ' If List1 now has more items than were saved, the out-of-range row access is passed
            ' over and those items keep their current state.
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DTX2.Tables("ACC_T").Rows(i + 7).Item("Note").ToString)
            Next
        End If
        DTX2.Clear()
    End Sub
    '____________________________________________________________________________________________
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    '____________________________________________________________________________________________
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        ' F4 opens the FrmALA01 lookup, seeded with the current text through tCode, only when
        ' Users_CheckL(1) allows it. On OK or Yes, column 1 of the selected grid row becomes the
        ' code.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim frm As New FrmALA01
            tCode = Code1.Text
            i = frm.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then Code1.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
        End If
    End Sub
    '____________________________________________________________________________________________
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim frm As New FrmALA01
            tCode = Code2.Text
            i = frm.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then Code2.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
        End If
    End Sub
    '____________________________________________________________________________________________
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' Mirroring the index keeps LSolM.Text equal to the SolM of the chosen currency, which
        ' Mezan and Add_to_Mezan read.
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub
    '____________________________________________________________________________________________
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        ' A Shift+left click passes the list to Change_CheckedListBox.
        If e.Button = Windows.Forms.MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) <> 0 Then sender = Change_CheckedListBox(sender)
    End Sub
End Class
