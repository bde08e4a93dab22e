' Builds a per-account balance table in the temporary Jet database from the Balance1 and Balance2
' tables, filtered by the form's dates, code range, currency, part name and list choices, and then
' opens FrmANE22. CmdOk_Click disables the form and calls Mezan. Mezan opens dbTemp, creates the
' table named in TTi, builds the WHERE fragments S1 and S2 and the sum expression S3, loads
' grouped rows into DT1, and passes each batch to Add_to_Mezan. Add_to_Mezan merges those rows
' into the table by Code and, when Check05 is ticked, adds the same amounts along the CodeR chain.
' DT1, TDataRc, CN and i are fields shared by these methods, so Mezan resets CN and sets TTi
' before any merge runs. A right-click on CmdOk saves the check states, and Me_Load restores them.
#Region " Imports "
Imports ADODB
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
#End Region

Public Class FrmAAE22

    ''' <summary>
    ''' Per-row pass flag in Add_to_Mezan; it is set back to True at the start of each row.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Running counter that supplies the Number column of new rows and the progress shown in the
    ''' title. Mezan sets it to zero. Chain steps in Add_to_Mezan also increase it, so Number values
    ''' can skip.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Shared loop index. The KeyDown handlers also reuse it to hold the dialog result.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Month (1 to 12) of the current DT1 row. It selects which MadenN/DaenN columns receive the
    ''' amounts.
    ''' </summary>
    Dim MM As Integer
    ''' <summary>
    ''' Code-range filter for ACC_A, used only by the Check05 pre-load query.
    ''' </summary>
    Dim S1 As String
    ''' <summary>
    ''' Filter fragment appended to the Balance1/Balance2 queries.
    ''' </summary>
    Dim S2 As String
    ''' <summary>
    ''' Select-list fragment that sums S_Maden and S_Daen after currency conversion.
    ''' </summary>
    Dim S3 As String
    ''' <summary>
    ''' Hidden list kept index-aligned with SMoney. Its Text is the SolM value for the selected
    ''' currency.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Holds one query result at a time: the pre-load accounts first, then each Balance table's
    ''' grouped rows. It is cleared between uses.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Only passed to Add_List1 at load.
    ''' </summary>
    Dim EnNoInv As New ComboBox
    ''' <summary>
    ''' Recordset that is reopened on each lookup. Every write in Add_to_Mezan and Mezan goes
    ''' through whichever row it currently holds.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Set by Mezan's error handler so CmdOk_Click can stop before showing results.
    ''' </summary>
    Dim MezanFailed As Boolean

#Region " C_Labels "
    ''' <summary>
    ''' Fills captions from TAccounts08 and LCommand. Me_Load calls Read_TAccounts(8) just before
    ''' this, so TAccounts08 is loaded by then.
    ''' </summary>
    Private Sub C_Labels()

        Me.Text = TAccounts08(23) & " ..."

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
#End Region

#Region " Sql_Text "
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a single-quoted SQL literal; for example
    ''' a'b becomes a''b. Nothing becomes "", so callers never see a null.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function
#End Region

#Region " Add_to_Mezan "
    ''' <summary>
    ''' Merges the current DT1 rows into the temp table, one account-month row at a time. It finds
    ''' the target row by Code, creates it if missing, adds the amounts to the total and month
    ''' columns, recomputes the RMaden/RDaen nets, and with Check05 repeats the addition on each row
    ''' reached through CodeR.
    ''' </summary>
    Private Sub Add_to_Mezan()

        ' Any failing field access or query skips only that statement. The loop goes on to the
        ' next row instead of aborting the whole merge.
        On Error Resume Next

        For k As Integer = 0 To DT1.Rows.Count - 1

            Ok = True

            ' MMonth comes from Month(E_Date) in Mezan's query. It is 1–12, matching the
            ' Maden1..Maden12 column suffixes.
            MM = DT1.Rows(k)("MMonth").ToString

            ' Repeats the code-range test that S2 already applies in SQL. This is a text
            ' comparison, so "10" sorts before "9".
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(k)("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    If DT1.Rows(k)("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        If DT1.Rows(k)("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(k)("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If

            If Ok Then
                ' A result of 0 means no row with this Code exists yet, so one is created with
                ' zeroed totals. Otherwise TDataRc is left on the existing row, and the additions
                ' below accumulate into it. Balance1 and Balance2 rows for the same code therefore
                ' merge.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Sql_Text(DT1.Rows(k)("SCode").ToString) & "'") = 0 Then 'Create
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(k)("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(k)("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(k)("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(k)("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(k)("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    For i = 1 To 12
                        TDataRc.Fields("Maden" & i).Value = 0
                        TDataRc.Fields("Daen" & i).Value = 0
                    Next
                    ' Index 0 is the entry inserted at load. In that case each row keeps its own
                    ' currency and Y_SolM. Any other index stamps the chosen currency and the
                    ' LSolM value at the same index.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(k)("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(k)("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                End If

                ' Totals accumulate and are rounded to Users_Digits after each addition. Example:
                ' Maden 100 plus SMaden 50.456 with 2 digits gives 150.46.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)

                ' Only the current month's columns change. For example, MM = 3 adds into Maden3
                ' and Daen3.
                TDataRc.Fields("Maden" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Maden" & CStr(MM)).Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Daen" & CStr(MM)).Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)

                ' RMaden and RDaen hold the net: the larger side gets the difference and the other
                ' side stays 0. Example: Maden 150 and Daen 40 give RMaden 110 and RDaen 0. Equal
                ' sides leave both at 0.
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0

                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then : TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                Else : If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then : TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits) : End If
                End If

                ' All twelve month nets are recomputed, not only month MM. Any month column
                ' already in the row stays consistent.
                For i = 1 To 12
                    TDataRc.Fields("RMaden" & i).Value = 0
                    TDataRc.Fields("RDaen" & i).Value = 0
                    If TDataRc.Fields("Maden" & i).Value > TDataRc.Fields("Daen" & i).Value Then
                        TDataRc.Fields("RMaden" & i).Value = Math.Round(TDataRc.Fields("Maden" & i).Value - TDataRc.Fields("Daen" & i).Value, Users_Digits)
                    Else
                        If TDataRc.Fields("Maden" & i).Value < TDataRc.Fields("Daen" & i).Value Then : TDataRc.Fields("RDaen" & i).Value = Math.Round(TDataRc.Fields("Daen" & i).Value - TDataRc.Fields("Maden" & i).Value, Users_Digits) : End If
                    End If
                Next
                ' The row is written before Check05 reopens TDataRc on another code. Without this,
                ' the additions would be lost when the recordset moves.
                TDataRc.Update()

                ' Walks the CodeR chain. It starts at this row's CodeR, adds the same amounts to
                ' that code's row, then follows that row's CodeR. The walk stops when a code has
                ' no row or CodeR is empty. No rows are created here; they come from Mezan's
                ' Check05 pre-load.
                If Check05.Checked Then
                    tCode = DT1.Rows(k)("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Sql_Text(tCode) & "'") > 0 Then

                            ' With index 0 the amounts are in the row's own currency. When the
                            ' target row's Money differs, they are scaled by the ratio of Y_SolM
                            ' to the target's SolM, and Users_Check(33) picks the direction.
                            ' Example: SMaden 10, Y_SolM 4, SolM 2 gives 10*4/2 = 20 when the
                            ' check is on, and 10*2/4 = 5 when it is off.
                            If SMoney.SelectedIndex = 0 Then
                                If TDataRc.Fields("Money").Value <> DT1.Rows(k)("Money").ToString Then
                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(k)("SMaden").ToString) * (Val(DT1.Rows(k)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(k)("SDaen").ToString) * (Val(DT1.Rows(k)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                        TDataRc.Fields("Maden" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Maden" & CStr(MM)).Value + (Val(DT1.Rows(k)("SMaden").ToString) * (Val(DT1.Rows(k)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                        TDataRc.Fields("Daen" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Daen" & CStr(MM)).Value + (Val(DT1.Rows(k)("SDaen").ToString) * (Val(DT1.Rows(k)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value)), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + (Val(DT1.Rows(k)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(k)("Y_SolM").ToString))), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + (Val(DT1.Rows(k)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(k)("Y_SolM").ToString))), Users_Digits)
                                        TDataRc.Fields("Maden" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Maden" & CStr(MM)).Value + (Val(DT1.Rows(k)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(k)("Y_SolM").ToString))), Users_Digits)
                                        TDataRc.Fields("Daen" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Daen" & CStr(MM)).Value + (Val(DT1.Rows(k)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(k)("Y_SolM").ToString))), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)
                                    TDataRc.Fields("Maden" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Maden" & CStr(MM)).Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Daen" & CStr(MM)).Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)
                                TDataRc.Fields("Maden" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Maden" & CStr(MM)).Value + Val(DT1.Rows(k)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen" & CStr(MM)).Value = Math.Round(TDataRc.Fields("Daen" & CStr(MM)).Value + Val(DT1.Rows(k)("SDaen").ToString), Users_Digits)
                            End If

                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then : TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            Else : If TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then : TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits) : End If
                            End If

                            For i = 1 To 12
                                TDataRc.Fields("RMaden" & i).Value = 0
                                TDataRc.Fields("RDaen" & i).Value = 0
                                If TDataRc.Fields("Maden" & i).Value > TDataRc.Fields("Daen" & i).Value Then
                                    TDataRc.Fields("RMaden" & i).Value = Math.Round(TDataRc.Fields("Maden" & i).Value - TDataRc.Fields("Daen" & i).Value, Users_Digits)
                                Else
                                    If TDataRc.Fields("Maden" & i).Value < TDataRc.Fields("Daen" & i).Value Then : TDataRc.Fields("RDaen" & i).Value = Math.Round(TDataRc.Fields("Daen" & i).Value - TDataRc.Fields("Maden" & i).Value, Users_Digits) : End If
                                End If
                            Next
                            TDataRc.Update()

                            ' Moves up one link. The Loop While condition then ends the walk when
                            ' this value is empty.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If

                        ' DoEvents keeps the window repainting during long merges. CmdOk_Click has
                        ' disabled the form, so clicks cannot re-enter.
                        System.Windows.Forms.Application.DoEvents()
                        CN += 1
                        Me.Text = TAccounts08(23) & " ..." & CN
                    Loop While tCode <> ""

                End If

            End If

            System.Windows.Forms.Application.DoEvents()
            Me.Text = TAccounts08(23) & " ..." & CN
        Next

    End Sub
#End Region

#Region " Mezan "
    ''' <summary>
    ''' Runs the whole build. It prepares the temp table and filters, optionally pre-loads Check05
    ''' accounts, merges Balance1 then Balance2 via Add_to_Mezan, drops all-zero rows, and with
    ''' Check07 appends a 'ZZ' row produced through FrmAAE30. Any error jumps to Mezan_Error.
    ''' </summary>
    Private Sub Mezan()

        MezanFailed = False
        On Error GoTo Mezan_Error

        S1 = ""
        S2 = ""

        Me.Cursor = Cursors.WaitCursor
        CN = 0

        ' State 1 is ADO's open state. Closing first lets the connection be reopened even if a
        ' previous run stopped in the error handler with it still open.
        If dbTemp.State = 1 Then : dbTemp.Close() : End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' TTi is a shared name that later code, including FrmANE22's caller path, reads.
        ' Create_Tables builds the table before any recordset opens it.
        TTi = Get_TableName()
        Create_Tables(TTi, 5)

        ' S1 targets ACC_A's Code and S2 targets the Balance tables' SCode, with the same bounds.
        ' Example: Code1 "100" and an empty Code2 give S1 = " And [Code] >= '100'".
        If Code1.Text <> "" And Code2.Text = "" Then
            S1 = " And [Code] >= '" & Sql_Text(Code1.Text) & "'"
            S2 = " And [SCode] >= '" & Sql_Text(Code1.Text) & "'"
        Else
            If Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And [Code] <= '" & Sql_Text(Code2.Text) & "'"
                S2 = " And [SCode] <= '" & Sql_Text(Code2.Text) & "'"
            Else
                If Code1.Text <> "" And Code2.Text <> "" Then
                    S1 = " And [Code] >= '" & Sql_Text(Code1.Text) & "' And [Code] <= '" & Sql_Text(Code2.Text) & "'"
                    S2 = " And [SCode] >= '" & Sql_Text(Code1.Text) & "' And [SCode] <= '" & Sql_Text(Code2.Text) & "'"
                End If
            End If
        End If

        ' DatabaseType 1 uses Jet Boolean literals. Other types compare against the strings
        ' 'True'/'False'. The same split appears in the Send filter below.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then : S2 = S2 & " And [SP] = False"
            Else : S2 = S2 & " And [SP] = 'False'"
            End If
        End If

        ' Applies only when a specific currency is selected. Index 0 never restricts E_Money.
        If Check01.Checked And SMoney.SelectedIndex > 0 Then : S2 = S2 & " And E_Money = '" & Sql_Text(SMoney.Text) & "'" : End If

        If NameD.Text <> "" Then : S2 = S2 & " And [NameD] = '" & Sql_Text(NameD.Text) & "'" : End If

        ' With Check02 unticked, Filter_Parts(2) is appended when it has text. Otherwise entries
        ' are limited to the user's part name or an empty NameD. A ticked Check02 adds no part
        ' filter. Check02 can only be ticked when Users_Check(17) allows it.
        If Filter_Parts(2) = "" And Check02.Checked = False Then
            S2 = S2 & " And (NameD = '" & Sql_Text(Users_PartName) & "' Or NameD = '')"
        Else
            If Check02.Checked = False Then : S2 = S2 & Filter_Parts(2) : End If
        End If

        If Check06.Checked = False Then
            If DatabaseType = 1 Then : S2 = S2 & " And [Send] = True"
            Else : S2 = S2 & " And [Send] = 'True'" : End If
        End If

        ' Each unticked List1 item excludes its NoInvE value, and List2 does the same for NoInv.
        ' With all items ticked, nothing is added.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                S2 = S2 & " And [NoInvE] <> '" & Sql_Text(List1.Items.Item(i).ToString) & "'"
            End If
        Next

        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                S2 = S2 & " And [NoInv] <> '" & Sql_Text(List2.Items.Item(i).ToString) & "'"
            End If
        Next

        ' Opens the whole temp table so the Check05 block below can AddNew into it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' Pre-creates one zeroed row per ACC_A account with NoName True, so the CodeR walk in
        ' Add_to_Mezan has rows to add into. The inner join on Money keeps only accounts whose
        ' currency has an ACC_Y row, and S1 limits the codes.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If
            For k As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(k)("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(k)("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(k)("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(k)("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(k)("SNameR").ToString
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
                    TDataRc.Fields("Money").Value = DT1.Rows(k)("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(k)("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If

                Me.Text = TAccounts08(23) & " ..." & CN
                TDataRc.Update()
                System.Windows.Forms.Application.DoEvents()
            Next
            DT1.Clear()
        End If

        ' Balance1 and Balance2 get the same filters. Both feed the same temp rows, because
        ' Add_to_Mezan looks rows up by Code.
        For j As Integer = 1 To 2

            ' Each entry's amount is kept when its E_Money equals the target currency; otherwise
            ' it is scaled by E_SolM against D_SolM, or against the LSolM value when a currency is
            ' chosen. Users_Check(33) flips multiply/divide, as in Add_to_Mezan. Example: S_Maden
            ' 10, E_SolM 4, target 2 gives 20 when the check is on, and 5 when it is off.
            If DatabaseType = 1 Then
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = '" & Sql_Text(SMoney.Text) & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Sql_Text(SMoney.Text) & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & Sql_Text(SMoney.Text) & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Sql_Text(SMoney.Text) & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' Jet wraps dates in # and other types use quoted strings, both in R_Date format.
                ' Grouping by Month(E_Date) yields one row per account and calendar month. A range
                ' longer than twelve months therefore adds the same month of different years into
                ' one column.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Month(E_Date) AS MMonth From [Balance" & j & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], Month(E_Date) Order By [SCode]", DT1)
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Sql_Text(SMoney.Text) & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Sql_Text(SMoney.Text) & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Sql_Text(SMoney.Text) & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Sql_Text(SMoney.Text) & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & ", Month(E_Date) AS MMonth From [Balance" & j & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], Month(E_Date) Order By [SCode]", DT1)
            End If
            ' DT1 is cleared after each merge so Balance2's rows are not mixed with Balance1's.
            Add_to_Mezan()
            DT1.Clear()

        Next

        ' The recordset is closed before Execute so the delete runs without an open cursor on the
        ' table.
        TDataRc.Close()

        ' Unless Check04 is ticked, rows whose four totals are all zero are removed. The monthly
        ' columns are not tested.
        If Check04.Checked = False Then
            dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        End If

        Me.Text = TAccounts08(23) & " ..."
        dbTemp.Close()

        Me.Cursor = Cursors.Default

        ' T_Tafsili keeps this form's table name. After Khetam, the 'ZZ' row is read from whatever
        ' table TTi then names and appended to T_Tafsili. That table is then dropped and TTi is
        ' set back.
        If Check07.Checked Then
            ' FrmAAE30 is never shown, so setting its lists raises errors; they are skipped as before.
            On Error Resume Next

            Dim T_Tafsili As String = TTi

            Dim AAE30 As New FrmAAE30
            ' Loads TAccounts09, whose entry 26 is added to TSale below.
            Read_TAccounts(9)

            ' Copies SMoney's items as strings so FrmAAE30 gets the same currency list, including
            ' the index-0 entry.
            Dim Items(SMoney.Items.Count - 1) As Object
            SMoney.Items.CopyTo(Items, 0)
            AAE30.SMoney.Items.AddRange(System.Array.ConvertAll(Of
                    Object, String)(Items, AddressOf Convert.ToString))

            Dim Items2(NameD.Items.Count - 1) As Object
            NameD.Items.CopyTo(Items2, 0)
            AAE30.NameD.Items.AddRange(System.Array.ConvertAll(Of
                    Object, String)(Items2, AddressOf Convert.ToString))

            Read_TSale(AAE30.TSale, True)

            AAE30.Option3.Checked = True
            AAE30.FDate.Value = FDate.Value
            AAE30.TDate.Value = TDate.Value

            AAE30.SMoney.Text = SMoney.Text
            AAE30.NameD.Text = NameD.Text

            AAE30.CFPeriod.Text = Users_CFPeriod
            AAE30.CTPeriod.Text = Users_CTPeriod
            AAE30.CCapital.Text = Users_CCapital
            AAE30.CGainLoss.Text = Users_CGainLoss
            AAE30.Depreciation.Text = Users_Depreciation

            AAE30.TSale.Items.Add(TAccounts09(26))

            ' Only List1 items 0, 1 and 8 are driven from this form's Check01, Check02 and
            ' Check06.
            AAE30.List1.SetItemChecked(0, Check01.Checked)
            AAE30.List1.SetItemChecked(1, Check02.Checked)
            AAE30.List1.SetItemChecked(8, Check06.Checked)

            AAE30.Khetam()

            ' dbTemp was closed above, so it is reopened for the ZZ lookup and the append.
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

            If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = 'ZZ'") > 0 Then

                CardG_Code = TDataRc.Fields("Code").Value
                CardG_Name = TDataRc.Fields("Name").Value
                CardG_Maden = TDataRc.Fields("Maden").Value
                CardG_Daen = TDataRc.Fields("Daen").Value
                CardG_Type = TDataRc.Fields("RMaden").Value
                CardG_TypeE = TDataRc.Fields("RDaen").Value
                CardG_Money = TDataRc.Fields("Money").Value
                CardG_SolM = TDataRc.Fields("SolM").Value

                ' Reopens TDataRc on the saved table. From here on the ZZ values are written into
                ' this form's result, not the table they came from.
                Open_Rec(dbTemp, TDataRc, "Select * From [" & T_Tafsili & "]")
                TDataRc.AddNew()
                ' CN continues from the merge count, so the new row's Number follows the existing
                ' ones.
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("UUID").Value = ""
                TDataRc.Fields("Code").Value = CardG_Code
                TDataRc.Fields("Name").Value = CardG_Name
                ' An empty CodeR keeps this row out of any CodeR chain. The monthly columns are
                ' zeroed because only totals were read.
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
            TTi = T_Tafsili

        End If

        ' Leaves before the handler on success, so MezanFailed stays False.
        Exit Sub

' Flags failure for CmdOk_Click and restores the cursor and title. Mezan's opening State check
' closes dbTemp if it was left open here.
Mezan_Error:
        MezanFailed = True
        Me.Cursor = Cursors.Default
        Me.Text = TAccounts08(23) & " ..."
        MsgBox(Err.Description)

    End Sub
#End Region

#Region " Me_Load "
    ''' <summary>
    ''' Loads captions, dates, currencies, part names and the invoice lists. Restore_CmdOk_MouseDown
    ''' runs last.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Read_TAccounts(8) : C_Labels()

        ' Without Users_Check(17), Check02 is locked unticked, so Mezan always applies a part
        ' filter.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)

        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)

        Read_Money(SMoney, LSolM)

        Code1.Text = ""
        Read_PartName(NameD, "ACC_D", "NameD")

        Add_List1(List1, List2, EnNoInv, 1)

        ' Both lists get a new index 0 together, keeping SMoney and LSolM aligned. Its rate of 1
        ' is what LSolM supplies when index 0 is selected.
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)

        ' Runs last so saved options override the defaults above; a disabled Check02 keeps its
        ' Users_Check(17) default.
        Restore_CmdOk_MouseDown()

    End Sub
#End Region

#Region " CmdOk_Click "
    ''' <summary>
    ''' Runs Mezan with the form disabled, so DoEvents inside it cannot trigger a second run. On
    ''' success it publishes the options through shared globals and shows FrmANE22.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        Dim AE22 As New FrmANE22

        Me.Enabled = False
        Mezan()
        Me.Enabled = True
        If MezanFailed Then Exit Sub

        ' These globals and the Tag are set before the form is shown, so FrmANE22 can read them
        ' when it loads.
        tCodeR = SMoney.Text
        AE22.Tag = Check03.Checked
        F_Date = FDate.Value
        T_Date = TDate.Value

        ' Users_Check(10) decides between a modeless and a modal results window.
        If Users_Check(10) Then : AE22.Show(Me)
        Else : AE22.ShowDialog(Me) : End If

    End Sub
#End Region

#Region " CmdOk_MouseDown  "
    ''' <summary>
    ''' A right-click saves the options into ACC_T under Number -87. It first deletes the old rows,
    ''' then writes Num 1–7 for Check01–Check07 and Num 8 onward for List1's items. Each Note holds
    ''' the Boolean as "True" or "False".
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown

        On Error Resume Next

        MyBase.OnMouseDown(e)

        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            Me.Cursor = Cursors.WaitCursor

            Data_POS_Delete("ACC_T", " Where [Number] = -87")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, 7, 0, '', 0, '" & Check07.Checked & "'")

            ' Restore_CmdOk_MouseDown reads these rows by position, so any change to the insert
            ' order or count must be mirrored there.
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-87, " & i + 8 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next

            Me.Cursor = Cursors.Default

        End If

    End Sub
#End Region

#Region " Restore_CmdOk_MouseDown "
    ''' <summary>
    ''' Reads the -87 rows ordered by Num. Rows 0–6 go to Check01–Check07 and row i+7 to List1 item
    ''' i, with each Note string converted to Boolean.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()

        ' With fewer saved rows than List1 items, the out-of-range reads fail and are skipped,
        ' leaving those items at their load values.
        On Error Resume Next

        Dim DataPOS As New DataSet
        DataPOSAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -87 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(DataPOS, "ACC_T")

        If DataPOS.Tables("ACC_T").Rows.Count > 0 Then

            Check01.Checked = DataPOS.Tables("ACC_T").Rows(0)("Note").ToString
            ' A disabled Check02 keeps the value Me_Load gave it.
            If Check02.Enabled Then Check02.Checked = DataPOS.Tables("ACC_T").Rows(1)("Note").ToString
            Check03.Checked = DataPOS.Tables("ACC_T").Rows(2)("Note").ToString
            Check04.Checked = DataPOS.Tables("ACC_T").Rows(3)("Note").ToString
            Check05.Checked = DataPOS.Tables("ACC_T").Rows(4)("Note").ToString
            Check06.Checked = DataPOS.Tables("ACC_T").Rows(5)("Note").ToString
            Check07.Checked = DataPOS.Tables("ACC_T").Rows(6)("Note").ToString

            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, DataPOS.Tables("ACC_T").Rows(i + 7)("Note").ToString)
            Next

        End If

        DataPOS.Clear()

    End Sub
#End Region

#Region " CmdCancel_Click "
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
#End Region

#Region " KeyDown Codes "
    ''' <summary>
    ''' F4 opens FrmALE01 when Users_CheckL(1) allows it, passing the current text through tCode. A
    ''' result of 1 or 6 (DialogResult OK or Yes) copies column 1 of the chosen grid row into the
    ''' box. Code2_KeyDown below does the same for Code2.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim ALE01 As New FrmALE01
            tCode = Code1.Text
            i = ALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code1.Text = ALE01.DG.Item(1, ALE01.DG.CurrentRow.Index).Value
            End If
        End If

    End Sub

    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown

        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim ALE01 As New FrmALE01
            tCode = Code2.Text
            i = ALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code2.Text = ALE01.DG.Item(1, ALE01.DG.CurrentRow.Index).Value
            End If
        End If

    End Sub
#End Region

#Region " SMoney_SelectedIndexChanged "
    ''' <summary>
    ''' Keeps LSolM on the same index as SMoney. LSolM.Text then gives the SolM value that Mezan and
    ''' Add_to_Mezan use for the chosen currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged

        LSolM.SelectedIndex = SMoney.SelectedIndex

    End Sub
#End Region

#Region " List_MouseDown "
    ''' <summary>
    ''' A left click with Shift held passes List1 to Change_CheckedListBox. Other clicks are left to
    ''' the list's default behaviour.
    ''' </summary>
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown

        MyBase.OnMouseDown(e)

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            If (Control.ModifierKeys And System.Windows.Forms.Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If

        End If

    End Sub
#End Region

End Class
