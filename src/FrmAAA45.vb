' Gathers filter choices from the form, turns them into SQL WHERE fragments, and writes one row
' per account or customer code into a newly created table in the temporary Jet database, holding
' the most recent matching ACC_D_E entry for that code. CmdOk_Click runs Mezan, which builds S1
' (code range) and S2 (all other filters), loads the grouped codes into DT1 and hands them to
' Add_to_Mezan, first with Cod 0 and, in account mode only, again with Cod 1 against CodeD. The
' fields DS, DT1, TDataRc, S2 and CN carry state between these steps, so Add_to_Mezan must run
' only after Mezan has opened TDataRc and set S2. FrmANA45 opens only when MezanOk ends True.
Imports ADODB
Public Class FrmAAA45
    ''' <summary>
    ''' Per-row flag in Add_to_Mezan telling whether the current code lies within the Code1/Code2
    ''' bounds.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Set True only at the end of a complete Mezan run, so CmdOk_Click can skip the result form
    ''' after an error.
    ''' </summary>
    Dim MezanOk As Boolean
    ''' <summary>
    ''' S1 holds the code-range clause, and S2 holds the remaining filters that are appended to
    ''' every query in both Mezan and Add_to_Mezan.
    ''' </summary>
    Dim S1, S2 As String
    ''' <summary>
    ''' CN counts rows processed across both Add_to_Mezan passes for the title bar. The field i is
    ''' shared by the loops and by the dialog results in the key handlers.
    ''' </summary>
    Dim CN, i As Integer
    Dim DS As New DataSet
    Dim LSolM As New ListBox
    Dim DT1 As New DataTable
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Recordset on the temp table TTi, opened in Mezan and repositioned by Open_Rec for each code
    ''' in Add_to_Mezan.
    ''' </summary>
    Dim TDataRc As New Recordset
    ''' <summary>
    ''' Fills captions from TAccounts08 and LCommand, which is why Me_Load calls Read_TAccounts(8)
    ''' first.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAccounts08(27) + " ..."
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
    ''' For each DT1 row whose SCode passes the range check, finds or adds a temp-table row for that
    ''' code, then reads the ACC_D_E entries dated on the row's SDate and copies the first one
    ''' (highest Number, then Num) into it. Cod 0 matches E_Code (or CCode in customer mode), and
    ''' Cod 1 matches CodeD. On Error Resume Next lets a failing row be skipped while the loop
    ''' continues.
    ''' </summary>
    Private Sub Add_to_Mezan(ByVal Cod As Integer)
        On Error Resume Next
        For i = 0 To DT1.Rows.Count - 1
            Ok = True
            ' Repeats the bounds with string comparison, so "10" sorts before "9". For example,
            ' Code1 "100" with an empty Code2 keeps "105" and drops "099".
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(i)("SCode").ToString < Code1.Text Then
                    Ok = False
                End If
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(i)("SCode").ToString > Code2.Text Then
                    Ok = False
                End If
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(i)("SCode").ToString < Code1.Text Then
                    Ok = False
                End If
                If DT1.Rows(i)("SCode").ToString > Code2.Text Then
                    Ok = False
                End If
            End If
            ' Empty codes get no temp row but are still counted in CN.
            If Ok And DT1.Rows(i)("SCode").ToString <> "" Then
                If Not Check04.Checked Then
                    ' When Open_Rec returns 0, no row exists for this code yet, so one is started
                    ' and seeded from DT1. Otherwise the existing row, possibly written in the Cod
                    ' 0 pass, is updated in place.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [CodeA] = '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(i)("SDate").ToString
                        TDataRc.Fields("CodeA").Value = DT1.Rows(i)("SCode").ToString
                        TDataRc.Fields("NameA").Value = DT1.Rows(i)("SName").ToString
                    End If
                    ' DatabaseType 1 uses #date# literals and the others use a quoted string, both
                    ' formatted with R_Date.
                    If DatabaseType = 1 Then
                        If Cod = 0 Then
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(i)("SDate").ToString), R_Date) & "# And [E_Code] = '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" & S2 & " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(i)("SDate").ToString), R_Date) & "# And [CodeD] = '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" & S2 & " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        End If
                    Else
                        If Cod = 0 Then
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = '" & Format(CDate(DT1.Rows(i)("SDate").ToString), R_Date) & "' And [E_Code] = '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" & S2 & " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = '" & Format(CDate(DT1.Rows(i)("SDate").ToString), R_Date) & "' And [CodeD] = '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" & S2 & " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        End If
                    End If
                Else
                    ' Customer mode keys the temp row on CCode instead of CodeA.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [CCode] = '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(i)("SDate").ToString
                        TDataRc.Fields("CCode").Value = DT1.Rows(i)("SCode").ToString
                        TDataRc.Fields("Customer").Value = DT1.Rows(i)("SName").ToString
                    End If
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(i)("SDate").ToString), R_Date) & "# And [CCode] =  '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" & S2 & " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = '" & Format(CDate(DT1.Rows(i)("SDate").ToString), R_Date) & "' And [CCode] =  '" & Replace(DT1.Rows(i)("SCode").ToString, "'", "''") & "' And [E_Maden] + [E_Daen] <> 0" & S2 & " Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                    End If
                End If
                ' Only Rows(0) is used, which is the entry with the highest Number on that date.
                If DS.Tables("ACC_D_E").Rows.Count > 0 Then
                    ' The row is overwritten only when SDate is not older than the date already
                    ' stored. A new row was seeded with SDate, so it always passes. If a code
                    ' already holds day 5 from the first pass and the CodeD pass brings day 3, the
                    ' row is left unchanged, and a tie lets the second pass replace the first.
                    If CDate(DT1.Rows(i)("SDate").ToString) >= CDate(TDataRc.Fields("Date").Value) Then
                        TDataRc.Fields("Number").Value = DS.Tables("ACC_D_E").Rows(0)("Number").ToString
                        TDataRc.Fields("NumRec").Value = DS.Tables("ACC_D_E").Rows(0)("NumB").ToString
                        TDataRc.Fields("NumInv").Value = DS.Tables("ACC_D_E").Rows(0)("UUID").ToString
                        TDataRc.Fields("RecInv").Value = DS.Tables("ACC_D_E").Rows(0)("NumRec").ToString
                        TDataRc.Fields("NoInv").Value = DS.Tables("ACC_D_E").Rows(0)("NoInv").ToString
                        TDataRc.Fields("Code").Value = DS.Tables("ACC_D_E").Rows(0)("Code").ToString
                        TDataRc.Fields("Date").Value = DS.Tables("ACC_D_E").Rows(0)("E_Date").ToString
                        TDataRc.Fields("SPart").Value = DS.Tables("ACC_D_E").Rows(0)("NameD").ToString
                        ' In the CodeD pass the two amount columns are stored swapped relative to
                        ' the E_Code pass.
                        If Cod = 0 Then
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0)("E_Maden").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0)("E_Daen").ToString
                        Else
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0)("E_Daen").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0)("E_Maden").ToString
                        End If
                        TDataRc.Fields("Money").Value = DS.Tables("ACC_D_E").Rows(0)("E_Money").ToString
                        TDataRc.Fields("SolM").Value = DS.Tables("ACC_D_E").Rows(0)("E_SolM").ToString
                        TDataRc.Fields("NoteA").Value = DS.Tables("ACC_D_E").Rows(0)("E_Note").ToString
                        ' CodeA and NameA are refreshed only in the E_Code pass, and the CodeD
                        ' pass keeps the values seeded from DT1.
                        If Cod = 0 Then
                            TDataRc.Fields("CodeA").Value = DS.Tables("ACC_D_E").Rows(0)("E_Code").ToString
                            TDataRc.Fields("NameA").Value = DS.Tables("ACC_D_E").Rows(0)("Name").ToString
                        End If
                        TDataRc.Fields("CCode").Value = DS.Tables("ACC_D_E").Rows(0)("CCode").ToString
                        TDataRc.Fields("Customer").Value = DS.Tables("ACC_D_E").Rows(0)("Customer").ToString
                    End If
                End If
                ' DS is emptied so that the next code's query result is all the ACC_D_E table
                ' holds when Rows(0) is read.
                DS.Clear()
                ' Writes the new or changed row to the temp table, even when no matching entry was
                ' found.
                TDataRc.Update()
            End If
            ' Lets the title counter repaint while the form is disabled.
            Application.DoEvents()
            CN += 1
            Me.Text = TAccounts08(27) + " ..." & CN
        Next
    End Sub
    ''' <summary>
    ''' Builds a fresh temp table and fills it from both passes. Any error jumps to MezanFail, which
    ''' closes the recordset and connection, re-enables the form and shows the message, leaving
    ''' MezanOk False.
    ''' </summary>
    Private Sub Mezan()
        On Error GoTo MezanFail
        MezanOk = False
        ' Records the two option states in the shared Checks array before the run.
        Checks(1) = Check03.Checked
        Checks(2) = Check04.Checked

        ' Resets the filters so that clauses from an earlier run do not accumulate.
        S1 = "" : S2 = ""
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        CN = 0
        ' State 1 means open. The connection is closed first so that the Open below does not act
        ' on an already open connection.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' Each run gets a new table name, which Add_to_Mezan reads through TTi.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)

        ' Without permission 36, rows flagged SP are excluded. Jet compares a boolean literal,
        ' while other database types compare the text 'False'.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S2 += " And ACC_D_E.SP = False"
            Else
                S2 += " And ACC_D_E.SP = 'False'"
            End If
        End If
        ' Index 0 is the "all" item inserted in Me_Load, so only a real currency choice adds a
        ' filter.
        If SMoney.SelectedIndex > 0 Then
            S2 = S2 & " And E_Money = '" & Replace(SMoney.Text, "'", "''") & "'"
        End If
        If NameD.Text <> "" Then
            S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        End If
        ' When Check02 is unchecked, rows are limited to Filter_Parts(2), or, if that is empty, to
        ' the user's part name or rows with no part.
        If Filter_Parts(2) = "" And Check02.Checked = False Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not Check02.Checked Then S2 += Filter_Parts(2)
        End If
        ' Unless Check06 is checked, only rows with Send set are included.
        If Not Check06.Checked Then
            If DatabaseType = 1 Then
                S2 += " And [Send] = True"
            Else
                S2 += " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked item in List1 or List2 adds an exclusion. With every item checked,
        ' nothing is excluded.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S2 = S2 & " And [NoInv] <> '" & Replace(List1.Items.Item(i).ToString, "'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S2 = S2 & " And [NoInvE] <> '" & Replace(List2.Items.Item(i).ToString, "'", "''") & "'"
        Next
        ' Opens TDataRc on the new table so Add_to_Mezan can locate and update rows through it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' Account mode groups ACC_A codes joined on E_Code, and customer mode groups ACC_B codes
        ' joined on CCode. Max(E_Date) gives each code's latest qualifying date, which becomes
        ' SDate.
        If Not Check04.Checked Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And E_Code >= '" & Replace(Code1.Text, "'", "''") & "'"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And E_Code <= '" & Replace(Code2.Text, "'", "''") & "'"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And E_Code >= '" & Replace(Code1.Text, "'", "''") & "' And E_Code <= '" & Replace(Code2.Text, "'", "''") & "'"
            Else
                S1 = ""
            End If
            Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, Max([E_Date]) AS SDate FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY ACC_A.UUID, ACC_A.Code, ACC_A.Name", DT1)
        Else
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CCode >= '" & Replace(Code1.Text, "'", "''") & "'"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And CCode <= '" & Replace(Code2.Text, "'", "''") & "'"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And CCode >= '" & Replace(Code1.Text, "'", "''") & "' And CCode <= '" & Replace(Code2.Text, "'", "''") & "'"
            Else
                S1 = ""
            End If
            Read_To_DataTable("Select ACC_B.UUID AS SUUID, ACC_B.Code AS SCode, ACC_B.Name AS SName, Max([E_Date]) AS SDate FROM ACC_B INNER JOIN ACC_D_E ON ACC_B.Code = ACC_D_E.CCode WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY ACC_B.UUID, ACC_B.Code, ACC_B.Name", DT1)
        End If
        ' First pass over the codes matched on E_Code or CCode.
        Add_to_Mezan(0)
        ' DT1 is emptied so the CodeD query fills it with only its own codes.
        DT1.Clear()
        ' The second pass, against CodeD, runs only in account mode. Customer mode has a single
        ' pass.
        If Not Check04.Checked Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CodeD >= '" & Replace(Code1.Text, "'", "''") & "'"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And CodeD <= '" & Replace(Code2.Text, "'", "''") & "'"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And CodeD >= '" & Replace(Code1.Text, "'", "''") & "' And CodeD <= '" & Replace(Code2.Text, "'", "''") & "'"
            Else
                S1 = ""
            End If
            Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, Max([E_Date]) AS SDate FROM ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY ACC_A.UUID, ACC_A.Code, ACC_A.Name", DT1)
            Add_to_Mezan(1)
            DT1.Clear()
        End If
        ' TDataRc and dbTemp are closed before FrmANA45 opens, and MezanOk is set last so only a
        ' complete run counts.
        TDataRc.Close()
        Me.Text = TAccounts08(27) + " ..."
        dbTemp.Close()
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        MezanOk = True
        Exit Sub
MezanFail:
        If TDataRc.State = 1 Then TDataRc.Close()
        If dbTemp.State = 1 Then dbTemp.Close()
        Me.Text = TAccounts08(27) + " ..."
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description)
    End Sub
    ''' <summary>
    ''' Loads the text table before setting captions, fills the part, currency and invoice lists,
    ''' then inserts the "all" entry at index 0 of SMoney with a matching "1" in LSolM, keeping the
    ''' two lists index-aligned.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TAccounts(8)
        C_Labels()

        ' Permission 17 both sets and enables Check02, so users without it cannot drop the part
        ' filter.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)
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
    ''' Runs Mezan and, only on success, passes the selected currency text through tCodeR and opens
    ''' FrmANA45, modeless with permission 10 and modal without it.
    ''' </summary>
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim _FrmANA45 As New FrmANA45
        Mezan()
        If Not MezanOk Then Exit Sub
        tCodeR = SMoney.Text
        If Users_Check(10) Then
            _FrmANA45.Show(Me)
        Else
            _FrmANA45.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F4 opens a lookup, FrmALA01 in account mode or FrmALA04 in customer mode, each gated by its
    ''' own permission. tCode passes the current text in, and a result of 1 or 6 (OK or Yes) copies
    ''' column 1 of the selected row into the lower bound.
    ''' </summary>
    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Not Check04.Checked Then
            Dim Acc01 As New FrmALA01
            tCode = Code1.Text
            i = Acc01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code1.Text = Acc01.DG.Item(1, Acc01.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Check04.Checked Then
            Dim Acc04 As New FrmALA04
            tCode = Code1.Text
            i = Acc04.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code1.Text = Acc04.DG.Item(1, Acc04.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1_KeyDown, filling the upper bound.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Not Check04.Checked Then
            Dim Acc01 As New FrmALA01
            tCode = Code2.Text
            i = Acc01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code2.Text = Acc01.DG.Item(1, Acc01.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Check04.Checked Then
            Dim Acc04 As New FrmALA04
            tCode = Code2.Text
            i = Acc04.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code2.Text = Acc04.DG.Item(1, Acc04.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' A Shift+left click passes List1 to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub

    ''' <summary>
    ''' While Check04 is checked, any attempt to uncheck Check03 is reversed.
    ''' </summary>
    Private Sub Check03_CheckedChanged(sender As Object, e As EventArgs) Handles Check03.CheckedChanged
        If Check04.Checked Then
            Check03.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Switching to customer mode relabels the range captions and forces Check03 on. Switching back
    ''' restores the account captions but leaves Check03 as it is.
    ''' </summary>
    Private Sub Check04_CheckedChanged(sender As Object, e As EventArgs) Handles Check04.CheckedChanged
        If Check04.Checked Then
            Label3.Text = TAccounts08(30) + " : "
            Label1.Text = TAccounts08(31) + " : "
            Check03.Checked = True
        Else
            Label3.Text = TAccounts08(1) + " : "
            Label1.Text = TAccounts08(2) + " : "
        End If
    End Sub
End Class
