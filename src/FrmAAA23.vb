' Builds a filtered balance table for accounts in a scratch Access database (Temp\Temp.mdb) and
' then opens FrmANA23 to show it. Mezan turns the form's options into SQL fragments and queries
' the Balance1 and Balance2 tables twice each: once for the FDate–TDate period and once for
' everything before FDate. Add_to_Mezan folds each grouped result row into the scratch table, and
' when Check05 is set it also adds the amounts to each parent account up the CodeR chain. The temp
' table name TTi, the record set TDataRc, the counter CN and the fragments S1–S3 are shared
' between these two methods. Right-clicking CmdOk saves the check boxes and List1 ticks under
' ACC_T Number -86, and loading the form restores them.
Imports System.Data.OleDb

Imports ADODB

Public Class FrmAAA23
    ''' <summary>
    ''' Per-row pass flag in Add_to_Mezan, reset to True for each row and cleared when the row's
    ''' SCode falls outside the Code1/Code2 range.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Set by Mezan's error handler so CmdOk_Click can stop before opening the result form. Mezan
    ''' clears it at the start of each run.
    ''' </summary>
    Dim MezanFailed As Boolean
    ''' <summary>
    ''' CN numbers each new scratch-table row (the Number field) and is also shown in the title bar
    ''' as progress. Mezan resets it to 0, and both Add_to_Mezan and the Check07 step keep counting
    ''' from where it is. i is a shared loop and dialog-result variable used by several methods.
    ''' </summary>
    Dim CN As Integer, i As Integer
    ''' <summary>
    ''' S1 holds extra WHERE conditions for ACC_A ([Code]) and S2 for the Balance tables ([SCode]
    ''' plus flag, part and invoice filters). S3 holds the two SUM column expressions. All three are
    ''' rebuilt by Mezan on each run.
    ''' </summary>
    Dim S1 As String, S2 As String, S3 As String
    ''' <summary>
    ''' LSolM is a hidden list kept index-aligned with SMoney, so the selected currency's rate is
    ''' LSolM.Text. DT1 receives each query result, ArNoInv is filled by Add_List1 alongside
    ''' List1/List2, and TDataRc is the record set on the scratch table.
    ''' </summary>
    Dim LSolM As New ListBox, DT1 As New DataTable, ArNoInv As New ComboBox, TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Fills captions from the TAccounts08 text table loaded by Read_TAccounts(8) and the button
    ''' texts from LCommand, so Read_TAccounts(8) must run first.
    ''' </summary>
    Private Sub C_Labels()

        Me.Text = TAccounts08(32) & " ..."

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
    ''' Merges every row of DT1 into the scratch table TTi. Oky = True puts the amounts into
    ''' Maden/Daen (period movement) and False into Maden1/Daen1 (before the period); both add to
    ''' Maden2/Daen2. After each sum, the R* fields keep only the net side. For example, Maden 150
    ''' and Daen 100 give RMaden 50 and RDaen 0, and equal sides leave both at 0. Errors are ignored
    ''' row by row.
    ''' </summary>
    Private Sub Add_to_Mezan(Oky As Boolean)
        On Error Resume Next
        ' Repeats the Code1/Code2 range check in memory, comparing as strings. For example, "10"
        ' sorts before "9", so with Code1 = "9" a code "10" is rejected.
        For c1 As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(c1)("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    If DT1.Rows(c1)("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        If DT1.Rows(c1)("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(c1)("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If
            If Ok Then
                ' Open_Rec returns the matching row count and positions TDataRc. Zero means the
                ' account has no row yet, so a zeroed row is added. Otherwise the existing row
                ' (maybe seeded by Check05 or an earlier query) is accumulated into.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT1.Rows(c1)("SCode").ToString, "'", "''") & "'") = 0 Then
                    TDataRc.AddNew()
                    CN += 1
                    ' CN is incremented before use, so numbering starts at 1 after Mezan's reset.
                    TDataRc.Fields!Number.Value = CN

                    TDataRc.Fields!NoName.Value = False

                    TDataRc.Fields!UUID.Value = DT1.Rows(c1)("UUID").ToString
                    TDataRc.Fields!Code.Value = DT1.Rows(c1)("SCode").ToString
                    TDataRc.Fields!Name.Value = DT1.Rows(c1)("Name").ToString

                    TDataRc.Fields!CodeR.Value = DT1.Rows(c1)("CodeR").ToString
                    TDataRc.Fields!NameR.Value = DT1.Rows(c1)("NameR").ToString

                    TDataRc.Fields!Maden.Value = 0
                    TDataRc.Fields!Daen.Value = 0

                    ' Zeroes the numbered columns 1 to 12. These include Maden1/Daen1 and
                    ' Maden2/Daen2, which the sums below read, so they must not be left Null.
                    For i = 1 To 12
                        TDataRc.Fields("Maden" & i).Value = 0
                        TDataRc.Fields("Daen" & i).Value = 0
                        TDataRc.Fields("RMaden" & i).Value = 0
                        TDataRc.Fields("RDaen" & i).Value = 0
                    Next

                    ' Index 0 of SMoney is the entry inserted in Me_Load: each account keeps its
                    ' own currency and rate. Any other index stamps every row with the chosen
                    ' currency and its LSolM rate.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields!Money.Value = DT1.Rows(c1)("Money").ToString
                        TDataRc.Fields!SolM.Value = DT1.Rows(c1)("Y_SolM").ToString
                    Else
                        TDataRc.Fields!Money.Value = SMoney.Text
                        TDataRc.Fields!SolM.Value = Val(LSolM.Text)
                    End If

                End If

                ' The R* pair is reset to 0 before recomputing, because the row may already hold a
                ' net from an earlier call and only one side may be non-zero.
                If Oky Then
                    TDataRc.Fields!Maden.Value = Math.Round(TDataRc.Fields!Maden.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                    TDataRc.Fields!Daen.Value = Math.Round(TDataRc.Fields!Daen.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                    TDataRc.Fields!RMaden.Value = 0
                    TDataRc.Fields!RDaen.Value = 0
                    If TDataRc.Fields!Maden.Value > TDataRc.Fields!Daen.Value Then
                        TDataRc.Fields!RMaden.Value = Math.Round(TDataRc.Fields!Maden.Value - TDataRc.Fields!Daen.Value, Users_Digits)
                    Else
                        If TDataRc.Fields!Maden.Value < TDataRc.Fields!Daen.Value Then
                            TDataRc.Fields!RDaen.Value = Math.Round(TDataRc.Fields!Daen.Value - TDataRc.Fields!Maden.Value, Users_Digits)
                        End If
                    End If
                Else
                    TDataRc.Fields!Maden1.Value = Math.Round(TDataRc.Fields!Maden1.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                    TDataRc.Fields!Daen1.Value = Math.Round(TDataRc.Fields!Daen1.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                    TDataRc.Fields!RMaden1.Value = 0
                    TDataRc.Fields!RDaen1.Value = 0
                    If TDataRc.Fields!Maden1.Value > TDataRc.Fields!Daen1.Value Then
                        TDataRc.Fields!RMaden1.Value = Math.Round(TDataRc.Fields!Maden1.Value - TDataRc.Fields!Daen1.Value, Users_Digits)
                    Else
                        If TDataRc.Fields!Maden1.Value < TDataRc.Fields!Daen1.Value Then
                            TDataRc.Fields!RDaen1.Value = Math.Round(TDataRc.Fields!Daen1.Value - TDataRc.Fields!Maden1.Value, Users_Digits)
                        End If
                    End If
                End If
                ' Maden2/Daen2 collect both period and prior amounts, whichever Oky is. These are
                ' the fields Mezan tests when it deletes empty rows.
                TDataRc.Fields!Maden2.Value = Math.Round(TDataRc.Fields!Maden2.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                TDataRc.Fields!Daen2.Value = Math.Round(TDataRc.Fields!Daen2.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                TDataRc.Fields!RMaden2.Value = 0
                TDataRc.Fields!RDaen2.Value = 0
                If TDataRc.Fields!Maden2.Value > TDataRc.Fields!Daen2.Value Then
                    TDataRc.Fields!RMaden2.Value = Math.Round(TDataRc.Fields!Maden2.Value - TDataRc.Fields!Daen2.Value, Users_Digits)
                Else
                    If TDataRc.Fields!Maden2.Value < TDataRc.Fields!Daen2.Value Then
                        TDataRc.Fields!RDaen2.Value = Math.Round(TDataRc.Fields!Daen2.Value - TDataRc.Fields!Maden2.Value, Users_Digits)
                    End If
                End If

                ' Writes the account row before the parent walk below, which re-opens TDataRc on
                ' other rows.
                TDataRc.Update()

                ' Rolls the same amounts up the parent chain: tCode starts at this account's
                ' CodeR, and each parent found supplies the next CodeR. The walk stops when a
                ' parent is missing (Exit Do) or its CodeR is empty. Parents are only found if
                ' they already exist in TTi, such as the NoName rows Mezan seeds when Check05 is
                ' set.
                If Check05.Checked Then
                    tCode = DT1.Rows(c1)("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then

                            ' Conversion is only needed when each account keeps its own currency
                            ' (index 0) and the parent's Money differs from the child's. With a
                            ' single chosen currency every row already shares it, so amounts are
                            ' added as they are.
                            If SMoney.SelectedIndex = 0 Then
                                If TDataRc.Fields!Money.Value <> DT1.Rows(c1)("Money").ToString Then
                                    ' Users_Check(33) picks the direction of the rate ratio. For
                                    ' example, SMaden 100, child Y_SolM 3.75 and parent SolM 1 add
                                    ' 375 when set, or 100 × 1 / 3.75 ≈ 26.67 when clear, rounded
                                    ' to Users_Digits. The same rule feeds Maden2/Daen2 just
                                    ' below.
                                    If Users_Check(33) And Oky Then
                                        TDataRc.Fields!Maden.Value = Math.Round(TDataRc.Fields!Maden.Value + (Val(DT1.Rows(c1)("SMaden").ToString) * (Val(DT1.Rows(c1)("Y_SolM").ToString) / TDataRc.Fields!SolM.Value)), Users_Digits)
                                        TDataRc.Fields!Daen.Value = Math.Round(TDataRc.Fields!Daen.Value + (Val(DT1.Rows(c1)("SDaen").ToString) * (Val(DT1.Rows(c1)("Y_SolM").ToString) / TDataRc.Fields!SolM.Value)), Users_Digits)
                                    Else
                                        If Not Users_Check(33) And Oky Then
                                            TDataRc.Fields!Maden.Value = Math.Round(TDataRc.Fields!Maden.Value + (Val(DT1.Rows(c1)("SMaden").ToString) * (TDataRc.Fields!SolM.Value / Val(DT1.Rows(c1)("Y_SolM").ToString))), Users_Digits)
                                            TDataRc.Fields!Daen.Value = Math.Round(TDataRc.Fields!Daen.Value + (Val(DT1.Rows(c1)("SDaen").ToString) * (TDataRc.Fields!SolM.Value / Val(DT1.Rows(c1)("Y_SolM").ToString))), Users_Digits)
                                        Else
                                            If Users_Check(33) And Not Oky Then
                                                TDataRc.Fields!Maden1.Value = Math.Round(TDataRc.Fields!Maden1.Value + (Val(DT1.Rows(c1)("SMaden").ToString) * (Val(DT1.Rows(c1)("Y_SolM").ToString) / TDataRc.Fields!SolM.Value)), Users_Digits)
                                                TDataRc.Fields!Daen1.Value = Math.Round(TDataRc.Fields!Daen1.Value + (Val(DT1.Rows(c1)("SDaen").ToString) * (Val(DT1.Rows(c1)("Y_SolM").ToString) / TDataRc.Fields!SolM.Value)), Users_Digits)
                                            Else
                                                If Not Users_Check(33) And Not Oky Then
                                                    TDataRc.Fields!Maden1.Value = Math.Round(TDataRc.Fields!Maden1.Value + (Val(DT1.Rows(c1)("SMaden").ToString) * (TDataRc.Fields!SolM.Value / Val(DT1.Rows(c1)("Y_SolM").ToString))), Users_Digits)
                                                    TDataRc.Fields!Daen1.Value = Math.Round(TDataRc.Fields!Daen1.Value + (Val(DT1.Rows(c1)("SDaen").ToString) * (TDataRc.Fields!SolM.Value / Val(DT1.Rows(c1)("Y_SolM").ToString))), Users_Digits)
                                                End If
                                            End If
                                        End If
                                    End If
                                    If Users_Check(33) Then
                                        TDataRc.Fields!Maden2.Value = Math.Round(TDataRc.Fields!Maden2.Value + (Val(DT1.Rows(c1)("SMaden").ToString) * (Val(DT1.Rows(c1)("Y_SolM").ToString) / TDataRc.Fields!SolM.Value)), Users_Digits)
                                        TDataRc.Fields!Daen2.Value = Math.Round(TDataRc.Fields!Daen2.Value + (Val(DT1.Rows(c1)("SDaen").ToString) * (Val(DT1.Rows(c1)("Y_SolM").ToString) / TDataRc.Fields!SolM.Value)), Users_Digits)
                                    Else
                                        TDataRc.Fields!Maden2.Value = Math.Round(TDataRc.Fields!Maden2.Value + (Val(DT1.Rows(c1)("SMaden").ToString) * (TDataRc.Fields!SolM.Value / Val(DT1.Rows(c1)("Y_SolM").ToString))), Users_Digits)
                                        TDataRc.Fields!Daen2.Value = Math.Round(TDataRc.Fields!Daen2.Value + (Val(DT1.Rows(c1)("SDaen").ToString) * (TDataRc.Fields!SolM.Value / Val(DT1.Rows(c1)("Y_SolM").ToString))), Users_Digits)
                                    End If
                                Else
                                    If Oky Then
                                        TDataRc.Fields!Maden.Value = Math.Round(TDataRc.Fields!Maden.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                                        TDataRc.Fields!Daen.Value = Math.Round(TDataRc.Fields!Daen.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                                    Else
                                        TDataRc.Fields!Maden1.Value = Math.Round(TDataRc.Fields!Maden1.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                                        TDataRc.Fields!Daen1.Value = Math.Round(TDataRc.Fields!Daen1.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                                    End If
                                    TDataRc.Fields!Maden2.Value = Math.Round(TDataRc.Fields!Maden2.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields!Daen2.Value = Math.Round(TDataRc.Fields!Daen2.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                If Oky Then
                                    TDataRc.Fields!Maden.Value = Math.Round(TDataRc.Fields!Maden.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields!Daen.Value = Math.Round(TDataRc.Fields!Daen.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                                Else
                                    TDataRc.Fields!Maden1.Value = Math.Round(TDataRc.Fields!Maden1.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields!Daen1.Value = Math.Round(TDataRc.Fields!Daen1.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                                End If
                                TDataRc.Fields!Maden2.Value = Math.Round(TDataRc.Fields!Maden2.Value + Val(DT1.Rows(c1)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields!Daen2.Value = Math.Round(TDataRc.Fields!Daen2.Value + Val(DT1.Rows(c1)("SDaen").ToString), Users_Digits)
                            End If

                            ' Recomputes the parent's net pair for the bucket Oky chose, then
                            ' always the combined pair, just as for the account row.
                            If Oky Then
                                TDataRc.Fields!RMaden.Value = 0
                                TDataRc.Fields!RDaen.Value = 0
                                If TDataRc.Fields!Maden.Value > TDataRc.Fields!Daen.Value Then
                                    TDataRc.Fields!RMaden.Value = Math.Round(TDataRc.Fields!Maden.Value - TDataRc.Fields!Daen.Value, Users_Digits)
                                Else
                                    If TDataRc.Fields!Maden.Value < TDataRc.Fields!Daen.Value Then
                                        TDataRc.Fields!RDaen.Value = Math.Round(TDataRc.Fields!Daen.Value - TDataRc.Fields!Maden.Value, Users_Digits)
                                    End If
                                End If
                            Else
                                TDataRc.Fields!RMaden1.Value = 0
                                TDataRc.Fields!RDaen1.Value = 0
                                If TDataRc.Fields!Maden1.Value > TDataRc.Fields!Daen1.Value Then
                                    TDataRc.Fields!RMaden1.Value = Math.Round(TDataRc.Fields!Maden1.Value - TDataRc.Fields!Daen1.Value, Users_Digits)
                                Else
                                    If TDataRc.Fields!Maden1.Value < TDataRc.Fields!Daen1.Value Then
                                        TDataRc.Fields!RDaen1.Value = Math.Round(TDataRc.Fields!Daen1.Value - TDataRc.Fields!Maden1.Value, Users_Digits)
                                    End If
                                End If
                            End If

                            TDataRc.Fields!RMaden2.Value = 0
                            TDataRc.Fields!RDaen2.Value = 0
                            If TDataRc.Fields!Maden2.Value > TDataRc.Fields!Daen2.Value Then
                                TDataRc.Fields!RMaden2.Value = Math.Round(TDataRc.Fields!Maden2.Value - TDataRc.Fields!Daen2.Value, Users_Digits)
                            Else
                                If TDataRc.Fields!Maden2.Value < TDataRc.Fields!Daen2.Value Then
                                    TDataRc.Fields!RDaen2.Value = Math.Round(TDataRc.Fields!Daen2.Value - TDataRc.Fields!Maden2.Value, Users_Digits)
                                End If
                            End If

                            TDataRc.Update()
                            ' Reads the next parent code from the row just updated. An empty CodeR
                            ' ends the loop at its condition.
                            tCode = TDataRc.Fields!CodeR.Value
                        Else
                            Exit Do
                        End If
                        Application.DoEvents()
                        ' CN here only advances the title-bar counter for each parent step; these
                        ' updates add no rows.
                        CN += 1
                        Me.Text = TAccounts08(32) & " ..." & CN
                    Loop While tCode <> ""
                End If
            End If
            Application.DoEvents()
            Me.Text = TAccounts08(32) & " ..." & CN
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the scratch table from scratch on each run and fills it in a fixed order: optional
    ''' NoName seed rows, then, for Balance1 and then Balance2, the period query (Add_to_Mezan True)
    ''' followed by the prior query (False). It then optionally prunes empty rows and adds the
    ''' Check07 row. Any error jumps to Mezan_Err.
    ''' </summary>
    Private Sub Mezan()
        MezanFailed = False
        On Error GoTo Mezan_Err

        S1 = "" : S2 = ""

        Me.Cursor = Cursors.WaitCursor

        ' Resets the row counter so Number starts at 1 in the new table.
        CN = 0

        ' Closes any open connection first so Open does not fail on an already-open object.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' Get_TableName gives the name of the table this run writes to, and Create_Tables creates
        ' it. TTi is shared with Add_to_Mezan and with CmdOk_Click's later form through the
        ' global.
        TTi = Get_TableName()
        Create_Tables(TTi, 5)

        ' Same range rule as Add_to_Mezan. One bound gives a one-sided filter, both give an
        ' inclusive range, and none adds nothing. Quotes are doubled so a code containing an
        ' apostrophe stays inside the SQL string.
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

        ' DatabaseType 1 uses Jet boolean literals (True, and # dates below). Other types compare
        ' against the text 'True'/'False' and quote dates as strings.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [SP] = False"
            Else
                S2 = S2 & " And [SP] = 'False'"
            End If
        End If

        ' The E_Money filter applies only when Check01 is set and a specific currency (index above
        ' 0) is chosen.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S2 = S2 & " And E_Money = '" & Replace(SMoney.Text, "'", "''") & "'"
        If NameD.Text <> "" Then S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"

        ' With no Filter_Parts(2) text and Check02 clear, rows are limited to the user's own part
        ' name or a blank NameD. A checked Check02 drops the part filter entirely.
        If Filter_Parts(2) = "" And Not Check02.Checked Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not Check02.Checked Then S2 = S2 & Filter_Parts(2)
        End If

        ' Check06 unchecked restricts rows to those with Send set.
        If Not Check06.Checked Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [Send] = True"
            Else
                S2 = S2 & " And [Send] = 'True'"
            End If
        End If

        ' Each unticked List1 entry excludes that NoInv value. List2 does the same for NoInvE
        ' below, so ticking everything adds no condition.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                S2 = S2 & " And [NoInv] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
            End If
        Next

        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                S2 = S2 & " And [NoInvE] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
            End If
        Next

        ' Opens TDataRc on the whole new table so the seed loop below can AddNew directly.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' With Check05 set, every ACC_A account flagged NoName (inside the code range S1) is
        ' pre-created with zero amounts. This lets the parent walk in Add_to_Mezan find heading
        ' accounts that have no postings of their own. The inner join on ACC_Y supplies each
        ' account's currency rate.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select " _
                                  & "ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, " _
                                  & "ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM " _
                                  & "FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money " _
                                  & "WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select " _
                                  & "ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, " _
                                  & "ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM " _
                                  & "FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money " _
                                  & "WHERE [NoName] = 'True'" & S1, DT1)
            End If

            For c1 As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields!Number.Value = CN

                TDataRc.Fields!NoName.Value = True

                TDataRc.Fields!UUID.Value = DT1.Rows(c1)("SUUID").ToString
                TDataRc.Fields!Code.Value = DT1.Rows(c1)("SCode").ToString
                TDataRc.Fields!Name.Value = DT1.Rows(c1)("SName").ToString

                TDataRc.Fields!CodeR.Value = DT1.Rows(c1)("SCodeR").ToString
                TDataRc.Fields!NameR.Value = DT1.Rows(c1)("SNameR").ToString

                TDataRc.Fields!Maden.Value = 0
                TDataRc.Fields!Daen.Value = 0

                TDataRc.Fields!RMaden.Value = 0
                TDataRc.Fields!RDaen.Value = 0

                For i = 1 To 12
                    TDataRc.Fields("Maden" & i).Value = 0
                    TDataRc.Fields("Daen" & i).Value = 0
                    TDataRc.Fields("RMaden" & i).Value = 0
                    TDataRc.Fields("RDaen" & i).Value = 0
                Next

                ' Same currency rule as Add_to_Mezan: index 0 keeps the account's own Money and
                ' SSolM, otherwise the chosen currency and its LSolM rate.
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields!Money.Value = DT1.Rows(c1)("SMoney").ToString
                    TDataRc.Fields!SolM.Value = DT1.Rows(c1)("SSolM").ToString
                Else
                    TDataRc.Fields!Money.Value = SMoney.Text
                    TDataRc.Fields!SolM.Value = Val(LSolM.Text)
                End If

                Me.Text = TAccounts08(0) & " ..." & CN

                TDataRc.Update()
                Application.DoEvents()
            Next

            ' Empties DT1 before it is reused for the Balance queries, which return different
            ' columns.
            DT1.Clear()
        End If
        Dim Acounter As Integer
        ' Acounter picks the source table: Balance1 on the first pass and Balance2 on the second.
        ' Both feed the same scratch rows.
        For Acounter = 1 To 2
            ' S3 sums S_Maden and S_Daen per group. Amounts already in the target currency (the
            ' account's Money, or the chosen SMoney) are taken as they are, and others are
            ' converted with E_SolM. Users_Check(33) chooses multiplying or dividing by it,
            ' matching the ratio direction used in the parent walk. Jet needs IIf, while other
            ' database types use CASE WHEN.
            If DatabaseType = 1 Then
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, " _
                            & "Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, " _
                            & "Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    ' With a chosen currency its rate comes from LSolM and is written into the SQL
                    ' as a number, in place of D_SolM.
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, " _
                            & "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, " _
                            & "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, " _
                            & "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, " _
                            & "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, " _
                            & "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, " _
                            & "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
            End If

            ' Each query groups by account, so DT1 holds one row per account per pass. The column
            ' aliases SMaden/SDaen are what Add_to_Mezan reads.
            If DatabaseType = 1 Then
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " _
                                  & S3 _
                                  & " From [Balance" & Acounter & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) _
                                  & "#" & S2 _
                                  & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)

                ' Period rows from FDate to TDate inclusive go to Maden/Daen.
                Add_to_Mezan(True)

                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " _
                                  & S3 _
                                  & " From [Balance" & Acounter & "] WHERE E_Date < #" & Format(FDate.Value, R_Date) _
                                  & "#" & S2 _
                                  & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)

                ' Rows dated before FDate go to Maden1/Daen1. Both calls also add to Maden2/Daen2.
                Add_to_Mezan(False)
            Else
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " _
                                & S3 _
                                & " From [Balance" & Acounter & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) _
                                & "' And E_Date <= '" & Format(TDate.Value, R_Date) _
                                & "'" & S2 _
                                & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)

                Add_to_Mezan(True)

                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " _
                                  & S3 _
                                  & " From [Balance" & Acounter & "] WHERE E_Date < '" & Format(FDate.Value, R_Date) _
                                  & "'" & S2 _
                                  & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)

                Add_to_Mezan(False)
            End If
            ' Cleared between the two Balance tables so the second pass starts empty.
            DT1.Clear()
        Next

        ' The record set must be closed before the bulk delete and before the connection is
        ' closed.
        TDataRc.Close()

        ' Check04 keeps accounts with no amounts. Otherwise rows whose four combined fields are
        ' all zero are removed. The period-only fields are not tested.
        If Not Check04.Checked Then
            dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden2] = 0 And [Daen2] = 0 And [RMaden2] = 0 And [RDaen2] = 0")
        End If

        Me.Text = TAccounts08(32) & " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        ' Check07 runs FrmAAA30's Khetam on the same dates, currency and part, then copies its
        ' 'ZZ' row into this table as an extra account row. The drop below expects TTi to name
        ' Khetam's table by then, not this form's.
        If Check07.Checked Then
            ' FrmAAA30 is never shown, so setting its lists raises errors; they are skipped as before.
            On Error Resume Next
            ' Saves this form's table name, because TTi is dropped and then reset to S at the end
            ' of this block.
            Dim S As String = TTi
            Dim frm = New FrmAAA30()
            ' Loads the TAccounts09 texts used below for the extra TSale item.
            Read_TAccounts(9)
            ' Copies the currency and part lists as strings so the other form's combos can accept
            ' the same Text values.
            Dim A(SMoney.Items.Count - 1) As Object
            SMoney.Items.CopyTo(A, 0)
            frm.SMoney.Items.AddRange(Array.ConvertAll(Of Object, String)(A, New Converter(Of Object, String)(AddressOf Convert.ToString)))
            Dim A1(NameD.Items.Count - 1) As Object
            NameD.Items.CopyTo(A1, 0)
            frm.NameD.Items.AddRange(Array.ConvertAll(Of Object, String)(A1, New Converter(Of Object, String)(AddressOf Convert.ToString)))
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
            ' Maps this form's options onto FrmAAA30's List1 positions 0, 1 and 8.
            frm.List1.SetItemChecked(0, Check01.Checked)
            frm.List1.SetItemChecked(1, Check02.Checked)
            frm.List1.SetItemChecked(8, Check06.Checked)
            ' Khetam runs without the form being shown, and only its table output is used here.
            frm.Khetam()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
            ' The 'ZZ' row of Khetam's table supplies the values carried over through the CardG_
            ' globals. If it is absent, nothing is added, but the table is still dropped.
            If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = 'ZZ'") > 0 Then
                CardG_Code = TDataRc.Fields!Code.Value
                CardG_Name = TDataRc.Fields!Name.Value
                CardG_Maden = TDataRc.Fields!Maden.Value
                CardG_Daen = TDataRc.Fields!Daen.Value
                CardG_Type = TDataRc.Fields!RMaden.Value
                CardG_TypeE = TDataRc.Fields!RDaen.Value
                CardG_Money = TDataRc.Fields!Money.Value
                CardG_SolM = TDataRc.Fields!SolM.Value
                ' Switches the record set back to this form's table (saved in S) to append the
                ' carried row.
                Open_Rec(dbTemp, TDataRc, "Select * From [" & S & "]")
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields!Number.Value = CN
                TDataRc.Fields!UUID.Value = ""
                TDataRc.Fields!Code.Value = CardG_Code
                TDataRc.Fields!Name.Value = CardG_Name
                TDataRc.Fields!CodeR.Value = ""
                TDataRc.Fields!NameR.Value = CardG_Name
                TDataRc.Fields!NoName.Value = False
                TDataRc.Fields!Maden.Value = CardG_Maden
                TDataRc.Fields!Daen.Value = CardG_Daen
                TDataRc.Fields!RMaden.Value = CardG_Type
                TDataRc.Fields!RDaen.Value = CardG_TypeE
                TDataRc.Fields!Money.Value = CardG_Money
                TDataRc.Fields!SolM.Value = CardG_SolM
                For i = 1 To 12
                    TDataRc.Fields("Maden" & i).Value = 0
                    TDataRc.Fields("Daen" & i).Value = 0
                    TDataRc.Fields("RMaden" & i).Value = 0
                    TDataRc.Fields("RDaen" & i).Value = 0
                Next
                ' The carried amounts also go into the combined fields, so later use of
                ' Maden2/Daen2 includes this row.
                TDataRc.Fields!Maden2.Value = CardG_Maden
                TDataRc.Fields!Daen2.Value = CardG_Daen
                TDataRc.Fields!RMaden2.Value = CardG_Type
                TDataRc.Fields!RDaen2.Value = CardG_TypeE
                TDataRc.Update()
            End If
            ' Removes the table built by Khetam, then restores TTi so FrmANA23 reads this form's
            ' table.
            dbTemp.Execute("Drop table [" & TTi & "]")
            TDataRc.Close()
            dbTemp.Close()
            TTi = S
        End If
        ' Keeps normal completion out of the error handler below.
        Exit Sub
' Marks the run failed, restores the cursor and title, and shows the error text. CmdOk_Click
' checks MezanFailed and then opens no result form.
Mezan_Err:
        MezanFailed = True
        Me.Cursor = Cursors.Default
        Me.Text = TAccounts08(32) & " ..."
        MsgBox(Err.Description)
    End Sub
    ''' <summary>
    ''' Loads texts and sets captions before anything else, fills the date, part, currency and
    ''' invoice-type lists, then restores saved options last so they override the defaults.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Read_TAccounts(8)
        C_Labels()

        ' Without Users_Check(17) the box is cleared and locked. Saved options restored later
        ' leave it cleared.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)

        ' Get_Dates fills both pickers from ACC_E, and FDate is then moved one day later.
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_PartName(NameD, "ACC_D", "NameD")

        FDate.Value = DateAdd(DateInterval.Day, 1, FDate.Value)

        ' Read_Money fills SMoney and LSolM in parallel, so their indices refer to the same
        ' currency.
        Read_Money(SMoney, LSolM)
        Add_List1(List1, List2, ArNoInv, 1)

        ' Index 0 is the 'each account's own currency' choice, which Mezan and Add_to_Mezan test
        ' as SelectedIndex = 0.
        SMoney.Items.Insert(0, TAccounts08(15))

        ' Matching entry so LSolM stays index-aligned with SMoney after the insert above.
        LSolM.Items.Insert(0, "1")

        Code1.Text = ""
        SMoney.Text = TAccounts08(15)
        Code2.Text = ""

        ' Restore_CmdOk_MouseDown runs after the lists are filled, because it ticks List1 by
        ' position.
        Restore_CmdOk_MouseDown()

    End Sub
    ''' <summary>
    ''' The result form is created before Mezan, then opened only if the build succeeded. The date
    ''' range, currency text and Check03 are passed through globals and Tag.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click

        Dim frm = New FrmANA23()

        Mezan()
        If MezanFailed Then Exit Sub

        ' Passes the chosen currency text through the shared tCodeR global.
        tCodeR = SMoney.Text
        frm.Tag = Check03.Checked
        F_Date = FDate.Value
        T_Date = TDate.Value
        ' Users_Check(10) shows the result modelessly, otherwise modally.
        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Right-click saves the options as ACC_T rows with Number -86. Num 1–7 hold Check01–Check07
    ''' and Num 8 onward hold each List1 tick, with Note holding the Boolean as text. Errors are
    ''' ignored.
    ''' </summary>
    Private Sub CmdOk_MouseDown(sender As Object, e As MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next

        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Me.Cursor = Cursors.WaitCursor

            ' Deletes the old set first so saved rows never mix with stale or duplicate Num
            ' values.
            Data_POS_Delete("ACC_T", " Where [Number] = -86")

            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 7, 0, '', 0, '" & Check07.Checked & "'")

            ' The List1 offset is i + 8, which Restore_CmdOk_MouseDown reads back as row i + 7 of
            ' the zero-based result.
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, " & i + 8 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next

            Me.Cursor = Cursors.Default

        End If
    End Sub
    ''' <summary>
    ''' Reads the saved -86 rows ordered by Num and assigns them by position, letting VB convert the
    ''' "True"/"False" text in Note to Boolean. Missing rows or unconvertible text raise errors that
    ''' are skipped, leaving the defaults in place.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next

        Dim DS As New DataSet
        ' Uses the OleDb connection POSCon rather than ADODB, and replaces the shared
        ' DataPOSAdapter.
        DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -86 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DS, "ACC_T")

        ' Nothing is restored until options have been saved at least once.
        If DS.Tables("ACC_T").Rows.Count > 0 Then

            Check01.Checked = DS.Tables("ACC_T").Rows(0)("Note").ToString
            If Users_Check(17) Then Check02.Checked = DS.Tables("ACC_T").Rows(1)("Note").ToString
            Check03.Checked = DS.Tables("ACC_T").Rows(2)("Note").ToString
            Check04.Checked = DS.Tables("ACC_T").Rows(3)("Note").ToString
            Check05.Checked = DS.Tables("ACC_T").Rows(4)("Note").ToString
            Check06.Checked = DS.Tables("ACC_T").Rows(5)("Note").ToString
            Check07.Checked = DS.Tables("ACC_T").Rows(6)("Note").ToString

            ' Rows 7 onward map to List1 items in order. If List1 has more items than saved rows,
            ' the extra items keep their current ticks.
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DS.Tables("ACC_T").Rows(i + 7)("Note").ToString)
            Next

        End If

        DS.Clear()

    End Sub
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' F4 opens the FrmALA01 lookup when Users_CheckL(1) allows it. The current text is handed over
    ''' through the global tCode.
    ''' </summary>
    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then

            Dim frm As New FrmALA01

            tCode = Code1.Text
            i = frm.ShowDialog(Me)
            ' 1 (vbOK) or 6 (DialogResult.Yes) counts as a pick. Any other result leaves the box
            ' unchanged.
            If i = vbOK Or i = 6 Then
                ' Column 1 of the lookup grid's current row is taken as the account code.
                Code1.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then

            Dim frm As New FrmALA01

            tCode = Code2.Text
            i = frm.ShowDialog(Me)
            If i = vbOK Or i = 6 Then
                Code2.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps the hidden rate list on the same index, so LSolM.Text is always the selected
    ''' currency's rate.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Shift with left click hands List1 to Change_CheckedListBox.
            If (System.Windows.Forms.Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub
End Class
