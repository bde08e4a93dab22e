' Builds a temporary Jet table with one row per account, or per customer when Check04 is checked,
' holding the details of that code's latest non-zero entry in ACC_D_E, then opens FrmANE45 over
' it. CmdOk_Click runs Mezan, which opens dbTemp, creates a fresh table named TTi, builds shared
' SQL filter fragments from the form's controls, loads DT1 with each matching code and its latest
' entry date, and passes it to Add_to_Mezan. For accounts, Add_to_Mezan runs twice: with Cod 0
' matching E_Code, then with Cod 1 matching CodeD, where Maden and Daen are swapped. S2, DT1, DS,
' TDataRc and CN are form-level state that Mezan must set up before each Add_to_Mezan call.
' MezanOk tells the click handler whether to open the result form.
Imports ADODB

Public Class FrmAAE45
    ''' <summary>
    ''' Per-row flag in Add_to_Mezan: False when the row's code falls outside the Code1/Code2 range.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Set True only when Mezan reaches its end without an error; CmdOk_Click opens the result form
    ''' only then.
    ''' </summary>
    Dim MezanOk As Boolean
    ''' <summary>
    ''' S1 holds the code-range clause for the current grouping query; S2 holds the filters shared
    ''' by both passes and is also appended to every per-row query in Add_to_Mezan.
    ''' </summary>
    Dim S1, S2 As String
    ''' <summary>
    ''' CN counts DT1 rows processed across both passes and is shown after the window title as
    ''' progress.
    ''' </summary>
    Dim CN, i As Integer
    Dim DS As New DataSet
    Dim LSolM As New ListBox
    Dim DT1 As New DataTable
    Dim EnNoInv As New ComboBox
    ''' <summary>
    ''' Recordset over the temporary table TTi; Mezan opens it on the whole table and Add_to_Mezan
    ''' reopens it on one code at a time.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Captions come from the TAccounts08 and LCommand lookups; entries 1 and 2 label the code
    ''' range and are swapped for 30 and 31 while Check04 is checked.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts08(27) + " ..."
        Label3.Text = TAccounts08(1) + " : "
        Label1.Text = TAccounts08(2) + " : "
        Label5.Text = TAccounts08(5) + " : "
        Label9.Text = TAccounts08(6) + " : "
        GroupBox2.Text = " " + TAccounts08(7) + " "
        GroupBox3.Text = " " + TAccounts08(8) + " "
        Check02.Text = TAccounts08(10)
        Check03.Text = TAccounts08(28)
        Check04.Text = TAccounts08(29)
        Check06.Text = TAccounts08(14)
        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub
    ''' <summary>
    ''' For each DT1 row inside the code range, finds or creates the temp row for that code, then
    ''' reads that code's ACC_D_E entries on the row's SDate with the S2 filters and copies the
    ''' first one in. Cod 0 matches E_Code, Cod 1 matches CodeD; in customer mode CCode is used. On
    ''' Error Resume Next keeps the loop going when a row fails, so a row can be left partly filled.
    ''' </summary>
    Private Sub Add_to_Mezan(ByVal Cod As Integer)
        On Error Resume Next
        For R As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            ' String comparison, so with Code1 "100" and Code2 empty, "099" is dropped but "1001"
            ' passes because "1001" >= "100".
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(R)("SCode").ToString < Code1.Text Then Ok = False
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(R)("SCode").ToString > Code2.Text Then Ok = False
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(R)("SCode").ToString < Code1.Text Then Ok = False
                If DT1.Rows(R)("SCode").ToString > Code2.Text Then Ok = False
            End If
            If Ok = True And DT1.Rows(R)("SCode").ToString <> "" Then
                If Check04.Checked = False Then
                    ' A result of 0 adds a new row seeded with the account's date, code and name;
                    ' any other result reuses the opened row, so the Cod 1 pass can update a row
                    ' written by the Cod 0 pass for the same code.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" + TTi + "] Where [CodeA] = '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(R)("SDate").ToString
                        TDataRc.Fields("CodeA").Value = DT1.Rows(R)("SCode").ToString
                        TDataRc.Fields("NameA").Value = DT1.Rows(R)("SName").ToString
                    End If
                    ' DatabaseType 1 delimits the date with # and compares booleans as literals;
                    ' the other branch uses quoted strings.
                    If DatabaseType = 1 Then
                        If Cod = 0 Then
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" + Format(CDate(DT1.Rows(R)("SDate").ToString), R_Date) & "# And [E_Code] = '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" + S2 + " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" + Format(CDate(DT1.Rows(R)("SDate").ToString), R_Date) & "# And [CodeD] = '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" + S2 + " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        End If
                    Else
                        If Cod = 0 Then
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = '" + Format(CDate(DT1.Rows(R)("SDate").ToString), R_Date) & "' And [E_Code] = '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" + S2 + " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = '" + Format(CDate(DT1.Rows(R)("SDate").ToString), R_Date) & "' And [CodeD] = '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" + S2 + " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        End If
                    End If
                Else
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" + TTi + "] Where [CCode] = '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(R)("SDate").ToString
                        TDataRc.Fields("CCode").Value = DT1.Rows(R)("SCode").ToString
                        TDataRc.Fields("Customer").Value = DT1.Rows(R)("SName").ToString
                    End If
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" + Format(CDate(DT1.Rows(R)("SDate").ToString), R_Date) & "# And [CCode] =  '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" + S2 + " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = '" + Format(CDate(DT1.Rows(R)("SDate").ToString), R_Date) & "' And [CCode] =  '" & Replace(DT1.Rows(R)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" + S2 + " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                    End If
                End If
                ' With no matching entry the row keeps only its seeded date, code and name.
                If DS.Tables("ACC_D_E").Rows.Count > 0 Then
                    ' Entry details are copied only when this row's date is on or after the date
                    ' already stored. On the second pass, an entry dated earlier than the first
                    ' pass's stored date leaves that row unchanged.
                    If CDate(DT1.Rows(R)("SDate").ToString) >= CDate(TDataRc.Fields("Date").Value) Then
                        ' Because of the ORDER BY, Rows(0) is the entry with the highest Number,
                        ' ties going to the lowest Num.
                        TDataRc.Fields("Number").Value = DS.Tables("ACC_D_E").Rows(0).Item("Number").ToString
                        TDataRc.Fields("NumRec").Value = DS.Tables("ACC_D_E").Rows(0).Item("NumB").ToString
                        TDataRc.Fields("NumInv").Value = DS.Tables("ACC_D_E").Rows(0).Item("UUID").ToString
                        TDataRc.Fields("RecInv").Value = DS.Tables("ACC_D_E").Rows(0).Item("NumRec").ToString
                        TDataRc.Fields("NoInv").Value = DS.Tables("ACC_D_E").Rows(0).Item("NoInvE").ToString
                        TDataRc.Fields("Code").Value = DS.Tables("ACC_D_E").Rows(0).Item("Code").ToString
                        TDataRc.Fields("Date").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Date").ToString
                        TDataRc.Fields("SPart").Value = DS.Tables("ACC_D_E").Rows(0).Item("NameD").ToString
                        ' On the CodeD pass the account sits on the other side of the entry, so
                        ' E_Maden and E_Daen go into swapped columns.
                        If Cod = 0 Then
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Maden").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Daen").ToString
                        Else
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Daen").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Maden").ToString
                        End If
                        TDataRc.Fields("Money").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Money").ToString
                        TDataRc.Fields("SolM").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_SolM").ToString
                        TDataRc.Fields("NoteA").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Note").ToString
                        ' Only the E_Code pass overwrites CodeA and NameA; the CodeD pass keeps
                        ' the values seeded from DT1.
                        If Cod = 0 Then
                            TDataRc.Fields("CodeA").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Code").ToString
                            TDataRc.Fields("NameA").Value = DS.Tables("ACC_D_E").Rows(0).Item("Name").ToString
                        End If
                        TDataRc.Fields("CCode").Value = DS.Tables("ACC_D_E").Rows(0).Item("CCode").ToString
                        TDataRc.Fields("Customer").Value = DS.Tables("ACC_D_E").Rows(0).Item("Customer").ToString
                    End If
                End If
                ' DS is emptied so the next row's Rows.Count and Rows(0) refer only to its own
                ' query.
                DS.Clear()
                TDataRc.Update()
            End If
            ' Lets the window repaint the running count while the form is disabled by CmdOk_Click.
            Application.DoEvents()
            CN += 1
            Text = TAccounts08(27) + " ..." + CStr(CN)
        Next
    End Sub
    ''' <summary>
    ''' Builds the whole temp table and sets MezanOk; any error jumps to MezanFail, which releases
    ''' the connection and recordset and reports the error.
    ''' </summary>
    Private Sub Mezan()
        On Error GoTo MezanFail
        MezanOk = False
        ' Stores the Check03 and Check04 states in Checks(1) and Checks(2) before the table is
        ' built.
        Checks(1) = Check03.Checked
        Checks(2) = Check04.Checked
        S1 = "" : S2 = ""
        Cursor = Cursors.WaitCursor
        CN = 0
        ' State 1 means open; closing first keeps Open from failing when a previous run left the
        ' connection open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' TTi is shared with Add_to_Mezan, which reopens TDataRc on this table for every code.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        ' Without permission 36, entries with SP set are excluded.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                S2 = S2 + " And ACC_D_E.SP = False"
            Else
                S2 = S2 + " And ACC_D_E.SP = 'False'"
            End If
        End If
        ' Index 0 is the entry inserted in Me_Load, which applies no currency filter.
        If SMoney.SelectedIndex > 0 Then S2 = S2 + " And E_Money = '" + Replace(SMoney.Text, "'", "''") + "'"
        If NameD.Text <> "" Then S2 = S2 + " And [NameD] = '" + Replace(NameD.Text, "'", "''") + "'"
        ' Unless Check02 is checked, rows are limited to the Filter_Parts(2) clause, or, when that
        ' is empty, to the user's own part name or a blank one.
        If Filter_Parts(2) = "" And Check02.Checked = False Then
            S2 = S2 + " And (NameD = '" + Replace(Users_PartName, "'", "''") + "' Or NameD = '')"
        ElseIf Check02.Checked = False Then
            S2 = S2 + Filter_Parts(2)
        End If
        If Check06.Checked = False Then
            If DatabaseType = 1 Then
                S2 = S2 + " And [Send] = True"
            Else
                S2 = S2 + " And [Send] = 'True'"
            End If
        End If
        ' Every unchecked item in List1 excludes its NoInvE value; List2 does the same for NoInv.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then S2 = S2 + " And [NoInvE] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then S2 = S2 + " And [NoInv] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
        Next
        Open_Rec(dbTemp, TDataRc, "Select * From [" + TTi + "]")
        '-----------------------------------------------------------------
        If Check04.Checked = False Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And E_Code >= '" + Replace(Code1.Text, "'", "''") + "'"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And E_Code <= '" + Replace(Code2.Text, "'", "''") + "'"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And E_Code >= '" + Replace(Code1.Text, "'", "''") + "' And E_Code <= '" + Replace(Code2.Text, "'", "''") + "'"
            Else
                S1 = ""
            End If
            Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, Max([E_Date]) AS SDate FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE [E_Maden] + [E_Daen] <> 0" + S1 + S2 + " GROUP BY ACC_A.UUID, ACC_A.Code, ACC_A.Name", DT1)
        Else
            ' Customer mode ranges on CCode and groups ACC_B rows instead of ACC_A.
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CCode >= '" + Replace(Code1.Text, "'", "''") + "'"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And CCode <= '" + Replace(Code2.Text, "'", "''") + "'"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And CCode >= '" + Replace(Code1.Text, "'", "''") + "' And CCode <= '" + Replace(Code2.Text, "'", "''") + "'"
            Else
                S1 = ""
            End If
            Read_To_DataTable("Select ACC_B.UUID AS SUUID, ACC_B.Code AS SCode, ACC_B.Name AS SName, Max([E_Date]) AS SDate FROM ACC_B INNER JOIN ACC_D_E ON ACC_B.Code = ACC_D_E.CCode WHERE [E_Maden] + [E_Daen] <> 0" + S1 + S2 + " GROUP BY ACC_B.UUID, ACC_B.Code, ACC_B.Name", DT1)
        End If
        ' First pass. In customer mode it is the only pass, and Cod 0 keeps Maden and Daen in
        ' their own columns.
        Add_to_Mezan(0)
        DT1.Clear()
        ' Second pass, accounts only, for entries where the account appears in CodeD; S1 is
        ' rebuilt against CodeD while S2 is reused unchanged.
        If Check04.Checked = False Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CodeD >= '" + Replace(Code1.Text, "'", "''") + "'"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And CodeD <= '" + Replace(Code2.Text, "'", "''") + "'"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And CodeD >= '" + Replace(Code1.Text, "'", "''") + "' And CodeD <= '" + Replace(Code2.Text, "'", "''") + "'"
            Else
                S1 = ""
            End If
            Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, Max([E_Date]) AS SDate FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE [E_Maden] + [E_Daen] <> 0" + S1 + S2 + " GROUP BY ACC_A.UUID, ACC_A.Code, ACC_A.Name", DT1)
            Add_to_Mezan(1)
            DT1.Clear()
        End If
        TDataRc.Close()
        Text = TAccounts08(27) + " ..."
        dbTemp.Close()
        Cursor = Cursors.Default
        MezanOk = True
        Exit Sub
' MezanOk stays False here, so CmdOk_Click does not open the result form.
MezanFail:
        If TDataRc.State = 1 Then TDataRc.Close()
        If dbTemp.State = 1 Then dbTemp.Close()
        Text = TAccounts08(27) + " ..."
        Cursor = Cursors.Default
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Read_TAccounts(8) must run before C_Labels and the insertions below, which read TAccounts08.
    ''' The "1" inserted into LSolM at index 0 keeps it aligned with the extra first SMoney item.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(8)
        C_Labels()
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)
        Read_PartName(NameD, "ACC_D", "NameD")
        Read_Money(SMoney, LSolM)
        Code1.Text = ""
        Add_List1(List1, List2, EnNoInv, 1)
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)
    End Sub

    ''' <summary>
    ''' Disables the form while Mezan runs so the user cannot start it again during DoEvents. tCodeR
    ''' carries the chosen currency text to FrmANE45, which opens modeless when permission 10 is set
    ''' and modal otherwise.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim FRM As New FrmANE45
        Enabled = False
        Call Mezan()
        Enabled = True
        If MezanOk = False Then Exit Sub
        tCodeR = SMoney.Text
        If Users_Check(10) = True Then
            FRM.Show(Me)
        Else
            FRM.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' F4 opens the account lookup FrmALE01 or, in customer mode, FrmALE04, each behind its own
    ''' permission. A result of 1 or 6 (OK or Yes) copies column 1 of the selected grid row into
    ''' Code1.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Check04.Checked = False Then
            Dim Frm As New FrmALE01
            tCode = Code1.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And Check04.Checked = True Then
            Dim Frm As New FrmALE04
            tCode = Code1.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1_KeyDown, filling the upper bound of the range.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Check04.Checked = False Then
            Dim Frm As New FrmALE01
            tCode = Code2.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And Check04.Checked = True Then
            Dim Frm As New FrmALE04
            tCode = Code2.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Shift plus left click on List1 hands the list to Change_CheckedListBox; List2 has no such
    ''' handler.
    ''' </summary>
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Check03 cannot be cleared while Check04 is checked.
    ''' </summary>
    Private Sub Check03_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check03.CheckedChanged
        If Check04.Checked = True Then Check03.Checked = True
    End Sub

    ''' <summary>
    ''' Customer mode relabels the range fields with entries 30 and 31 and forces Check03 on;
    ''' clearing it restores entries 1 and 2 but leaves Check03 as it is.
    ''' </summary>
    Private Sub Check04_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check04.CheckedChanged
        If Check04.Checked = True Then
            Label3.Text = TAccounts08(30) + " : "
            Label1.Text = TAccounts08(31) + " : "
            Check03.Checked = True
        Else
            Label3.Text = TAccounts08(1) + " : "
            Label1.Text = TAccounts08(2) + " : "
        End If
    End Sub
End Class
