' Loads, edits and saves one employee card whose data sits in two rows, one in ACC_B and one in
' Employee, and wires the form's New, Save, Move and Exit buttons and keyboard shortcuts.
' Fill_Card clears the controls, reads both rows (or history copies when OpenHistory is set),
' copies their columns into the controls and then calls Majed to set button state. S_Save
' validates through Is_Older, creates empty rows when NumRec is 0, writes both rows back by UUID,
' and cascades code or name changes to ACC_Z, ACC_E, Emp_A and Emp_C. Form-level fields such as
' NumRec, LCode, LName, LSalesman, IsChanged, NewEdit and Ok carry results between these routines,
' so Fill_Card must run before a save to set the baseline used for those cascades. DS is reused as
' a scratch data set and cleared after use.
Imports ACCOUNT.MdlConnection
Partial Public Class FrmENE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MR True also resets the option buttons, the salesman flag and the user-based defaults
    ''' (Users_PartName, Users_Money); the other fields are cleared on every call, including the
    ''' Fill_Card(False) call from CmdNew_Click.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' A failing line is skipped and the next one runs, so a column that cannot be converted
        ' leaves its control at the cleared value set below.
        On Error Resume Next
        If MR Then
            Option1.Checked = False : Option2.Checked = False : Option3.Checked = False : Option4.Checked = True
            Option5.Checked = True : Option6.Checked = False
            E_Text09.Checked = False
            Salesman.Checked = False
            ' New cards start with Nationality and Fax at 0; S_Save writes these through Val, so
            ' they must stay numeric text.
            Addr6.Text = Users_PartName : SMoney.Text = Users_Money : Nationality.Text = 0 : Fax.Text = 0
            E_Text10.Text = "" : RMoney.Text = "" : SRMoney.Text = "" : LSalesman = False
        End If
        E_Text01.Text = "" : E_ResidentFileNo.Text = "" : SName.Text = "" : E_NameE.Text = "" : LCode = ""
        E_JoiningDate.Value = Now.Date : FRased.Text = 0 : E_LeavingDate.Value = Now.Date : Phone1.Text = ""
        E_IDIssueDate.Value = Now.Date : Note.Text = "" : NumRec = 0 : E_IDExpiryDate.Value = Now.Date : SP.Checked = False
        E_IDNumber.Text = "" : E_PassportNo.Text = "" : LName = "" : E_JobType.Text = "" : E_Salary.Text = 0
        ' Phone2 and Phone3 start at 8 and 1. Like Fax, they are saved through Val.
        E_Text08.Text = 0 : E_Nationality.Text = "" : Phone2.Text = 8 : Phone3.Text = 1 : E_ResidentExpiryDate.Value = Now.Date
        SRased.Text = "" : E_PassportIssueDate.Value = Now.Date : Maden.Text = 0 : E_PassportExpiryDate.Value = Now.Date
        Daen.Text = 0 : E_ResidentIssueDate.Value = Now.Date : Rased.Text = 0 : E_Text02.Text = "" : E_Text03.Text = "" : E_Text04.Text = ""
        E_Text05.Text = "" : E_Text06.Text = "" : E_Text07.Text = ""
        ' Outside history mode the ACC_B row is chosen by UUID; in history mode the whole table is
        ' read and only row 0 below is used.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM ACC_B Where UUID = '" & UUID & "'", "ACC_B", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_B", "ACC_B", DS)
        End If
        ' No row means a new card, which the Else branch handles by building the title and
        ' assigning a fresh code.
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            LName = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            If OpenHistory = False Then
                ' The Employee row is found by the ACC_B code, while S_Save updates both rows by
                ' UUID.
                Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & Sql_Text(LCode) & "'", "Employee", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Employee]", "Employee", DS)
            End If
            ' NumRec drives the new-versus-existing choice in S_Save, the self-match test in
            ' Is_Older and the CmdMove state in Majed.
            NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
            NumQ = DS.Tables("Employee").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            E_NameE.Text = DS.Tables("Employee").Rows(0).Item("NameE").ToString
            E_JobType.Text = DS.Tables("Employee").Rows(0).Item("JobType").ToString
            Addr6.Text = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString
            SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            ' Mos values 0 to 3 select Option1 to Option4; any other value leaves the options as
            ' they were before the load.
            If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 0 Then
                Option1.Checked = True : Option2.Checked = False : Option3.Checked = False : Option4.Checked = False
            Else
                If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 1 Then
                    Option1.Checked = False : Option2.Checked = True : Option3.Checked = False : Option4.Checked = False
                Else
                    If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 2 Then
                        Option1.Checked = False : Option2.Checked = False : Option3.Checked = True : Option4.Checked = False
                    Else
                        If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 3 Then
                            Option1.Checked = False : Option2.Checked = False : Option3.Checked = False : Option4.Checked = True
                        End If
                    End If
                End If
            End If
            ' Any non-empty Text09 counts as checked; S_Save writes "X" when the box is checked
            ' and "" otherwise.
            If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                E_Text09.Checked = False
            Else
                E_Text09.Checked = True
            End If
            E_Salary.Text = DS.Tables("Employee").Rows(0).Item("Salary").ToString
            E_Text08.Text = DS.Tables("Employee").Rows(0).Item("Text08").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
            E_Nationality.Text = DS.Tables("Employee").Rows(0).Item("Nationality").ToString
            Phone1.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
            ' Date strings are converted implicitly; if one is empty or unparseable, the error is
            ' skipped and the picker keeps today's date from the reset.
            E_JoiningDate.Value = DS.Tables("Employee").Rows(0).Item("JoiningDate").ToString
            E_LeavingDate.Value = DS.Tables("Employee").Rows(0).Item("LeavingDate").ToString
            SP.Checked = DS.Tables("ACC_B").Rows(0).Item("SP").ToString
            E_PassportNo.Text = DS.Tables("Employee").Rows(0).Item("PassportNo").ToString
            E_PassportIssueDate.Value = DS.Tables("Employee").Rows(0).Item("PassportIssueDate").ToString
            E_PassportExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("PassportExpiryDate").ToString
            E_IDNumber.Text = DS.Tables("Employee").Rows(0).Item("IDNumber").ToString
            E_IDIssueDate.Value = DS.Tables("Employee").Rows(0).Item("IDIssueDate").ToString
            E_IDExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("IDExpiryDate").ToString
            E_ResidentFileNo.Text = DS.Tables("Employee").Rows(0).Item("ResidentFileNo").ToString
            E_ResidentIssueDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentIssueDate").ToString
            E_ResidentExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentExpiryDate").ToString
            RMoney.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            ' A non-empty KindR marks a salesman. LSalesman keeps this loaded state so S_Save can
            ' tell when the box was unticked and delete the ACC_Z rows.
            If DS.Tables("ACC_B").Rows(0).Item("KindR").ToString = "" Then
                Salesman.Checked = False : LSalesman = False
            Else
                Salesman.Checked = True : LSalesman = True
            End If
            ' An empty SNoName selects Option5, anything else selects Option6; S_Save writes back
            ' "" or "X" to match.
            If DS.Tables("ACC_B").Rows(0).Item("SNoName").ToString = "" Then
                Option5.Checked = True
            Else
                Option6.Checked = True
            End If
            Fax.Text = DS.Tables("ACC_B").Rows(0).Item("Fax").ToString
            Nationality.Text = DS.Tables("ACC_B").Rows(0).Item("Nationality").ToString
            E_Text10.Text = DS.Tables("Employee").Rows(0).Item("Text10").ToString
            E_Text01.Text = DS.Tables("Employee").Rows(0).Item("Text01").ToString : E_Text02.Text = DS.Tables("Employee").Rows(0).Item("Text02").ToString
            E_Text03.Text = DS.Tables("Employee").Rows(0).Item("Text03").ToString : E_Text04.Text = DS.Tables("Employee").Rows(0).Item("Text04").ToString
            E_Text05.Text = DS.Tables("Employee").Rows(0).Item("Text05").ToString : E_Text06.Text = DS.Tables("Employee").Rows(0).Item("Text06").ToString
            E_Text07.Text = DS.Tables("Employee").Rows(0).Item("Text07").ToString
            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString : Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString : FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
            ' The control shows the SRasedE column, while SRasedA keeps the SRased column so
            ' S_Save can write it back unchanged.
            SRased.Text = DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString : SRasedA = DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
            Note.Text = DS.Tables("ACC_B").Rows(0).Item("Note").ToString
            ' The caption shows the last user and the last date formatted with R_Date.
            Me.Text = TEmployees01(0) & " / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TEmployees01(0) & " / " & Users_UserName & " - " & LCommand(2)
            ' A new card's code comes from Read_SCode, which is given the current SMoney value.
            SCode.Text = Read_SCode("", "موظف", SMoney.Text, "", True, "ACC_B")
        End If
        ' NewEdit takes Check_For_Edit's result for this record, and Majed enables Save only when
        ' NewEdit is true.
        NewEdit = Check_For_Edit("ACC_B", NumRec, NewEdit, True, CDate(Now.Date), "", 0, False, Addr6.Text, True)
        ' Every table in DS is emptied so later reads into the same data set start clean.
        DS.Clear()
        ' IsChanged is reset after loading so Majed keeps Save disabled until the user edits
        ' something.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Save is enabled only when there are unsaved edits and NewEdit allows it. New is also blocked
    ''' in history mode, and Move needs an existing record (NumRec &gt; 0). The Users_EmpChk(6) and
    ''' (10) flags control the Maden/Daen/Rased/SRased/FRased fields and Addr6.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_EmpChk(3) And Not OpenHistory
        If NumRec > 0 Then
            CmdMove.Enabled = Users_EmpChk(11)
        Else
            CmdMove.Enabled = False
        End If
        Maden.Visible = Users_EmpChk(6)
        Daen.Visible = Users_EmpChk(6)
        Rased.Visible = Users_EmpChk(6)
        SRased.Visible = Users_EmpChk(6)
        FRased.Visible = Users_EmpChk(6)
        Addr6.Enabled = Users_EmpChk(10)
    End Sub
    ''' <summary>
    ''' Sets Ok False when an ACC_B row with a different Number already uses this code, and Oky1
    ''' False when an allowed row with a different Number uses this name. Only row 0 of each lookup
    ''' is checked. Example: with NumRec 0 and an existing row of Number 5 for the code, "5"
    ''' &lt;&gt; 0 gives Ok False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Both flags start true, so a lookup that errors under Resume Next counts as passing.
        Ok = True : Oky1 = True
        Read_To_DataSet("Select [Number] From [ACC_B] Where [Code] = '" & Sql_Text(SCode.Text) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            Else
                If DS.Tables("ACC_B").Rows(0).Item("Number").ToString <> NumRec Then Ok = False
            End If
        End If
        ' Row 0 of the name lookup below must come from that query, not from the code query.
        DS.Tables("ACC_B").Clear()
        ' The name check runs only when the code check passed and a name is present.
        If Ok = True And SName.Text <> "" Then
            Read_To_DataSet("Select [Number] From [ACC_B] Where [Name] = '" & Sql_Text(SName.Text) & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                Oky1 = True
            Else
                If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                    Oky1 = True
                Else
                    If DS.Tables("ACC_B").Rows(0).Item("Number").ToString <> NumRec Then Oky1 = False
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub
    ''' <summary>
    ''' Doubles every single quote so the value fits inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b. Nothing becomes "".
    ''' </summary>
    Private Shared Function Sql_Text(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Leaves Ok True only on success; CmdNew_Click and Sub_Exit read it to decide whether to
    ''' continue. Any runtime error jumps to SaveFailed.
    ''' </summary>
    Private Sub S_Save()
        On Error GoTo SaveFailed
        ' When Check_Sync returns true the save stops with Ok False, before any connection is
        ' opened.
        If Check_Sync(True) Then
            Ok = False : Exit Sub
        End If
        ' Trimming comes before the empty checks and the Is_Older lookups, so a name of spaces
        ' counts as empty.
        SCode.Text = SCode.Text.Trim : SName.Text = SName.Text.Trim
        Dim SKindR As String = "", SNoName As String = "", EM01 As String = ""
        ' Open_Net is paired with Close_Net on both the normal exit and the SaveFailed path.
        Open_Net()
        Call History_Check(147, SCode.Text, "", SName.Text)
        ' An empty code is filled in automatically, so only an empty name or an empty money field
        ' stops the save here.
        If SCode.Text.Trim = "" Then SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")
        If SName.Text.Trim = "" Then
            MsgBox(LMessage(110), MsgBoxStyle.Exclamation, STitle) : SName.Focus() : Ok = False
        Else
            If SMoney.Text = "" Then
                MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle) : SMoney.Focus() : Ok = False
            Else
                Call Is_Older()
                If Ok = True And Oky1 = True Then
                    ' NumRec 0 means the record is new: both rows are created first, and the
                    ' updates below find them by UUID.
                    If NumRec = 0 Then
                        Call History_Check(146, SCode.Text, "", SName.Text)
                        NumRec = Add_Empty_Rec(19, "ACC_B", 0, SCode.Text, "", UUID)
                        NumQ = Add_Empty_Rec(27, "Employee", 0, SCode.Text, "", UUID)
                    End If
                    Last_UUID_History = UUID
                    ' KindR stores the name for a salesman and "" otherwise, which is the test
                    ' Fill_Card uses when it reads the row back.
                    If Salesman.Checked Then SKindR = SName.Text Else SKindR = ""
                    ' If no option is checked, Mos keeps whatever value it already held.
                    If Option1.Checked Then Mos = 0
                    If Option2.Checked Then Mos = 1
                    If Option3.Checked Then Mos = 2
                    If Option4.Checked Then Mos = 3
                    If Option5.Checked Then SNoName = ""
                    If Option6.Checked Then SNoName = "X"
                    ' RMoney is blanked whenever SRMoney is empty.
                    If SRMoney.Text = "" Then RMoney.Text = ""
                    If E_Text09.Checked Then EM01 = "X" Else EM01 = ""
                    ' Numeric fields pass through Val, so "abc" is written as 0 and "12.5x" as
                    ' 12.5; text fields pass through Sql_Text.
                    DataUpDate("ACC_B", "[Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text) & "', [SNoName] = '" & SNoName & "', [Mos] = " & Mos & ", [Allow] = 1, [KindR] = '" & Sql_Text(SKindR) & "', [SNoNameE] = '', " &
                               "[NoName] = " & Change_To_String(False) & ", [Rased] = " & Val(Rased.Text) & ", [SRasedE] = '" & Sql_Text(SRased.Text) & "', " &
                               "[SRased] = '" & Sql_Text(SRasedA) & "', [FRased] = " & Val(FRased.Text) & ", [Money] = '" & Sql_Text(SMoney.Text.Trim) & "', " &
                               "[RMoney] = '" & Sql_Text(RMoney.Text.Trim) & "', [Note] = '" & Sql_Text(Note.Text.Trim) & "', [Fax] = '" & Val(Fax.Text) & "', " &
                               "[Addr6] = '" & Sql_Text(Addr6.Text.Trim) & "', [Phone1] = '" & Sql_Text(Phone1.Text.Trim) & "', [Phone2] = '" & Val(Phone2.Text) & "', " &
                               "[Phone3] = '" & Val(Phone3.Text) & "', [Nationality] = '" & Val(Nationality.Text) & "', " &
                               "[SP] = " & Change_To_String(SP.Checked) & ", " &
                               "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)
                    ' The Employee row always gets Mos 0, and its Notes column receives the same
                    ' text as ACC_B's Note.
                    DataUpDate("Employee", "[Mos] = 0, [Code] = '" & Sql_Text(SCode.Text) & "', [NameA] = '" & Sql_Text(SName.Text) & "', " &
                               "[NameE] = '" & Sql_Text(E_NameE.Text.Trim) & "', [Salary] = " & Val(E_Salary.Text) & ", " &
                               "[JobType] = '" & Sql_Text(E_JobType.Text.Trim) & "', [Nationality] = '" & Sql_Text(E_Nationality.Text.Trim) & "', " &
                               "[PassportNo] = '" & Sql_Text(E_PassportNo.Text.Trim) & "', [IDNumber] = '" & Sql_Text(E_IDNumber.Text.Trim) & "', " &
                               "[ResidentFileNo] = '" & Sql_Text(E_ResidentFileNo.Text.Trim) & "', " &
                               "[JoiningDate] = '" & Format(E_JoiningDate.Value, S_Date) & "', [LeavingDate] = '" & Format(E_LeavingDate.Value, S_Date) & "', " &
                               "[PassportIssueDate] = '" & Format(E_PassportIssueDate.Value, S_Date) & "', [PassportExpiryDate] = '" & Format(E_PassportExpiryDate.Value, S_Date) & "', " &
                               "[ResidentIssueDate] = '" & Format(E_ResidentIssueDate.Value, S_Date) & "', [ResidentExpiryDate] = '" & Format(E_ResidentExpiryDate.Value, S_Date) & "', " &
                               "[IDIssueDate] = '" & Format(E_IDIssueDate.Value, S_Date) & "', [IDExpiryDate] = '" & Format(E_IDExpiryDate.Value, S_Date) & "', " &
                               "[Notes] = '" & Sql_Text(Note.Text.Trim) & "', [Text01] = '" & Sql_Text(E_Text01.Text) & "', [Text02] = '" & Sql_Text(E_Text02.Text) & "', " &
                               "[Text03] = '" & Sql_Text(E_Text03.Text) & "', [Text04] = '" & Sql_Text(E_Text04.Text) & "', [Text05] = '" & Sql_Text(E_Text05.Text) & "', " &
                               "[Text06] = '" & Sql_Text(E_Text06.Text) & "', [Text07] = '" & Sql_Text(E_Text07.Text) & "', [Text08] = '" & Val(E_Text08.Text) & "', " &
                               "[Text09] = '" & EM01 & "', [Text10] = '" & Sql_Text(E_Text10.Text) & "', " &
                               "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)
                    ' ACC_Z rows keyed by the old name are renamed first, so the salesman handling
                    ' below finds them under the new name.
                    If LName <> SName.Text Then DataUpDate("ACC_Z", "[Ras] = '" & Sql_Text(SName.Text) & "'", " Where [Ras] = '" & Sql_Text(LName) & "'", LCode, "", 0, False)
                    ' If the card was a salesman when loaded and the box is now unticked, its
                    ' ACC_Z rows are deleted. If the box is ticked, a row is created when none
                    ' exists, then UserName is set from E_Text10.
                    If LSalesman And Salesman.Checked = False Then
                        DataDelete("ACC_Z", " Where [Ras] = '" & Sql_Text(SName.Text) & "'", "", "", 0, False)
                    Else
                        If Salesman.Checked Then
                            Read_To_DataSet("Select * From [ACC_Z] Where [Ras] = '" & Sql_Text(SName.Text) & "'", "ACC_Z", DS)
                            If DS.Tables("ACC_Z").Rows.Count = 0 Then
                                T_NumRec = Add_Empty_Rec(9, "ACC_Z", 0, SName.Text, "", T_UUID)
                            End If
                            DataUpDate("ACC_Z", "[UserName] = '" & Sql_Text(E_Text10.Text) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Ras] = '" & Sql_Text(SName.Text) & "'", "", "", 0, False)
                            DS.Tables("ACC_Z").Clear()
                        End If
                    End If
                    ' The just-saved state becomes the baseline for the next save's salesman
                    ' comparison.
                    LSalesman = Salesman.Checked
                    ' Cascades run only for a card that had a code before this save, and only when
                    ' the code or name changed; rows in the three tables are matched by the old
                    ' code.
                    If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                        DataUpDate("ACC_E", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text.Trim) & "'", " Where [CCode] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("Emp_A", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text.Trim) & "'", " Where [CCode] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("Emp_C", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text.Trim) & "'", " Where [CCode] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                    End If
                    ' LCode and LName now hold the saved values, so a second save does not repeat
                    ' the cascades. Majed then disables Save because IsChanged is False.
                    Is_Save(23) = True : SCode.Focus() : LCode = SCode.Text : LName = SName.Text : IsChanged = False : Majed()
                Else
                    ' A duplicate code gets a fresh code from Read_SCode; a duplicate name only
                    ' shows a warning and returns focus to the name field.
                    If Ok = False Then
                        MsgBox(LMessage(111), MsgBoxStyle.Exclamation, STitle) : SCode.Focus()
                        Ok = False : SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")
                    Else
                        If Oky1 = False Then
                            MsgBox(LMessage(112), MsgBoxStyle.Exclamation, STitle) : SName.Focus() : Ok = False
                        End If
                    End If
                End If
            End If
        End If
        Call Close_Net()
        Exit Sub
' Any runtime error ends here with Ok False, and the connection is still closed.
SaveFailed:
        Ok = False : Call Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    ''' <summary>
    ''' With unsaved edits and Users_Check(0), the user is asked Yes/No/Cancel. Cancel aborts, Yes
    ''' saves and continues only if the save succeeded, and No discards the edits. T_NumRec is
    ''' reused to hold the answer.
    ''' </summary>
    Private Sub CmdNew_Click(sender As System.Object, e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then Call S_Save()
        End If
        If Ok = True Then
            ' Check_For_Edit is called with False for the record being left, and its return value
            ' is ignored.
            Check_For_Edit("ACC_B", NumRec, NewEdit, False, CDate(Now.Date), "", 0, False, Addr6.Text, True)
            ' UUID is cleared before Fill_Card(False) reloads the card, keeping the current
            ' Option/Salesman defaults.
            NewEdit = True : UUID = "" : Call Fill_Card(False) : SCode.Focus()
        End If
        ' Resets the cursor on every path, including after a failed save.
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        Call S_Save()
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdMove_Click(sender As System.Object, e As System.EventArgs) Handles CmdMove.Click
        Dim FrmDTA1 As New FrmEAE2
        ' The code is passed to FrmEAE2 through tCode; Users_Check(10) chooses between a modeless
        ' and a modal window.
        tCode = SCode.Text
        If Users_Check(10) Then
            FrmDTA1.Show(Me)
        Else
            FrmDTA1.ShowDialog(Me)
        End If
    End Sub
    '#####
    Private Sub Sub_Exit()
        ' Uses the same prompt logic as CmdNew_Click. Ok is preset True so answering No closes
        ' without saving, and SExit records whether the form is closing.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim MsgResult As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If MsgResult = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If MsgResult = MsgBoxResult.Yes Then Call S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' SExit stays False if the user cancels, because Sub_Exit returns before assigning it.
        SExit = False
        Call Sub_Exit()
    End Sub
#Region "Shortcut"
    '#######################################Shortcut##########################################
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape exits. F9 and F10 fire New and Save only when those buttons are enabled. The Alt
        ' key underlines a fixed set of labels when Users_CheckL(0) is true.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        Else
            If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
                CmdNew.PerformClick()
            Else
                If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
                    CmdSave.PerformClick()
                Else
                    If e.KeyCode = Keys.Menu And Users_CheckL(0) Then
                        Label39.Font = New Drawing.Font(Label39.Font, Drawing.FontStyle.Underline)
                        Label4.Font = New Drawing.Font(Label4.Font, Drawing.FontStyle.Underline)
                        Label3.Font = New Drawing.Font(Label3.Font, Drawing.FontStyle.Underline)
                        Label7.Font = New Drawing.Font(Label7.Font, Drawing.FontStyle.Underline)
                        Label16.Font = New Drawing.Font(Label16.Font, Drawing.FontStyle.Underline)
                        Label10.Font = New Drawing.Font(Label10.Font, Drawing.FontStyle.Underline)
                        Label11.Font = New Drawing.Font(Label11.Font, Drawing.FontStyle.Underline)
                        Label17.Font = New Drawing.Font(Label17.Font, Drawing.FontStyle.Underline)
                        Label12.Font = New Drawing.Font(Label12.Font, Drawing.FontStyle.Underline)
                        Label18.Font = New Drawing.Font(Label18.Font, Drawing.FontStyle.Underline)
                        Label27.Font = New Drawing.Font(Label27.Font, Drawing.FontStyle.Underline)
                        Label21.Font = New Drawing.Font(Label21.Font, Drawing.FontStyle.Underline)
                        Label25.Font = New Drawing.Font(Label25.Font, Drawing.FontStyle.Underline)
                        Label24.Font = New Drawing.Font(Label24.Font, Drawing.FontStyle.Underline)
                    End If
                End If
            End If
        End If
    End Sub
#End Region
End Class
