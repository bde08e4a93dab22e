''' <summary>
''' Builds a table of per-account totals in a temporary Jet database, then opens a report form.
''' Mezan reads grouped amounts from the Balance1 and Balance2 tables twice: once for the
''' FDate–TDate range and once for everything before FDate. It hands each result in DT1 to
''' Add_to_Mezan, which adds it to one row per Code in the table named by TTi and, when Check05 is
''' set, carries the same amounts up the CodeR chain. The two methods share the recordset TDataRc,
''' the connection dbTemp and the counter CN, so Add_to_Mezan works only while Mezan has dbTemp
''' open. CmdOk_Click runs Mezan and then shows FrmANE23, and a right-click on CmdOk saves the check
''' states that Me_Load restores.
''' </summary>
Public Class FrmAAE23
    Dim Ok As Boolean, CN As Integer, i As Integer
    ''' <summary>
    ''' The error handler in Mezan sets this so that CmdOk_Click can stop before showing the report;
    ''' Mezan clears it at the start of each run.
    ''' </summary>
    Dim MezanFailed As Boolean
    Dim S1 As String, S2 As String, S3 As String
    ''' <summary>
    ''' LSolM holds one rate per SMoney item at the same index, DT1 receives each query result in
    ''' turn, and TDataRc is reused for every read and write on the temporary table.
    ''' </summary>
    Dim LSolM As New ListBox, DT1 As New DataTable, EnNoInv As New ComboBox, TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Fills captions from the TAccounts08 and LCommand arrays, so Read_TAccounts(8) must run
    ''' first, as it does in Me_Load.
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
    ''' Adds the grouped rows now in DT1 to the TTi table. With Oky = True each row's SMaden/SDaen
    ''' go into Maden/Daen, and with False into Maden1/Daen1. Both cases also add into Maden2/Daen2,
    ''' so after Mezan's two calls per Balance table Maden2 equals Maden plus Maden1 for each
    ''' account. Under Resume Next an error skips only the statement that raised it.
    ''' </summary>
    Private Sub Add_to_Mezan(ByVal Oky As Boolean)
        On Error Resume Next

        For R As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            ' Re-applies the Code1/Code2 range in memory as a string comparison on SCode; an empty
            ' box leaves that side open, and with both empty every row passes.
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(R)("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    If DT1.Rows(R)("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        If DT1.Rows(R)("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(R)("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If

            If Ok = True Then
                ' A Code already in the table is reused, so both passes and both Balance tables
                ' add into a single row per Code. Only when Open_Rec returns 0 is a new row
                ' created, with every amount column set to zero first.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "'") = 0 Then
                    TDataRc.AddNew()
                    ' CN numbers new rows and also drives the progress count in the title; because
                    ' roll-up steps bump it too, Number values may skip.
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(R)("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(R)("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(R)("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(R)("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(R)("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0

                    ' Columns 1 to 12 are zeroed so the additions below, which read Maden1 and
                    ' Maden2 back, start from 0.
                    For i = 1 To 12
                        TDataRc.Fields("Maden" & i).Value = 0
                        TDataRc.Fields("Daen" & i).Value = 0
                        TDataRc.Fields("RMaden" & i).Value = 0
                        TDataRc.Fields("RDaen" & i).Value = 0
                    Next

                    ' Index 0 is the entry Me_Load inserts ahead of the real currencies; with it,
                    ' each row keeps its own Money and Y_SolM, otherwise every row takes the
                    ' chosen currency and its rate from LSolM.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(R)("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(R)("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                End If

                If Oky = True Then
                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)

                    TDataRc.Fields("RMaden").Value = 0
                    TDataRc.Fields("RDaen").Value = 0

                    ' Only the larger side keeps a net value: Maden 500 and Daen 200 give RMaden
                    ' 300 and RDaen 0, and equal totals leave both at 0. Both are reset first
                    ' because the row may already hold a net value from an earlier call.
                    If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                        TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                    Else
                        If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                            TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                        End If
                    End If
                Else
                    TDataRc.Fields("Maden1").Value = Math.Round(TDataRc.Fields("Maden1").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                    TDataRc.Fields("Daen1").Value = Math.Round(TDataRc.Fields("Daen1").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)

                    TDataRc.Fields("RMaden1").Value = 0
                    TDataRc.Fields("RDaen1").Value = 0

                    If TDataRc.Fields("Maden1").Value > TDataRc.Fields("Daen1").Value Then
                        TDataRc.Fields("RMaden1").Value = Math.Round(TDataRc.Fields("Maden1").Value - TDataRc.Fields("Daen1").Value, Users_Digits)
                    Else
                        If TDataRc.Fields("Maden1").Value < TDataRc.Fields("Daen1").Value Then
                            TDataRc.Fields("RDaen1").Value = Math.Round(TDataRc.Fields("Daen1").Value - TDataRc.Fields("Maden1").Value, Users_Digits)
                        End If
                    End If
                End If

                ' Maden2/Daen2 receive the amounts on both passes, so they hold the total
                ' regardless of date.
                TDataRc.Fields("Maden2").Value = Math.Round(TDataRc.Fields("Maden2").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen2").Value = Math.Round(TDataRc.Fields("Daen2").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)

                TDataRc.Fields("RMaden2").Value = 0
                TDataRc.Fields("RDaen2").Value = 0

                If TDataRc.Fields("Maden2").Value > TDataRc.Fields("Daen2").Value Then
                    TDataRc.Fields("RMaden2").Value = Math.Round(TDataRc.Fields("Maden2").Value - TDataRc.Fields("Daen2").Value, Users_Digits)
                Else
                    If TDataRc.Fields("Maden2").Value < TDataRc.Fields("Daen2").Value Then
                        TDataRc.Fields("RDaen2").Value = Math.Round(TDataRc.Fields("Daen2").Value - TDataRc.Fields("Maden2").Value, Users_Digits)
                    End If
                End If
                ' The account row is written before the roll-up because the loop below repositions
                ' TDataRc on other rows.
                TDataRc.Update()

                ' Carries the same amounts to each ancestor reached by following CodeR. When this
                ' box is checked, Mezan preloads the NoName rows from ACC_A so the ancestors are
                ' present; an ancestor missing from the table ends the walk.
                If Check05.Checked = True Then
                    tCode = DT1.Rows(R)("CodeR").ToString

                    ' Each step opens the row whose Code is tCode, adds the amounts, then moves
                    ' tCode to that row's own CodeR; the walk stops at an empty CodeR or a missing
                    ' row.
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then
                            If SMoney.SelectedIndex = 0 Then
                                ' When the ancestor's Money differs from the account's, the
                                ' amounts are rescaled between the two rates. With SMaden 100,
                                ' account Y_SolM 3 and ancestor SolM 1.5, Users_Check(33) = True
                                ' adds 100 × 3 / 1.5 = 200, while False adds 100 × 1.5 / 3 = 50.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(R)("Money").ToString Then
                                    If Users_Check(33) = True And Oky = True Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(R)("SMaden").ToString) * (Val(DT1.Rows(R)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(R)("SDaen").ToString) * (Val(DT1.Rows(R)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                    Else
                                        If Users_Check(33) = False And Oky = True Then
                                            TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(R)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R)("Y_SolM").ToString))), Users_Digits)
                                            TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(R)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R)("Y_SolM").ToString))), Users_Digits)
                                        Else
                                            If Users_Check(33) = True And Oky = False Then
                                                TDataRc.Fields("Maden1").Value = Math.Round(TDataRc.Fields("Maden1").Value + (Val(DT1.Rows(R)("SMaden").ToString) * (Val(DT1.Rows(R)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                                TDataRc.Fields("Daen1").Value = Math.Round(TDataRc.Fields("Daen1").Value + (Val(DT1.Rows(R)("SDaen").ToString) * (Val(DT1.Rows(R)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                            Else
                                                If Users_Check(33) = False And Oky = False Then
                                                    TDataRc.Fields("Maden1").Value = Math.Round(TDataRc.Fields("Maden1").Value + (Val(DT1.Rows(R)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R)("Y_SolM").ToString))), Users_Digits)
                                                    TDataRc.Fields("Daen1").Value = Math.Round(TDataRc.Fields("Daen1").Value + (Val(DT1.Rows(R)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R)("Y_SolM").ToString))), Users_Digits)
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' The Maden2/Daen2 totals get the same rescaled amount on both
                                    ' passes, matching the branches above.
                                    If Users_Check(33) = True Then
                                        TDataRc.Fields("Maden2").Value = Math.Round(TDataRc.Fields("Maden2").Value + (Val(DT1.Rows(R)("SMaden").ToString) * (Val(DT1.Rows(R)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                        TDataRc.Fields("Daen2").Value = Math.Round(TDataRc.Fields("Daen2").Value + (Val(DT1.Rows(R)("SDaen").ToString) * (Val(DT1.Rows(R)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden2").Value = Math.Round(TDataRc.Fields("Maden2").Value + (Val(DT1.Rows(R)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R)("Y_SolM").ToString))), Users_Digits)
                                        TDataRc.Fields("Daen2").Value = Math.Round(TDataRc.Fields("Daen2").Value + (Val(DT1.Rows(R)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(R)("Y_SolM").ToString))), Users_Digits)
                                    End If
                                Else
                                    ' Same currency on both rows, so the amounts are added
                                    ' unchanged.
                                    If Oky = True Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden1").Value = Math.Round(TDataRc.Fields("Maden1").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                                        TDataRc.Fields("Daen1").Value = Math.Round(TDataRc.Fields("Daen1").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)
                                    End If
                                    TDataRc.Fields("Maden2").Value = Math.Round(TDataRc.Fields("Maden2").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen2").Value = Math.Round(TDataRc.Fields("Daen2").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                ' With a specific currency chosen, the query has already converted
                                ' DT1 to it and every row carries that Money, so no rescaling is
                                ' done here.
                                If Oky = True Then
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)
                                Else
                                    TDataRc.Fields("Maden1").Value = Math.Round(TDataRc.Fields("Maden1").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen1").Value = Math.Round(TDataRc.Fields("Daen1").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)
                                End If
                                TDataRc.Fields("Maden2").Value = Math.Round(TDataRc.Fields("Maden2").Value + Val(DT1.Rows(R)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen2").Value = Math.Round(TDataRc.Fields("Daen2").Value + Val(DT1.Rows(R)("SDaen").ToString), Users_Digits)
                            End If

                            ' Net values on the ancestor are recomputed the same way as on the
                            ' account row.
                            If Oky = True Then
                                TDataRc.Fields("RMaden").Value = 0
                                TDataRc.Fields("RDaen").Value = 0

                                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                                Else
                                    If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                                        TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                                    End If
                                End If
                            Else
                                TDataRc.Fields("RMaden1").Value = 0
                                TDataRc.Fields("RDaen1").Value = 0

                                If TDataRc.Fields("Maden1").Value > TDataRc.Fields("Daen1").Value Then
                                    TDataRc.Fields("RMaden1").Value = Math.Round(TDataRc.Fields("Maden1").Value - TDataRc.Fields("Daen1").Value, Users_Digits)
                                Else
                                    If TDataRc.Fields("Maden1").Value < TDataRc.Fields("Daen1").Value Then
                                        TDataRc.Fields("RDaen1").Value = Math.Round(TDataRc.Fields("Daen1").Value - TDataRc.Fields("Maden1").Value, Users_Digits)
                                    End If
                                End If
                            End If

                            TDataRc.Fields("RMaden2").Value = 0
                            TDataRc.Fields("RDaen2").Value = 0

                            If TDataRc.Fields("Maden2").Value > TDataRc.Fields("Daen2").Value Then
                                TDataRc.Fields("RMaden2").Value = Math.Round(TDataRc.Fields("Maden2").Value - TDataRc.Fields("Daen2").Value, Users_Digits)
                            Else
                                If TDataRc.Fields("Maden2").Value < TDataRc.Fields("Daen2").Value Then
                                    TDataRc.Fields("RDaen2").Value = Math.Round(TDataRc.Fields("Daen2").Value - TDataRc.Fields("Maden2").Value, Users_Digits)
                                End If
                            End If
                            TDataRc.Update()

                            ' tCode advances to the parent of the row just written.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        ' Here CN only advances the progress count, and DoEvents keeps the form
                        ' repainting during long walks.
                        Application.DoEvents() : CN += 1 : Me.Text = TAccounts08(32) & " ..." & CN
                    Loop While tCode <> ""
                End If
            End If
            Application.DoEvents()
            Me.Text = TAccounts08(32) & " ..." & CN
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the totals table from scratch on each run. It opens Temp.mdb, creates a new table
    ''' whose name is kept in TTi, and builds the filters S1 (for ACC_A on Code) and S2 (for the
    ''' Balance tables on SCode and the other options). It then optionally preloads the NoName rows
    ''' and, for Balance1 and Balance2, reads and merges the in-range and before-range sums. Any
    ''' error jumps to Mezan_Err, which sets MezanFailed.
    ''' </summary>
    Private Sub Mezan()
        On Error GoTo Mezan_Err

        ' S1 and S2 are cleared because they are class fields that still hold the previous run's
        ' filters.
        S1 = "" : S2 = "" : Me.Cursor = Cursors.WaitCursor : CN = 0 : MezanFailed = False

        ' Closes a connection left open (state 1 is the ADO open state) before reopening it;
        ' Add_to_Mezan and the Check07 step rely on dbTemp being open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' TTi names the table that every later query in this form uses.
        TTi = Get_TableName()
        Create_Tables(TTi, 5)

        ' Code1 alone gives a lower bound, Code2 alone an upper bound, and both give a closed
        ' range; for example, Code1 "100" and Code2 "199" yield [Code] >= '100' And [Code] <=
        ' '199'. Quotes are doubled so that a code containing ' stays inside its literal.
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

        ' With DatabaseType 1 the code writes Boolean literals bare and dates between # marks;
        ' otherwise it quotes them, and this split repeats below. When Users_Check(36) is false,
        ' entries with SP set are excluded.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [SP] = False"
            Else
                S2 = S2 & " And [SP] = 'False'"
            End If
        End If

        ' The currency filter applies only when Check01 is checked and a real currency, not index
        ' 0, is selected.
        If Check01.Checked = True And SMoney.SelectedIndex > 0 Then S2 = S2 & " And E_Money = '" & Replace(SMoney.Text, "'", "''") & "'"

        If NameD.Text <> "" Then S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"

        ' With Check02 unchecked, entries are limited by Filter_Parts(2), or if that is empty, to
        ' the user's own NameD plus entries with an empty NameD. With Check02 checked, no limit is
        ' added beyond the NameD box.
        If Filter_Parts(2) = "" And Check02.Checked = False Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Check02.Checked = False Then S2 = S2 & Filter_Parts(2)
        End If


        ' Unless Check06 is checked, only entries with Send = True are counted.
        If Check06.Checked = False Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [Send] = True"
            Else
                S2 = S2 & " And [Send] = 'True'"
            End If
        End If

        ' Each unchecked List1 item excludes its NoInvE value and each unchecked List2 item its
        ' NoInv value; with all items checked, no condition is added.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S2 = S2 & " And [NoInvE] <> '" & Replace(CStr(List1.Items(i)), "'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S2 = S2 & " And [NoInv] <> '" & Replace(CStr(List2.Items(i)), "'", "''") & "'"
        Next

        ' Opens the new, empty table so the preload below can call AddNew on it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        If Check05.Checked = True Then
            If DatabaseType = 1 Then
                ' Joins ACC_Y on Money to give each NoName account the rate of its currency. Only
                ' S1 applies here, since S2 names Balance columns.
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If

            ' Preloaded rows have NoName = True and zero amounts, and they receive amounts only
            ' through the CodeR roll-up in Add_to_Mezan.
            For R As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(R)("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(R)("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(R)("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(R)("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(R)("SNameR").ToString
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
                    TDataRc.Fields("Money").Value = DT1.Rows(R)("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(R)("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                Me.Text = TAccounts08(0) & " ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next
            ' DT1 is emptied before it is reused for the Balance queries.
            DT1.Clear()
        End If

        ' Dr values 1 and 2 select the tables Balance1 and Balance2, whose sums go into the same
        ' rows.
        For Dr As Integer = 1 To 2
            ' S3 sums S_Maden and S_Daen per group, converting entries whose E_Money differs from
            ' the target. At index 0 the target is the account's own Money with rate D_SolM;
            ' otherwise it is the selected currency with the rate in LSolM. With S_Maden 10,
            ' E_SolM 4 and target rate 2, Users_Check(33) = True gives 10 × 4 / 2 = 20, and False
            ' gives 10 / 4 × 2 = 5.
            If DatabaseType = 1 Then
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) = True Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) = True Then
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
            Else
                ' The same sums in CASE form for the other database type.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) = True Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) = True Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
            End If

            ' First the range FDate to TDate, both ends included, goes to Maden/Daen; then
            ' everything dated before FDate goes to Maden1/Daen1. Grouping on the account columns
            ' yields one DT1 row per account and rate, and Order By SCode feeds Add_to_Mezan in
            ' code order.
            If DatabaseType = 1 Then
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & Dr & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
                Add_to_Mezan(True)
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & Dr & "] WHERE E_Date < #" & Format(FDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
                Add_to_Mezan(False)
            Else
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & Dr & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
                Add_to_Mezan(True)
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & Dr & "] WHERE E_Date < '" & Format(FDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
                Add_to_Mezan(False)
            End If
            DT1.Clear()
        Next
        TDataRc.Close()

        ' Unless Check04 is checked, accounts whose four total columns are all zero are removed,
        ' including preloaded NoName rows that received nothing.
        If Check04.Checked = False Then
            dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden2] = 0 And [Daen2] = 0 And [RMaden2] = 0 And [RDaen2] = 0")
        End If

        Me.Text = TAccounts08(32) & " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default

        If Check07.Checked = True Then
            ' FrmAAE30 is never shown, so setting its lists raises errors; they are skipped as before.
            On Error Resume Next
            ' Tab keeps this report's table name across Khetam. Afterwards, the 'ZZ' row is read
            ' from the table that TTi then names and copied into Tab's table; that table is
            ' dropped, and TTi is set back to Tab.
            Dim Tab = TTi

            Dim FrmAAE30 As New FrmAAE30

            Read_TAccounts(9)

            Dim Temp(SMoney.Items.Count - 1) As Object
            SMoney.Items.CopyTo(Temp, 0)
            ' FrmAAE30 gets the same currency and NameD items, then the same dates and selections,
            ' so its settings mirror this form's before Khetam is called.
            FrmAAE30.SMoney.Items.AddRange(Array.ConvertAll(Of Object, String)(Temp, AddressOf Convert.ToString))

            Dim Temp1(NameD.Items.Count - 1) As Object
            NameD.Items.CopyTo(Temp1, 0)
            FrmAAE30.NameD.Items.AddRange(Array.ConvertAll(Of Object, String)(Temp1, AddressOf Convert.ToString))

            Read_TSale(FrmAAE30.TSale, True)
            FrmAAE30.Option3.Checked = True
            FrmAAE30.FDate.Value = FDate.Value
            FrmAAE30.TDate.Value = TDate.Value
            FrmAAE30.SMoney.Text = SMoney.Text
            FrmAAE30.NameD.Text = NameD.Text
            FrmAAE30.CFPeriod.Text = Users_CFPeriod
            FrmAAE30.CTPeriod.Text = Users_CTPeriod
            FrmAAE30.CCapital.Text = Users_CCapital
            FrmAAE30.CGainLoss.Text = Users_CGainLoss
            FrmAAE30.Depreciation.Text = Users_Depreciation

            FrmAAE30.TSale.Items.Add(TAccounts09(26))
            ' FrmAAE30's List1 items 0, 1 and 8 take the states of Check01, Check02 and Check06.
            FrmAAE30.List1.SetItemChecked(0, Check01.Checked)
            FrmAAE30.List1.SetItemChecked(1, Check02.Checked)
            FrmAAE30.List1.SetItemChecked(8, Check06.Checked)
            FrmAAE30.Khetam()

            ' Mezan closed dbTemp above, so it is reopened for the 'ZZ' copy.
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

            ' The row's values are saved into the CardG_ fields first because TDataRc is then
            ' reopened on Tab's table.
            If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = 'ZZ'") > 0 Then
                CardG_Code = TDataRc.Fields("Code").Value
                CardG_Name = TDataRc.Fields("Name").Value
                CardG_Maden = TDataRc.Fields("Maden").Value
                CardG_Daen = TDataRc.Fields("Daen").Value
                CardG_Type = TDataRc.Fields("RMaden").Value
                CardG_TypeE = TDataRc.Fields("RDaen").Value
                CardG_Money = TDataRc.Fields("Money").Value
                CardG_SolM = TDataRc.Fields("SolM").Value
                Open_Rec(dbTemp, TDataRc, "Select * From [" & Tab & "]")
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
                ' With Maden1 at 0, repeating the amounts here keeps Maden2 equal to Maden plus
                ' Maden1, as in rows built by Add_to_Mezan.
                TDataRc.Fields("Maden2").Value = CardG_Maden
                TDataRc.Fields("Daen2").Value = CardG_Daen
                TDataRc.Fields("RMaden2").Value = CardG_Type
                TDataRc.Fields("RDaen2").Value = CardG_TypeE
                TDataRc.Update()
            End If
            dbTemp.Execute("Drop table [" & TTi & "]")
            TDataRc.Close()
            dbTemp.Close()

            TTi = Tab
        End If
        Exit Sub
' Reached on any error raised before the Check07 block switches to Resume Next. It resets the
' cursor and title and shows the message, and MezanFailed then stops CmdOk_Click.
Mezan_Err:
        MezanFailed = True
        Me.Cursor = Cursors.Default
        Me.Text = TAccounts08(32) & " ..."
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Load order matters: the captions need Read_TAccounts(8), SMoney and LSolM are filled
    ''' together before index 0 is inserted into both, and saved states are applied last.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Read_TAccounts(8) : C_Labels()
        Check02.Checked = Users_Check(17) : Check02.Enabled = Users_Check(17)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_PartName(NameD, "ACC_D", "NameD")
        ' Get_Dates sets both pickers from ACC_E, and FDate is then moved one day later.
        FDate.Value = DateAdd(DateInterval.Day, 1, FDate.Value)
        ' Read_Money fills SMoney and LSolM in parallel. Inserting at 0 in both keeps item i of
        ' one matched with rate i of the other, with rate "1" for the leading entry.
        Read_Money(SMoney, LSolM)
        Add_List1(List1, List2, EnNoInv, 1)
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        ' Restore runs last, so saved check states override the designer defaults and, where the
        ' branch right allows it, the Check02 value set above.
        Code1.Text = "" : SMoney.Text = TAccounts08(15) : Code2.Text = "" : Restore_CmdOk_MouseDown()
    End Sub
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim FrmANE23 As New FrmANE23

        ' Mezan runs first; if it failed, the FrmANE23 instance is left unshown.
        Mezan() : If MezanFailed = True Then Exit Sub
        ' Settings reach FrmANE23 through shared fields and its Tag, all set before it is shown.
        tCodeR = SMoney.Text : FrmANE23.Tag = Check03.Checked : F_Date = FDate.Value : T_Date = TDate.Value
        ' Users_Check(10) chooses a modeless window over a modal one.
        If Users_Check(10) = True Then FrmANE23.Show(Me) Else FrmANE23.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' A right-click stores the current options as rows in ACC_T under Number -86: Num 1 to 7 for
    ''' Check01 to Check07, and Num 8 onward for List1 items. Each Note holds the Boolean as "True"
    ''' or "False" text.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.Cursor = Cursors.WaitCursor
            ' Earlier saved rows are removed first so that a repeated save leaves no duplicates.
            Data_POS_Delete("ACC_T", " Where [Number] = -86")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, 7, 0, '', 0, '" & Check07.Checked & "'")

            ' List1 item i is stored at Num i + 8, directly after the seven boxes.
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-86, " & (i + 8) & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reads the rows saved by CmdOk_MouseDown in Num order, so row 0 is Check01 and row i + 7 is
    ''' List1 item i, and converts each Note text back to a Boolean. With no saved rows nothing
    ''' changes; a missing row for a List1 item raises an error that Resume Next passes over,
    ''' leaving that item as it was.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next

        Dim DataTable As New DataSet

        DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -86 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DataTable, "ACC_T")
        If DataTable.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = DataTable.Tables("ACC_T").Rows(0)("Note").ToString
            If Users_Check(17) = True Then Check02.Checked = DataTable.Tables("ACC_T").Rows(1)("Note").ToString
            Check03.Checked = DataTable.Tables("ACC_T").Rows(2)("Note").ToString
            Check04.Checked = DataTable.Tables("ACC_T").Rows(3)("Note").ToString
            Check05.Checked = DataTable.Tables("ACC_T").Rows(4)("Note").ToString
            Check06.Checked = DataTable.Tables("ACC_T").Rows(5)("Note").ToString
            Check07.Checked = DataTable.Tables("ACC_T").Rows(6)("Note").ToString

            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DataTable.Tables("ACC_T").Rows(i + 7)("Note").ToString)
            Next
        End If
        DataTable.Clear()
    End Sub
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' When Users_CheckL(1) is true, F4 opens the FrmALE01 lookup with the current text in tCode.
    ''' On OK or 6 (DialogResult.Yes), the value in column 1 of the selected grid row replaces the
    ''' code.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmVV0 As New FrmALE01
            tCode = Code1.Text : i = FrmVV0.ShowDialog(Me) : If i = vbOK Or i = 6 Then Code1.Text = FrmVV0.DG.Item(1, FrmVV0.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' The same lookup, for the upper bound of the range.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmVV0 As New FrmALE01
            tCode = Code2.Text : i = FrmVV0.ShowDialog(Me) : If i = vbOK Or i = 6 Then Code2.Text = FrmVV0.DG.Item(1, FrmVV0.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Keeps LSolM on the same index so that LSolM.Text gives the rate used in Mezan's filters and
    ''' in S3.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub
    ''' <summary>
    ''' A left click with Shift held passes List1 to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If ModifierKeys And Keys.Shift Then sender = Change_CheckedListBox(sender)
        End If
    End Sub
End Class
