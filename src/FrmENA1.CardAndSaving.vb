' Loads one employee card from the ACC_B and Employee tables into the form's controls, checks it,
' and writes it back to both tables. Fill_Card finds the ACC_B row by UUID, then finds the
' Employee row by that row's Code, and ends by calling Majed to set the buttons from IsChanged,
' NewEdit and the user permission arrays. S_Save calls Is_Older to make sure no other row holds
' the same Code or Name, inserts empty rows when NumRec is 0, and updates both tables by UUID.
' When the code or name changes, it also updates the linked ACC_Z, ACC_E, Emp_A and Emp_C rows.
' The Ok flag is shared state: S_Save sets it False on any rejection or error, and CmdNew_Click
' and Sub_Exit read it afterwards to decide whether to go on.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmENA1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' When MR is True, the option buttons and the account defaults are also reset (Addr6 and
    ''' SMoney from the user settings); when False, they keep their current values. Because of On
    ''' Error Resume Next, a statement that throws is skipped. For example, if no Employee row
    ''' exists, Rows(0) throws, and every field read from it keeps the blank or today's-date default
    ''' set below.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            Option1.Checked = False : Option2.Checked = False : Option3.Checked = False : Option4.Checked = True
            Option5.Checked = True : Option6.Checked = False : E_Text09.Checked = False : Salesman.Checked = False
            Addr6.Text = Users_PartName : SMoney.Text = Users_Money : Nationality.Text = 0
            Fax.Text = 0 : E_Text10.Text = "" : RMoney.Text = "" : SRMoney.Text = "" : LSalesman = False
        End If
        E_Text01.Text = "" : E_ResidentFileNo.Text = "" : SName.Text = "" : E_NameE.Text = ""
        LCode = "" : E_JoiningDate.Value = Now.Date : FRased.Text = 0 : E_LeavingDate.Value = Now.Date
        Phone1.Text = "" : E_IDIssueDate.Value = Now.Date : Note.Text = ""
        NumRec = 0 : E_IDExpiryDate.Value = Now.Date : SP.Checked = False
        E_IDNumber.Text = "" : E_PassportNo.Text = "" : LName = "" : E_JobType.Text = "" : E_Salary.Text = 0
        E_Text08.Text = 0 : E_Nationality.Text = "" : Phone2.Text = 8 : Phone3.Text = 1
        E_ResidentExpiryDate.Value = Now.Date : SRased.Text = "" : E_PassportIssueDate.Value = Now.Date
        Maden.Text = 0 : E_PassportExpiryDate.Value = Now.Date : Daen.Text = 0
        E_ResidentIssueDate.Value = Now.Date : Rased.Text = 0
        E_Text02.Text = "" : E_Text03.Text = "" : E_Text04.Text = "" : E_Text05.Text = ""
        E_Text06.Text = "" : E_Text07.Text = ""
        ' In normal mode, the ACC_B row is chosen by the current UUID. In history mode, the query
        ' has no filter and row 0 is the one used.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM ACC_B Where UUID = '" & SqlStr(UUID) & "'", "ACC_B", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_B", "ACC_B", DS)
        End If
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            ' LCode and LName keep the values as loaded, so that S_Save can tell when the code or
            ' name was edited and rewrite the linked tables that still hold the old values.
            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString : LName = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & SqlStr(LCode) & "'", "Employee", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Employee]", "Employee", DS)
            End If
            NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString : NumQ = DS.Tables("Employee").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString : SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            E_NameE.Text = DS.Tables("Employee").Rows(0).Item("NameE").ToString : E_JobType.Text = DS.Tables("Employee").Rows(0).Item("JobType").ToString
            Addr6.Text = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString : SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            ' A Mos value of 0 to 3 checks exactly one of Option1 to Option4. Any other value
            ' leaves the buttons as they were.
            If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 0 Then
                Option1.Checked = True : Option2.Checked = False : Option3.Checked = False : Option4.Checked = False
            ElseIf Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 1 Then
                Option1.Checked = False : Option2.Checked = True : Option3.Checked = False : Option4.Checked = False
            ElseIf Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 2 Then
                Option1.Checked = False : Option2.Checked = False : Option3.Checked = True : Option4.Checked = False
            ElseIf Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 3 Then
                Option1.Checked = False : Option2.Checked = False : Option3.Checked = False : Option4.Checked = True
            End If
            ' Text09 is stored as a flag string: empty means unchecked and any text means checked.
            ' S_Save writes it back as "X" or "".
            If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                E_Text09.Checked = False
            Else
                E_Text09.Checked = True
            End If
            E_Salary.Text = DS.Tables("Employee").Rows(0).Item("Salary").ToString
            E_Text08.Text = DS.Tables("Employee").Rows(0).Item("Text08").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString : E_Nationality.Text = DS.Tables("Employee").Rows(0).Item("Nationality").ToString
            Phone1.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString : E_JoiningDate.Value = DS.Tables("Employee").Rows(0).Item("JoiningDate").ToString
            E_LeavingDate.Value = DS.Tables("Employee").Rows(0).Item("LeavingDate").ToString : SP.Checked = DS.Tables("ACC_B").Rows(0).Item("SP").ToString
            E_PassportNo.Text = DS.Tables("Employee").Rows(0).Item("PassportNo").ToString : E_PassportIssueDate.Value = DS.Tables("Employee").Rows(0).Item("PassportIssueDate").ToString
            E_PassportExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("PassportExpiryDate").ToString : E_IDNumber.Text = DS.Tables("Employee").Rows(0).Item("IDNumber").ToString
            E_IDIssueDate.Value = DS.Tables("Employee").Rows(0).Item("IDIssueDate").ToString : E_IDExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("IDExpiryDate").ToString
            E_ResidentFileNo.Text = DS.Tables("Employee").Rows(0).Item("ResidentFileNo").ToString : E_ResidentIssueDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentIssueDate").ToString
            E_ResidentExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentExpiryDate").ToString : RMoney.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString

            ' A non-empty KindR marks the employee as a salesman. LSalesman remembers the loaded
            ' state so S_Save can detect when the box is cleared and delete the ACC_Z row.
            If DS.Tables("ACC_B").Rows(0).Item("KindR").ToString = "" Then
                Salesman.Checked = False : LSalesman = False
            Else
                Salesman.Checked = True : LSalesman = True
            End If
            If DS.Tables("ACC_B").Rows(0).Item("SNoName").ToString = "" Then
                Option5.Checked = True
            Else
                Option6.Checked = True
            End If
            Fax.Text = DS.Tables("ACC_B").Rows(0).Item("Fax").ToString : Nationality.Text = DS.Tables("ACC_B").Rows(0).Item("Nationality").ToString
            E_Text10.Text = DS.Tables("Employee").Rows(0).Item("Text10").ToString
            E_Text01.Text = DS.Tables("Employee").Rows(0).Item("Text01").ToString
            E_Text02.Text = DS.Tables("Employee").Rows(0).Item("Text02").ToString : E_Text03.Text = DS.Tables("Employee").Rows(0).Item("Text03").ToString
            E_Text04.Text = DS.Tables("Employee").Rows(0).Item("Text04").ToString : E_Text05.Text = DS.Tables("Employee").Rows(0).Item("Text05").ToString
            E_Text06.Text = DS.Tables("Employee").Rows(0).Item("Text06").ToString : E_Text07.Text = DS.Tables("Employee").Rows(0).Item("Text07").ToString

            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString : Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString : FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
            SRased.Text = DS.Tables("ACC_B").Rows(0).Item("SRased").ToString : SRasedE = DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
            Note.Text = DS.Tables("ACC_B").Rows(0).Item("Note").ToString
            ' The caption shows the user who last saved the record and its LastDate, formatted
            ' with R_Date.
            Me.Text = TEmployees01(0) & " / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' No ACC_B row was found, so the card is treated as new. The caption shows the current
            ' user, and Read_SCode supplies a fresh code.
            Me.Text = TEmployees01(0) & " / " & Users_UserName & " - " & LCommand(2)
            SCode.Text = Read_SCode("", "موظف", SMoney.Text, "", True, "ACC_B")
        End If
        ' NewEdit comes from Check_For_Edit for this NumRec, and Majed uses it to enable Save. DS
        ' is cleared so later reads start empty. IsChanged is reset after loading so Save starts
        ' disabled until the user edits something.
        NewEdit = Check_For_Edit("ACC_B", NumRec, NewEdit, True, Now.Date, "", 0, False, Addr6.Text, True) : DS.Clear() : IsChanged = False : Majed()
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal. For example, a'b
    ''' becomes a''b. Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlStr(ByVal Value As String) As String
        Return If(Value, "").Replace("'", "''")
    End Function
    Private Sub Majed()
        ' Save is enabled only when something changed and NewEdit allows editing.
        CmdSave.Enabled = If(IsChanged = True, NewEdit, False)
        CmdNew.Enabled = Users_EmpChk(3) And Not OpenHistory
        ' Move needs a record that is already saved (NumRec > 0) as well as permission 11.
        If NumRec > 0 Then
            CmdMove.Enabled = Users_EmpChk(11)
        Else
            CmdMove.Enabled = False
        End If
        ' Permission 6 controls whether Maden, Daen, Rased, SRased and FRased are visible.
        ' Permission 10 controls whether Addr6 can be edited.
        Maden.Visible = Users_EmpChk(6) : Daen.Visible = Users_EmpChk(6)
        Rased.Visible = Users_EmpChk(6) : SRased.Visible = Users_EmpChk(6) : FRased.Visible = Users_EmpChk(6) : Addr6.Enabled = Users_EmpChk(10)
    End Sub
    ''' <summary>
    ''' Sets Ok to False when another row (one with a different Number) already uses SCode. Sets
    ''' Oky1 to False when another row with Allow = 1 already uses SName. Only the first row
    ''' returned is compared. On a new card NumRec is 0, so any existing row with that code gives a
    ''' different Number and Ok becomes False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Ok = True : Oky1 = True
        Read_To_DataSet("Select [Number] From [ACC_B] Where [Code] = '" & SqlStr(SCode.Text) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_B").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_B").Clear()
        ' The name is checked only if the code passed and the name is not empty. Otherwise Oky1
        ' keeps the True set at the start.
        If Ok = True And SName.Text <> "" Then
            Read_To_DataSet("Select [Number] From [ACC_B] Where [Name] = '" & SqlStr(SName.Text) & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                Oky1 = True
            Else
                If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                    Oky1 = True
                ElseIf DS.Tables("ACC_B").Rows(0).Item("Number").ToString <> NumRec Then
                    Oky1 = False
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub
    ''' <summary>
    ''' Any runtime error jumps to SaveFailed, which closes the connection, shows the error and sets
    ''' Ok to False, so callers waiting on a save do not go on.
    ''' </summary>
    Private Sub S_Save()
        On Error GoTo SaveFailed
        ' If Check_Sync returns True, the save is abandoned and Ok is set to False.
        If Check_Sync(True) = True Then Ok = False : Exit Sub
        Dim KindR, SNoName, Text09 As String
        SCode.Text = SCode.Text.Trim()
        SName.Text = SName.Text.Trim() : Text09 = "" : Open_Net()
        History_Check(147, SCode.Text, "", SName.Text)
        ' An empty code is replaced with a generated one before validation, so Is_Older checks the
        ' code that will actually be saved.
        If SCode.Text.Trim = "" Then SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")
        ' The name and SMoney are required. A missing value focuses that field and leaves the
        ' record unsaved, with Ok set to False.
        If SName.Text.Trim = "" Then
            MsgBox(LMessage(110), vbExclamation + vbOKOnly, STitle) : SName.Focus() : Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox(LMessage(49), vbExclamation + vbOKOnly, STitle) : SMoney.Focus() : Ok = False
        Else
            Call Is_Older()
            If Ok = True And Oky1 = True Then
                ' For a new card, empty rows are inserted into ACC_B and Employee with the current
                ' UUID, because the updates below change rows only by matching UUID.
                If NumRec = 0 Then
                    History_Check(146, SCode.Text, "", SName.Text)
                    NumRec = Add_Empty_Rec(19, "ACC_B", 0, SCode.Text, "", UUID) : NumQ = Add_Empty_Rec(27, "Employee", 0, SCode.Text, "", UUID)
                End If
                Last_UUID_History = UUID
                ' KindR stores the salesman's name, or an empty string when not a salesman, which
                ' matches the test in Fill_Card.
                If Salesman.Checked = True Then KindR = SName.Text Else KindR = ""
                ' Mos is set only by whichever option button is checked. If none is checked, Mos
                ' keeps its earlier value.
                If Option1.Checked = True Then Mos = 0
                If Option2.Checked = True Then Mos = 1
                If Option3.Checked = True Then Mos = 2
                If Option4.Checked = True Then Mos = 3
                If Option5.Checked = True Then SNoName = ""
                If Option6.Checked = True Then SNoName = "X"
                ' RMoney is cleared when SRMoney is empty, so the saved RMoney follows SRMoney.
                If SRMoney.Text = "" Then RMoney.Text = ""
                If E_Text09.Checked = True Then Text09 = "X" Else Text09 = ""

                ' Numeric columns go through Val, so text that is not a number gives 0; for
                ' example, Val("12abc") is 12. Allow is set to 1, so Is_Older's name check will
                ' count this row.
                Call DataUpDate("ACC_B", "[Code] = '" & SqlStr(SCode.Text) & "', [Name] = '" & SqlStr(SName.Text) & "', [SNoName] = '" & SqlStr(SNoName) & "', [Mos] = " & Mos & ", [Allow] = 1, " &
                                "[KindR] = '" & SqlStr(KindR) & "', [SNoNameE] = '', [NoName] = " & Change_To_String(False) & ", [Rased] = " & Val(Rased.Text) & ", " &
                                "[SRased] = '" & SqlStr(SRased.Text) & "', [SRasedE] = '" & SqlStr(SRasedE) & "', [FRased] = " & Val(FRased.Text) & ", " &
                                "[Money] = '" & SqlStr(SMoney.Text.Trim) & "', [RMoney] = '" & SqlStr(RMoney.Text.Trim) & "', [Note] = '" & SqlStr(Note.Text.Trim) & "', " &
                                "[Fax] = '" & Val(Fax.Text) & "', [Addr6] = '" & SqlStr(Addr6.Text.Trim) & "', [Phone1] = '" & SqlStr(Phone1.Text.Trim) & "', " &
                                "[Phone2] = '" & Val(Phone2.Text) & "', [Phone3] = '" & Val(Phone3.Text) & "', [Nationality] = '" & Val(Nationality.Text) & "', " &
                                "[SP] = " & Change_To_String(SP.Checked) & ", [UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlStr(UUID) & "'", SCode.Text, "", 0, False)

                ' The Employee row shares the UUID key with ACC_B. Dates are written in S_Date
                ' format, and Note is stored again here as Notes.
                Call DataUpDate("Employee", "[Mos] = 0, [Code] = '" & SqlStr(SCode.Text) & "', [NameA] = '" & SqlStr(SName.Text) & "', [NameE] = '" & SqlStr(E_NameE.Text.Trim()) & "', " &
                            "[Salary] = " & Val(E_Salary.Text) & ", [JobType] = '" & SqlStr(E_JobType.Text.Trim()) & "', " &
                            "[Nationality] = '" & SqlStr(E_Nationality.Text.Trim()) & "', [PassportNo] = '" & SqlStr(E_PassportNo.Text.Trim()) & "', [IDNumber] = '" & SqlStr(E_IDNumber.Text.Trim()) & "', " &
                            "[ResidentFileNo] = '" & SqlStr(E_ResidentFileNo.Text.Trim()) & "', [JoiningDate] = '" & Format(E_JoiningDate.Value, S_Date) & "', [LeavingDate] = '" & Format(E_LeavingDate.Value, S_Date) & "', " &
                            "[PassportIssueDate] = '" & Format(E_PassportIssueDate.Value, S_Date) & "', [PassportExpiryDate] = '" & Format(E_PassportExpiryDate.Value, S_Date) & "', [ResidentIssueDate] = '" & Format(E_ResidentIssueDate.Value, S_Date) & "', " &
                            "[ResidentExpiryDate] = '" & Format(E_ResidentExpiryDate.Value, S_Date) & "', [IDIssueDate] = '" & Format(E_IDIssueDate.Value, S_Date) & "', [IDExpiryDate] = '" & Format(E_IDExpiryDate.Value, S_Date) & "', " &
                            "[Notes] = '" & SqlStr(Note.Text.Trim()) & "', [Text01] = '" & SqlStr(E_Text01.Text) & "', [Text02] = '" & SqlStr(E_Text02.Text) & "', [Text03] = '" & SqlStr(E_Text03.Text) & "', [Text04] = '" & SqlStr(E_Text04.Text) & "', [Text05] = '" & SqlStr(E_Text05.Text) & "', " &
                            "[Text06] = '" & SqlStr(E_Text06.Text) & "', [Text07] = '" & SqlStr(E_Text07.Text) & "', [Text08] = '" & Val(E_Text08.Text) & "', [Text09] = '" & SqlStr(Text09) & "', [Text10] = '" & SqlStr(E_Text10.Text) & "', " &
                            "[UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlStr(UUID) & "'", SCode.Text, "", 0, False)
                ' If the name was renamed, ACC_Z rows keyed by the old name move to the new name.
                ' This runs before the salesman block so that its lookup by the new name finds the
                ' moved row.
                If LName <> SName.Text Then
                    Call DataUpDate("ACC_Z", "[Ras] = '" & SqlStr(SName.Text) & "'", " Where [Ras] = '" & SqlStr(LName) & "'", LCode, "", 0, False)
                End If
                ' If the salesman box was unchecked, the ACC_Z row is removed. If it is checked, a
                ' row is created when none exists, then stamped with E_Text10 and today's date.
                ' LSalesman is then updated so the next save compares against what was just saved.
                If LSalesman = True And Salesman.Checked = False Then
                    Call DataDelete("ACC_Z", " Where [Ras] = '" & SqlStr(SName.Text) & "'", "", "", 0, False)
                ElseIf Salesman.Checked = True Then
                    Read_To_DataSet("Select * From [ACC_Z] Where [Ras] = '" & SqlStr(SName.Text) & "'", "ACC_Z", DS)
                    If DS.Tables("ACC_Z").Rows.Count = 0 Then T_NumRec = Add_Empty_Rec(9, "ACC_Z", 0, SName.Text, "", T_UUID)
                    Call DataUpDate("ACC_Z", "[UserName] = '" & SqlStr(E_Text10.Text) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Ras] = '" & SqlStr(SName.Text) & "'", "", "", 0, False)
                    DS.Tables("ACC_Z").Clear()
                End If : LSalesman = Salesman.Checked

                ' This runs only for a card that existed before (LCode is not empty). When the
                ' code or name changed, rows in ACC_E, Emp_A and Emp_C that point at the old code
                ' are moved to the new code and name.
                If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                    Call DataUpDate("ACC_E", "[CCode] = '" & SqlStr(SCode.Text) & "', [Customer] = '" & SqlStr(SName.Text.Trim()) & "'", " Where [CCode] = '" & SqlStr(LCode) & "'", "", "", 0, False)
                    Call DataUpDate("Emp_A", "[CCode] = '" & SqlStr(SCode.Text) & "', [Customer] = '" & SqlStr(SName.Text.Trim()) & "'", " Where [CCode] = '" & SqlStr(LCode) & "'", "", "", 0, False)
                    Call DataUpDate("Emp_C", "[CCode] = '" & SqlStr(SCode.Text) & "', [Customer] = '" & SqlStr(SName.Text.Trim()) & "'", " Where [CCode] = '" & SqlStr(LCode) & "'", "", "", 0, False)
                End If
                ' LCode and LName are updated to the saved values so the next save detects only
                ' later edits.
                Is_Save(23) = True : SCode.Focus() : LCode = SCode.Text : LName = SName.Text : IsChanged = False
                Call Majed()
            ElseIf Ok = False Then
                MsgBox(LMessage(111), vbExclamation + vbOKOnly, STitle) : SCode.Focus() : Ok = False
                SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")
            ElseIf Oky1 = False Then
                MsgBox(LMessage(112), vbExclamation + vbOKOnly, STitle) : SName.Focus() : Ok = False
            End If
        End If : Close_Net()
        Exit Sub
SaveFailed:
        Ok = False : Close_Net()
        MsgBox(Err.Description, vbExclamation + vbOKOnly, STitle)
    End Sub
    ''' <summary>
    ''' Ok is preset to True so that answering No, or having no pending changes, goes straight on to
    ''' a blank card. A failed or rejected save leaves Ok False and keeps the current card.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' The MsgBox result is stored in T_NumRec. A result of 2 is Cancel and 6 is Yes; No
            ' discards the edits.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then Call S_Save() ' Yes
        End If
        If Ok = True Then
            ' UUID is cleared before Fill_Card(False), so the card is refilled as a new entry and
            ' the account defaults and option buttons keep their current values.
            Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True) : NewEdit = True : UUID = "" : Call Fill_Card(False) : SCode.Focus()
        End If : Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor : Call S_Save() : Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        ' tCode hands the current code to FrmEAA2. Users_Check(10) decides whether that form opens
        ' modeless or modal.
        Dim f1 As New FrmEAA2
        tCode = SCode.Text
        If Users_Check(10) = True Then
            f1.Show(Me)
        Else
            f1.ShowDialog(Me)
        End If
    End Sub
    Private Sub Sub_Exit()
        ' Pending changes are prompted only when Save is enabled and Users_Check(3) allows it.
        ' Cancel keeps the form open, Yes saves first, and the form closes only if Ok is still
        ' True afterwards.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim T_Temp As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_Temp = 2 Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If T_Temp = 6 Then Call S_Save() ' Yes
            Me.Cursor = Cursors.Default : SExit = Ok : If Ok = True Then Me.Close()
        Else
            SExit = True : Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit starts False, so a prompt that is cancelled leaves it False.
        SExit = False : Call Sub_Exit()
    End Sub
    ''' <summary>
    ''' Esc, F9 and F10 click Exit, New and Save. New and Save are clicked only when enabled. Alt
    ''' underlines the listed labels when Users_CheckL(0) allows it, and nothing here removes the
    ''' underline.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) = True Then
            Label39.Font = New Font(Label39.Font, FontStyle.Underline) : Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label3.Font = New Font(Label3.Font, FontStyle.Underline) : Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label16.Font = New Font(Label16.Font, FontStyle.Underline) : Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label11.Font = New Font(Label11.Font, FontStyle.Underline) : Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline) : Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label27.Font = New Font(Label27.Font, FontStyle.Underline) : Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label25.Font = New Font(Label25.Font, FontStyle.Underline) : Label24.Font = New Font(Label24.Font, FontStyle.Underline)
        End If
    End Sub
End Class
