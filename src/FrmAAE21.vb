' Builds a filtered per-account summary of S_Maden and S_Daen sums from Balance1 and Balance2 into
' a new table in the Temp.mdb Jet database, then opens FrmANE21. CmdOk_Click drives Mezan. Mezan
' builds SQL filter fragments from the code range, checkboxes and lists, and can seed rows for
' accounts flagged NoName. It then hands each grouped result set to Add_to_Mezan, which merges it
' into the table and, with Check05, rolls it up through the CodeR parent chain. State is shared
' through form fields (DT1, TDataRc, CN, S1 to S3) and through module-level values such as TTi,
' tCode and dbTemp. Check states are saved as ACC_T rows numbered -88 by right-clicking CmdOk and
' are restored at load.
Imports System.Data.OleDb

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Interaction

Public Class FrmAAE21
    ''' <summary>
    ''' Per-row flag set by Add_to_Mezan. It is True when the row's SCode lies inside the
    ''' Code1..Code2 range.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' Running counter reset at the start of Mezan. It supplies the Number of each inserted row and
    ''' the count shown in the title. It also advances while walking parent chains, so Number values
    ''' can skip.
    ''' </summary>
    Private CN As Integer
    ''' <summary>
    ''' Loop index shared by Mezan, the settings methods and the F4 lookups, which also store the
    ''' dialog result in it.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' S1 filters ACC_A.[Code], S2 filters the Balance sources on [SCode] and other columns, and S3
    ''' holds the two Sum expressions. All three are rebuilt by each Mezan call.
    ''' </summary>
    Private S1, S2, S3 As String

    ''' <summary>
    ''' Kept index-aligned with SMoney: both get an entry inserted at 0 in Me_Load, and
    ''' SMoney_SelectedIndexChanged copies the index. As a result, LSolM.Text is the SolM of the
    ''' chosen currency.
    ''' </summary>
    Private LSolM As New ListBox
    ''' <summary>
    ''' Reused for every query result. Mezan clears it after each pass.
    ''' </summary>
    Private DT1 As New DataTable
    ''' <summary>
    ''' Only passed to Add_List1 along with List1 and List2.
    ''' </summary>
    Private EnNoInv As New ComboBox
    ''' <summary>
    ''' Recordset shared by Mezan and Add_to_Mezan. Each Open_Rec call repoints it, which is why
    ''' Add_to_Mezan reopens it for every row.
    ''' </summary>
    Private TDataRc As New ADODB.Recordset

    ''' <summary>
    ''' Needs Read_TAccounts(8) to have filled TAccounts08 first, as Me_Load does. Check07 takes
    ''' entry 37 rather than continuing the 9..14 run.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts08(0) & " ..."
        Label3.Text = TAccounts08(1) & " : "
        Label1.Text = TAccounts08(2) & " : "
        Label8.Text = TAccounts08(3) & " : "
        Label7.Text = TAccounts08(4) & " : "
        Label5.Text = TAccounts08(5) & " : "
        Label9.Text = TAccounts08(6) & " : "
        GroupBox2.Text = " " & TAccounts08(7) & " "
        GroupBox3.Text = " " & TAccounts08(8) & " "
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
    ''' <summary>
    ''' Merges each DT1 row (one account's grouped sums from a Balance source) into the table TTi,
    ''' creating the row on first sight. An account present in both Balance1 and Balance2 therefore
    ''' ends up as one row whose sums add together.
    ''' </summary>
    Private Sub Add_to_Mezan()
        On Error Resume Next
        For i1 As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            ' Repeats the code-range test that S2 already applies in SQL, as a string comparison.
            ' Code1 alone is a lower bound, Code2 alone an upper bound, and both together are
            ' inclusive at each end; e.g. Code1 "2" and Code2 "3" keep "25" but drop "4".
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(i1)("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    If DT1.Rows(i1)("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        If DT1.Rows(i1)("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(i1)("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If
            If Ok Then
                ' A result of 0 from Open_Rec is treated as no row yet for this Code, so a new row
                ' is added with zero sums; otherwise the found row is updated in place. At SMoney
                ' index 0 the account keeps its own Money and Y_SolM; otherwise the chosen
                ' currency and its LSolM rate are stored.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT1.Rows(i1)("SCode").ToString, "'", "''") & "'") = 0 Then
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(i1)("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(i1)("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(i1)("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(i1)("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(i1)("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(i1)("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(i1)("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                End If
                ' Sums accumulate on top of whatever the row already holds and are rounded to
                ' Users_Digits places.
                TDataRc.Fields("Maden").Value = Math.Round((TDataRc.Fields("Maden").Value + Val(DT1.Rows(i1)("SMaden").ToString)), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round((TDataRc.Fields("Daen").Value + Val(DT1.Rows(i1)("SDaen").ToString)), Users_Digits)
                ' RMaden and RDaen hold the net, and only the larger side gets the difference. For
                ' example, Maden 150 and Daen 100 give RMaden 50 and RDaen 0, and equal sums leave
                ' both at 0.
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round((TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value), Users_Digits)
                ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RDaen").Value = Math.Round((TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value), Users_Digits)
                End If
                TDataRc.Update()

                ' With Check05 the same amounts are added to each ancestor reached through CodeR.
                ' An ancestor row exists only if it was inserted earlier, such as the NoName rows
                ' seeded by Mezan. The walk stops at the first CodeR with no row or at an empty
                ' CodeR.
                If Check05.Checked Then
                    tCode = DT1.Rows(i1)("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then
                            If SMoney.SelectedIndex = 0 Then
                                ' When the ancestor's Money differs from the account's, the amount
                                ' is rescaled by the ratio of the two SolM rates. For example,
                                ' SMaden 100, Y_SolM 4 and ancestor SolM 2 add 200 with
                                ' Users_Check(33) set and 50 without it. With a chosen currency
                                ' every row holds that currency, so amounts are added unchanged.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(i1)("Money").ToString Then
                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round((TDataRc.Fields("Maden").Value + (Val(DT1.Rows(i1)("SMaden").ToString) * (Val(DT1.Rows(i1)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value))), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round((TDataRc.Fields("Daen").Value + (Val(DT1.Rows(i1)("SDaen").ToString) * (Val(DT1.Rows(i1)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value))), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round((TDataRc.Fields("Maden").Value + (Val(DT1.Rows(i1)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i1)("Y_SolM").ToString)))), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round((TDataRc.Fields("Daen").Value + (Val(DT1.Rows(i1)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i1)("Y_SolM").ToString)))), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round((TDataRc.Fields("Maden").Value + Val(DT1.Rows(i1)("SMaden").ToString)), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round((TDataRc.Fields("Daen").Value + Val(DT1.Rows(i1)("SDaen").ToString)), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round((TDataRc.Fields("Maden").Value + Val(DT1.Rows(i1)("SMaden").ToString)), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round((TDataRc.Fields("Daen").Value + Val(DT1.Rows(i1)("SDaen").ToString)), Users_Digits)
                            End If
                            ' Net is recomputed the same way as for the account row.
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RMaden").Value = Math.Round((TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value), Users_Digits)
                            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RDaen").Value = Math.Round((TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value), Users_Digits)
                            End If
                            TDataRc.Update()
                            ' Moves up one level; the next pass looks up the parent's own CodeR.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        ' DoEvents lets the title repaint with the count during long runs. It also
                        ' lets other input through, which is why CmdOk_Click disables CmdOk around
                        ' Mezan.
                        Application.DoEvents()
                        CN += 1
                        Text = TAccounts08(0) & " ..." & CN
                    Loop Until tCode = ""
                End If
            End If
            Application.DoEvents()
            Text = TAccounts08(0) & " ..." & CN
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the summary from scratch on each call. The steps are: a new table, optional NoName
    ''' seed rows, two passes over Balance1 and Balance2, removal of all-zero rows, and, with
    ''' Check07, one extra row obtained through FrmAAE30's Khetam.
    ''' </summary>
    Private Sub Mezan()
        On Error Resume Next
        S1 = ""
        S2 = ""
        Cursor = Cursors.WaitCursor
        CN = 0
        ' The connection is closed first if already open (State 1), then reopened on Temp\Temp.mdb
        ' under the startup folder.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' TTi is the module-level table name that Add_to_Mezan and the later steps read, so it
        ' must be set before any Open_Rec on it.
        TTi = Get_TableName()
        Call Create_Tables(TTi, 3)
        ' S1 applies the code range to ACC_A.[Code] for the seed rows, and S2 applies it to
        ' [SCode] in the Balance sources. Single quotes are doubled so each value stays inside its
        ' SQL string literal.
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
        ' DatabaseType 1 takes bare True/False literals and # date delimiters, while the other
        ' type compares against quoted strings. Each boolean filter below is therefore written
        ' both ways.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [SP] = False"
            Else
                S2 = S2 & " And [SP] = 'False'"
            End If
        End If
        ' The E_Money filter applies only when a specific currency is chosen; at index 0 Check01
        ' has no effect here.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S2 = S2 & " And E_Money = '" & Replace(SMoney.Text, "'", "''") & "'"
        If NameD.Text <> "" Then S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        ' With Check02 checked, no part filter is added. Otherwise a non-empty Filter_Parts(2) is
        ' appended; if it is empty, rows are limited to the user's part name or a blank NameD.
        If Filter_Parts(2) = "" And Check02.Checked = False Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Check02.Checked = False Then S2 = S2 & Filter_Parts(2)
        End If
        ' Unless Check06 is checked, only rows with [Send] True are summed.
        If Check06.Checked = False Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [Send] = True"
            Else
                S2 = S2 & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked List1 entry excludes that [NoInvE] value, and each unchecked List2 entry
        ' excludes that [NoInv] value. When every entry is checked, nothing is added.
        With Me
            For i = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(i) = False Then S2 = S2 & " And [NoInvE] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
            Next
            For i = 0 To List2.Items.Count - 1
                If List2.GetItemChecked(i) = False Then S2 = S2 & " And [NoInv] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
            Next
        End With
        ' The recordset is opened on the whole new table so the seed rows below can be added
        ' without a lookup.
        Call Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' With Check05, each account returned by ACC_A joined to ACC_Y on Money, flagged NoName
        ' and within the code range, gets a zero row first. This gives the parent-chain walk in
        ' Add_to_Mezan rows to add into.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Call Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, " &
                "ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = " &
                "ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Call Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, " &
                "ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = " &
                "ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If
            For i3 As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(i3)("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(i3)("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(i3)("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(i3)("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(i3)("SNameR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields("Money").Value = DT1.Rows(i3)("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(i3)("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                Text = TAccounts08(0) & " ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next i3
            DT1.Clear()
        End If
        ' Pass 1 reads Balance1 and pass 2 reads Balance2, each grouped per account and ordered by
        ' SCode.
        For i2 As Integer = 1 To 2
            If DatabaseType = 1 Then
                ' S3 sums S_Maden and S_Daen, taking an amount as is when E_Money matches the
                ' target currency: the account's own Money at index 0, otherwise the chosen one.
                ' Other amounts are rescaled, by E_SolM over the target rate with Users_Check(33)
                ' set and by the target rate over E_SolM without it. For example, S_Maden 100,
                ' E_SolM 4 and target rate 2 give 200 or 50.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, " &
                        "Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, " &
                        "Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, " &
                        "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, " &
                        "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' Dates are inclusive at both ends and formatted with R_Date inside Jet's #
                ' delimiters.
                Call Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 &
                " From [Balance" & i2 & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 &
                " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            Else
                ' Same sums written with CASE WHEN for the other database type, with the dates
                ' quoted as strings.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, " &
                        "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, " &
                        "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, " &
                        "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, " &
                        "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                Call Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 &
                " From [Balance" & i2 & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 &
                " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            End If
            ' Both passes merge into the same table, so an account found in both sources ends with
            ' combined sums.
            Call Add_to_Mezan()
            DT1.Clear()
        Next i2
        TDataRc.Close()
        ' Unless Check04 is checked, rows whose four amounts are all zero are removed. This also
        ' drops NoName seed rows that received nothing.
        If Check04.Checked = False Then dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        Text = TAccounts08(0) & " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
        '''''''''''''''''''''''''' To Big Sale Card ''''''''''''''''''''''''''''''
        If Check07.Checked Then
            ' TTi is saved because the lookup and Drop below act on whatever TTi names after
            ' Khetam. Restoring it at the end leaves TTi naming the table built above.
            Dim TTi0 As String = TTi
            Dim Me1 As New FrmAAE30
            Read_TAccounts(9)
            ' Item lists are copied as strings so FrmAAE30's combo boxes offer the same choices,
            ' including the entry inserted at index 0.
            Dim Items(SMoney.Items.Count - 1) As Object
            SMoney.Items.CopyTo(Items, 0)
            Me1.SMoney.Items.AddRange(Array.ConvertAll(Of Object, String)(Items, AddressOf Convert.ToString))
            Dim Items1(NameD.Items.Count - 1) As Object
            NameD.Items.CopyTo(Items1, 0)
            Me1.NameD.Items.AddRange(Array.ConvertAll(Of Object, String)(Items1, AddressOf Convert.ToString))
            Read_TSale(Me1.TSale, True)
            Me1.Option3.Checked = True
            Me1.FDate.Value = FDate.Value
            Me1.TDate.Value = TDate.Value
            Me1.SMoney.Text = SMoney.Text
            Me1.NameD.Text = NameD.Text
            Me1.CFPeriod.Text = Users_CFPeriod
            Me1.CTPeriod.Text = Users_CTPeriod
            Me1.CCapital.Text = Users_CCapital
            Me1.CGainLoss.Text = Users_CGainLoss
            Me1.Depreciation.Text = Users_Depreciation
            Me1.TSale.Items.Add(TAccounts09(26))
            ' Entries 0, 1 and 8 of FrmAAE30's List1 mirror Check01, Check02 and Check06.
            Me1.List1.SetItemChecked(0, Check01.Checked)
            Me1.List1.SetItemChecked(1, Check02.Checked)
            Me1.List1.SetItemChecked(8, Check06.Checked)
            Me1.Khetam()
            ' Mezan closed dbTemp earlier, so it is reopened here for the copy.
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
            ' The row's fields are held in the CardG_ globals, with RMaden and RDaen passing
            ' through CardG_Type and CardG_TypeE. They are then written as a new row in TTi0 with
            ' empty UUID and CodeR and with NameR set to its Name.
            If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = 'ZZ'") > 0 Then
                CardG_Code = TDataRc.Fields("Code").Value
                CardG_Name = TDataRc.Fields("Name").Value
                CardG_Maden = TDataRc.Fields("Maden").Value
                CardG_Daen = TDataRc.Fields("Daen").Value
                CardG_Type = TDataRc.Fields("RMaden").Value
                CardG_TypeE = TDataRc.Fields("RDaen").Value
                CardG_Money = TDataRc.Fields("Money").Value
                CardG_SolM = TDataRc.Fields("SolM").Value

                Call Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi0 & "]")
                TDataRc.AddNew()
                ' CN continues from the main build, so the added row is numbered after the others.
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
                TDataRc.Update()
            End If
            ' The table named by TTi is dropped whether or not a 'ZZ' row was found.
            dbTemp.Execute("Drop table [" & TTi & "]")
            TDataRc.Close()
            dbTemp.Close()
            TTi = TTi0
        End If
    End Sub
    ''' <summary>
    ''' Read_TAccounts(8) must run before C_Labels and before TAccounts08(15) is used. Check02
    ''' follows Users_Check(17) for both its value and its enabled state. Restore_CmdOk_MouseDown
    ''' runs last so saved check states override these defaults.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Read_TAccounts(8)
        C_Labels()
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_PartName(NameD, "ACC_D", "NameD")
        Read_Money(SMoney, LSolM)
        Code1.Text = ""
        Add_List1(List1, List2, EnNoInv, 1)
        ' The index-0 entry of SMoney, paired with rate "1" in LSolM, means each account keeps its
        ' own currency. Inserting into both lists keeps their indexes aligned.
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)
        Restore_CmdOk_MouseDown()
    End Sub
    ''' <summary>
    ''' CmdOk is disabled while Mezan runs because its DoEvents calls would otherwise let a second
    ''' click start a rebuild partway through. The currency text, Check03 (as Tag) and the dates
    ''' reach FrmANE21 through globals before it opens. Users_Check(10) decides whether it opens
    ''' modeless or modal.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOk.Click
        Dim Me1 As New FrmANE21
        CmdOk.Enabled = False
        Call Mezan()
        CmdOk.Enabled = True
        tCodeR = SMoney.Text
        Me1.Tag = Check03.Checked
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Users_Check(10) Then
            Me1.Show(Me)
        Else
            Me1.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Right-click saves the option states. The ACC_T rows with Number -88 are deleted and
    ''' rewritten: Num 1 to 7 hold Check01 to Check07, and Num 8 onward hold one row per List1 item.
    ''' Each state is stored in Note as its Boolean text.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Cursor = Cursors.WaitCursor
            Data_POS_Delete("ACC_T", " Where [Number] = -88")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 7, 0, '', 0, '" & Check07.Checked & "'")
            With Me
                For i = 0 To List1.Items.Count - 1
                    Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, " & i + 8 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
                Next i
            End With
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the -88 rows ordered by Num, so row indexes 0 to 6 map to Check01 to Check07 and row
    ''' i+7 to List1 item i. The Note text is converted back to Boolean on assignment. With no saved
    ''' rows nothing changes, and errors from rows missing for later items are skipped by On Error
    ''' Resume Next.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        Dim DataSet2 As New DataSet
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -88 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DataSet2, "ACC_T")
        If DataSet2.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DataSet2.Tables("ACC_T").Rows(0).Item("Note").ToString
            ' Check02 is restored only when Users_Check(17) allows it; otherwise it stays
            ' unchecked from Me_Load.
            If Users_Check(17) Then Check02.Checked = DataSet2.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check03.Checked = DataSet2.Tables("ACC_T").Rows(2).Item("Note").ToString
            Check04.Checked = DataSet2.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check05.Checked = DataSet2.Tables("ACC_T").Rows(4).Item("Note").ToString
            Check06.Checked = DataSet2.Tables("ACC_T").Rows(5).Item("Note").ToString
            Check07.Checked = DataSet2.Tables("ACC_T").Rows(6).Item("Note").ToString
            With Me
                For i = 0 To List1.Items.Count - 1
                    List1.SetItemChecked(i, DataSet2.Tables("ACC_T").Rows(i + 7).Item("Note").ToString)
                Next i
            End With
        End If
        DataSet2.Clear()
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' F4, when Users_CheckL(1) allows it, opens FrmALE01 with the current text in tCode. A dialog
    ''' result of 1 (OK) or 6 (Yes) takes column 1 of the selected row as the code.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Code1.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Me1 As New FrmALE01
            tCode = Code1.Text
            i = Me1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = Me1.DG(1, Me1.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code1_KeyDown, filling the upper bound of the code range.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Me1 As New FrmALE01
            tCode = Code2.Text
            i = Me1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = Me1.DG(1, Me1.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Keeps LSolM on the same index so LSolM.Text gives the rate used by Mezan and Add_to_Mezan.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub
    ''' <summary>
    ''' A Shift+left-click on List1 is handed to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub
End Class
