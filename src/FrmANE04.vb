''' <summary>
''' Edit form for a single ACC_B record, located by UUID. It loads the record into the controls,
''' tracks whether anything was edited, validates and writes the record back, and when its code or
''' name changes it carries the new values into other tables. Fill_Card loads a record or resets the
''' card for a new one, and Majed then sets which buttons and fields are enabled or visible from
''' IsChanged, NewEdit, NumRec and the user's permissions. S_Save runs the checks, calls Is_Older
''' for the uniqueness tests, creates an empty row when NumRec is 0 and then updates the row by
''' UUID. Most queries share the DS dataset and clear it after use. Ok is shared as well: it carries
''' the save result back to CmdNew, Sub_Exit and CmdVAT, and it also serves as the "position moved"
''' flag during navigation. Navigation walks a hidden list of UUIDs built from the stored search
''' query, reloading the card for each step.
''' </summary>
Public Class FrmANE04
    ''' <summary>
    ''' Starts at 1. It is read from the loaded record, raised by one for a new card, or set to the
    ''' parent's Mos + 1 in SCode_TextChanged; it is saved to [Mos] and shown in the window title.
    ''' </summary>
    Private Mos As Byte = 1
    ''' <summary>
    ''' True once the form is allowed to close; Me_FormClosing cancels the close while this is
    ''' False.
    ''' </summary>
    Private SExit As Boolean
    ''' <summary>
    ''' Shared by most queries; each one fills the "ACC_B" or "ACC_A" table and clears it
    ''' afterwards, so one query's rows are gone before the next query reads the same table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Decides whether saving is allowed. It is set from New_Edit(1) or Check_For_Edit and gates
    ''' CmdSave and CmdVAT.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded record. A value of 0 means the card has not been stored yet, which
    ''' makes S_Save insert an empty row first and keeps CmdMove and CmdImage disabled.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Key of the loaded record; Fill_Card loads by it and S_Save uses it in the update's Where. It
    ''' is set to empty for a new card.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Never shown on screen. It holds the UUIDs returned by the search query, in query order, and
    ''' its SelectedIndex is the current navigation position.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' Code and name as last loaded or saved. S_Save compares them with the edited values to decide
    ''' which dependent tables need the new code or name.
    ''' </summary>
    Private LCode As String
    Private LName As String
    ''' <summary>
    ''' Balance label written to [SRased]; SRased.Text holds the value written to [SRasedE]. Both
    ''' are set together in FRased_TextChanged.
    ''' </summary>
    Private SRasedA As String
    ''' <summary>
    ''' Ok: the save went through or the code is unique; Oky1: Nationality is unique; Oky2: Identity
    ''' is unique. Is_Older sets all three.
    ''' </summary>
    Private Ok As Boolean
    Private Oky1 As Boolean
    Private Oky2 As Boolean
    ''' <summary>
    ''' NoName flag of the record as loaded. S_Save uses it to refuse certain switches between
    ''' Option1 and Option2.
    ''' </summary>
    Private LNoName As Boolean

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Sets captions from TAccounts02 entries 0 to 26 and the button texts from LCommand.
    ''' EditLabel_Click runs it again after a caption is renamed.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAccounts02(0) & " ..."
        Label1.Text = TAccounts02(1) & " : "
        Label5.Text = TAccounts02(2) & " : "
        Label19.Text = TAccounts02(3) & " : "
        Label3.Text = TAccounts02(4) & " : "
        Option1.Text = TAccounts02(5)
        Option2.Text = TAccounts02(6)
        Label2.Text = TAccounts02(7) & " : "
        Label13.Text = TAccounts02(8) & " : "
        Label14.Text = TAccounts02(9) & " : "
        Label12.Text = TAccounts02(10) & " : "
        Label17.Text = TAccounts02(11) & " : "
        Label7.Text = TAccounts02(12) & " : "
        SP.Text = TAccounts02(13)
        Label16.Text = TAccounts02(14) & " : "
        Label8.Text = TAccounts02(15) & " : "
        Label9.Text = TAccounts02(16) & " : "
        Label26.Text = TAccounts02(17) & " : "
        Label21.Text = TAccounts02(18) & " : "
        Label29.Text = TAccounts02(19) & " : "
        Label24.Text = TAccounts02(20) & " : "
        GroupBox4.Text = " " & TAccounts02(21) & " "
        Label15.Text = TAccounts02(22)
        Label20.Text = TAccounts02(23)
        Label6.Text = TAccounts02(24)
        Label22.Text = TAccounts02(25)
        Label23.Text = TAccounts02(26)
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdMove.Text = LCommand(32)
        CmdExit.Text = LCommand(1)
        CmdImage.Text = LCommand(65)
        ' Because NewEdit is reset here, every rerun of C_Labels also resets whether saving is
        ' allowed.
        NewEdit = New_Edit(1)

    End Sub
    ''' <summary>
    ''' With MR True the parent, currency and reference fields are cleared as well: Addr6 takes
    ''' Users_PartName, SMoney takes Users_Money and Option2 is checked. With MR False, as CmdNew
    ''' passes, those fields are kept, so a new card stays under the same parent and currency.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any failing statement, such as converting a null column, is skipped and filling goes on
        ' with the next line.
        On Error Resume Next
        If MR Then
            CodeR.Text = ""
            Mos = 1
            RMoney.Text = ""
            SRMoney.Text = ""
            Addr6.Text = Users_PartName
            KindR.Text = ""
            SMoney.Text = Users_Money
            SNameR.Text = ""
            Option1.Checked = False
            Option2.Checked = True
        End If
        Note.Text = ""
        Nationality.Text = ""
        NumRec = 0
        FRased.Text = 0
        Rased.Text = 0
        LCode = ""
        SCode.Text = ""
        SName.Text = ""
        Maden.Text = 0
        Addr1.Text = ""
        Addr2.Text = ""
        LNoName = False
        Addr4.Text = ""
        Addr5.Text = ""
        Addr3.Text = ""
        Identity.Text = ""
        Fax.Text = ""
        SRased.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        SP.Checked = Users_Check(19)
        LName = ""
        Daen.Text = 0
        ' In history mode the whole ACC_B table of the history data is read without a UUID filter,
        ' and only its first row is shown.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM ACC_B Where UUID = '" & Sql_Text(UUID) & "'", "ACC_B", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_B", "ACC_B", DS)
        End If

        If DS.Tables("ACC_B").Rows.Count > 0 Then
            ' Mos is a Byte, so the column text is converted implicitly here.
            Mos = DS.Tables("ACC_B").Rows(0).Item("Mos").ToString
            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            LName = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
            SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            LNoName = DS.Tables("ACC_B").Rows(0).Item("NoName").ToString
            ' A NoName value of True shows as Option1; False shows as Option2.
            If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) = True Then
                Option1.Checked = True
                Option2.Checked = False
            Else
                Option2.Checked = True
                Option1.Checked = False
            End If
            CodeR.Text = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            Addr6.Text = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString
            KindR.Text = DS.Tables("ACC_B").Rows(0).Item("KindR").ToString
            RMoney.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Nationality.Text = DS.Tables("ACC_B").Rows(0).Item("Nationality").ToString
            SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            Identity.Text = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
            Addr1.Text = DS.Tables("ACC_B").Rows(0).Item("Addr1").ToString
            Addr2.Text = DS.Tables("ACC_B").Rows(0).Item("Addr2").ToString
            Addr3.Text = DS.Tables("ACC_B").Rows(0).Item("Addr3").ToString
            Addr4.Text = DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString
            Addr5.Text = DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString
            Phone1.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
            Fax.Text = DS.Tables("ACC_B").Rows(0).Item("Fax").ToString

            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
            FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
            SRased.Text = DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
            SRasedA = DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
            Note.Text = DS.Tables("ACC_B").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("ACC_B").Rows(0).Item("SP").ToString
            ' The title shows Mos, the user who last saved the record and the last save date in
            ' the R_Date format.
            Me.Text = TAccounts02(27) & " " & Mos & " / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' No row matched, so this is a new card. It takes the parent code from tCodeR, raises
            ' Mos by one and gets a proposed code from Read_SCode. For example, Mos 1 after a
            ' reset becomes 2.
            CodeR.Text = tCodeR
            Mos = Mos + 1
            SCode.Text = Read_SCode(tCodeR, "", SMoney.Text, "", Option1.Checked, "ACC_B")
        End If
        ' Called with True when a record is entered, and with False in CmdNew, navigation and
        ' closing when it is left; the result decides whether saving is allowed.
        NewEdit = Check_For_Edit("ACC_B", CInt(NumRec), NewEdit, True, Now.Date, "", 0, False, Addr6.Text, True)
        DS.Clear()
        ' Filling the fields fires the TextChanged handlers that Me_Load attached, so the changed
        ' flag is reset only after loading and Save starts disabled.
        IsChanged = False
        Majed()

        ' When the form's Tag is 1, the name and Phone3 are prefilled from tColor and tMensure and
        ' marked as changed, so Save is enabled right away.
        If Val(Tag) = 1 Then
            SName.Text = tColor
            Phone3.Text = tMensure
            IsChanged = True
            Majed()
        End If

    End Sub

    ''' <summary>
    ''' Recomputes control state. Save is on only when something changed and NewEdit allows it; Move
    ''' is on only for a stored record; the balance fields follow Users_EmpChk(76).
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        If Users_Check(32) Then
            CmdVAT.Visible = True
        Else
            CmdVAT.Visible = False
        End If
        ' "True And Not OpenHistory" is just Not OpenHistory, so images can be opened only outside
        ' history mode.
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_EmpChk(73) And Not OpenHistory
        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153) And Not OpenHistory
        Else
            CmdMove.Enabled = False
        End If
        Maden.Visible = Users_EmpChk(76)
        Daen.Visible = Users_EmpChk(76)
        Rased.Visible = Users_EmpChk(76)
        SRased.Visible = Users_EmpChk(76)
        FRased.Visible = Users_EmpChk(76)
        SP.Visible = Users_EmpChk(77)
        Addr6.Enabled = Users_EmpChk(80)
        ' Without Users_CheckL(0), Addr6, SCode and CodeR are locked whatever Users_EmpChk(80)
        ' gives.
        If Not Users_CheckL(0) Then
            Addr6.Enabled = False
            SCode.Enabled = False
            CodeR.Enabled = False
        End If
        ' A card that is not stored yet has no images, which overrides the setting made above.
        If NumRec = 0 Then
            CmdImage.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs up to three uniqueness checks in turn: the code, then Nationality if it is filled, then
    ''' Identity if it is filled and Users_Check(32) is on. A check runs only when the earlier ones
    ''' passed; a skipped check leaves its flag True. Each check compares only the first matching
    ''' row's Number with NumRec. For example, when editing record 5 with code "1201", a match whose
    ''' Number is 5 passes and a match whose Number is 7 fails.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        Ok = True
        Oky1 = True
        Oky2 = True
        Read_To_DataSet("Select [Number] From [ACC_B] Where [Code] = '" & Sql_Text(SCode.Text) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            Else
                If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                    Ok = True
                Else
                    Ok = False
                End If
            End If
        End If
        ' Cleared so this check's rows are gone before the next check reads the same table.
        DS.Tables("ACC_B").Clear()
        If Ok And Nationality.Text <> "" Then
            Read_To_DataSet("Select [Number] From [ACC_B] Where [Nationality] = '" & Sql_Text(Nationality.Text) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                Oky1 = True
            Else
                If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                    Oky1 = True
                Else
                    If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                        Oky1 = True
                    Else
                        Oky1 = False
                    End If
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If
        If Ok And Oky1 And Identity.Text <> "" And Users_Check(32) Then
            Read_To_DataSet("Select [Number] From [ACC_B] Where [Identity] = '" & Sql_Text(Identity.Text) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                Oky2 = True
            Else
                If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                    Oky2 = True
                Else
                    If DS.Tables("ACC_B").Rows(0).Item("Number").ToString = NumRec Then
                        Oky2 = True
                    Else
                        Oky2 = False
                    End If
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Runs in this order: sync check, trim and auto-fill the code, look for child rows, field
    ''' checks, uniqueness checks, insert if the record is new, full update, then carry changes into
    ''' other tables. Every early exit leaves Ok False, and callers such as CmdNew, Sub_Exit and
    ''' CmdVAT use that to stop.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        ' If Check_Sync reports True, the save stops before anything is read or written.
        If Check_Sync(True) Then Ok = False : Exit Sub
        Dim T_Old_Code As Boolean
        SCode.Text = SCode.Text.Trim
        Open_Net()
        ' An empty code is generated from tCodeR, or from the entered parent code when there is
        ' one.
        If SCode.Text = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "", False, "ACC_B")
        ElseIf SCode.Text = "" And CodeR.Text <> "" Then
            SCode.Text = Read_SCode(CodeR.Text, "", "", "", False, "ACC_B")
        End If
        ' T_Old_Code tells whether any rows have the previous code LCode as their CodeR, i.e. rows
        ' listed under this record.
        Read_To_DataSet("SELECT * FROM ACC_B Where [CodeR] = '" & Sql_Text(LCode) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count = 0 Then
            T_Old_Code = False
        Else
            T_Old_Code = True
        End If
        DS.Tables("ACC_B").Clear()
        If SName.Text.Trim = "" Then
            MsgBox(LMessage(57), vbExclamation, STitle)
            SName.Focus()
            Ok = False : Exit Sub
        End If
        If SMoney.Text = "" Then
            MsgBox(LMessage(49), vbExclamation, STitle)
            SMoney.Focus()
            Ok = False : Exit Sub
        End If
        ' Option2 needs a parent code to be filled in.
        If Option2.Checked And CodeR.Text = "" Then
            MsgBox(LMessage(58), vbExclamation, STitle)
            SNameR.Focus()
            Ok = False : Exit Sub
        End If
        ' A parent code with no parent name means SCode_TextChanged rejected it as a parent.
        If CodeR.Text <> "" And SNameR.Text = "" Then
            MsgBox(LMessage(59), vbExclamation, STitle)
            CodeR.Focus()
            Ok = False : Exit Sub
        End If
        ' A record that was NoName and has rows under it cannot be switched to Option2.
        If Option2.Checked And T_Old_Code And LNoName Then
            MsgBox(LMessage(60), vbExclamation, STitle)
            SName.Focus()
            Ok = False : Exit Sub
        End If
        ' A record that was not NoName cannot become NoName while Maden or Daen is non-zero.
        If Option1.Checked And Not LNoName And (Val(Maden.Text) <> 0 Or Val(Daen.Text) <> 0) Then
            MsgBox(LMessage(61), vbExclamation, STitle)
            SName.Focus()
            Ok = False : Exit Sub
        End If

        ' Is_Older sets Ok back to True first, so from here on Ok reflects only the uniqueness
        ' result.
        Is_Older()
        If Ok And Oky1 And Oky2 Then

            Last_UUID_History = UUID
            History_Check(12, SCode.Text, "", SName.Text)
            ' For a new record, History_Check 11 is logged and Add_Empty_Rec creates the row that
            ' the update below fills; its return value becomes NumRec.
            If NumRec = 0 Then
                History_Check(11, SCode.Text, "", SName.Text)
                NumRec = Add_Empty_Rec(19, "ACC_B", 0, SCode.Text, "", UUID)
            End If
            ' An RMoney code that matched no account has no name shown in SRMoney, so it is stored
            ' as empty.
            If SRMoney.Text = "" Then
                RMoney.Text = ""
            End If
            ' Writes every field. Text values are trimmed and quote-escaped, numbers go through
            ' Val, and check states go through Change_To_String; SNoNameE is always written empty,
            ' and the user name and today's date in the S_Date format are stamped.
            DataUpDate("ACC_B", "[Code] = '" & Sql_Text(SCode.Text) & _
                               "', [Name] = '" & Sql_Text(SName.Text.Trim) & _
                               "', [CodeR] = '" & Sql_Text(CodeR.Text.Trim) & _
                               "', [KindR] = '" & Sql_Text(KindR.Text.Trim) & _
                               "', [Mos] = " & Mos & _
                               ", [SNoNameE] = '" & "" & _
                               "', [NoName] = " & Change_To_String(Option1.Checked) & _
                               ", [Nationality] = '" & Sql_Text(Nationality.Text.Trim) & _
                               "', [Money] = '" & Sql_Text(SMoney.Text.Trim) & _
                               "', [RMoney] = '" & Sql_Text(RMoney.Text.Trim) & _
                               "', [Identity] = '" & Sql_Text(Identity.Text.Trim) & _
                               "', [Rased] = " & Val(Rased.Text) & _
                               ", [SRasedE] = '" & Sql_Text(SRased.Text) & _
                               "', [SRased] = '" & Sql_Text(SRasedA) & _
                               "', [FRased] = " & Val(FRased.Text) & _
                               ", [Note] = '" & Sql_Text(Note.Text.Trim) & _
                               "', [Phone1] = '" & Sql_Text(Phone1.Text.Trim) & _
                               "', [Phone2] = '" & Sql_Text(Phone2.Text.Trim) & _
                               "', [Phone3] = '" & Sql_Text(Phone3.Text.Trim) & _
                               "', [Fax] = '" & Sql_Text(Fax.Text.Trim) & _
                               "', [Addr1] = '" & Sql_Text(Addr1.Text.Trim) & _
                               "', [Addr2] = '" & Sql_Text(Addr2.Text.Trim) & _
                               "', [Addr3] = '" & Sql_Text(Addr3.Text.Trim) & _
                               "', [Addr4] = '" & Sql_Text(Addr4.Text.Trim) & _
                               "', [Addr5] = '" & Sql_Text(Addr5.Text.Trim) & _
                               "', [Addr6] = '" & Sql_Text(Addr6.Text.Trim) & _
                               "', [SP] = " & Change_To_String(SP.Checked) & _
                               ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                               " Where [UUID] = '" & Sql_Text(UUID) & "'", SCode.Text, "", 0, False)
            ' For a NoName record with rows under it, those rows' CodeR is pointed at the saved
            ' code.
            If Option1.Checked And T_Old_Code And LCode <> "" Then
                DataUpDate("ACC_B", "[CodeR] = '" & Sql_Text(SCode.Text) & "'", " Where [CodeR] = '" & Sql_Text(LCode) & "'", LCode, "", 0, False)
            End If
            ' Carries a rename into other tables. A changed code updates ACC_A KindE and the ACC_T
            ' Note rows with the listed Num values, T_UUID '0' and the fixed NumDoc text; a
            ' changed code or name updates CCode and Customer in ACC_E, ACC_K, Stock_F and
            ' Stock_L.
            If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                If LCode <> SCode.Text Then
                    DataUpDate("ACC_A", "[KindE] = '" & Sql_Text(SCode.Text) & "'", " Where [KindE] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                    UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And ([Num] = 110 Or [Num] = 119 Or [Num] = 122 Or [Num] = 125 Or [Num] = 131 Or [Num] = 133 Or [Num] = 134 Or [Num] = 140) And [NumDoc] = 'مركز التكلفة'")
                End If
                If LCode <> SCode.Text Or LName <> SName.Text Then
                    DataUpDate("ACC_E", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text.Trim) & "'", " Where [CCode] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                    DataUpDate("ACC_K", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text.Trim) & "'", " Where [CCode] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                    DataUpDate("Stock_F", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text.Trim) & "'", " Where [CCode] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                    DataUpDate("Stock_L", "[CCode] = '" & Sql_Text(SCode.Text) & "', [Customer] = '" & Sql_Text(SName.Text.Trim) & "'", " Where [CCode] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                End If
            End If
            ' After a successful save the current code and name become the new baseline for the
            ' next comparison, and Save is disabled again.
            Is_Save(1) = True
            SCode.Focus()
            LCode = SCode.Text
            LName = SName.Text
            IsChanged = False
            Majed()
        Else
            ' Only the first failed check gets a message. A duplicate code is replaced by a fresh
            ' proposal from Read_SCode.
            If Not Ok Then
                MsgBox(LMessage(62), vbExclamation, STitle) : SCode.Focus()
                Ok = False
                SCode.Text = Read_SCode(tCodeR, "", "", "", False, "ACC_B")
            ElseIf Not Oky1 Then
                MsgBox(LMessage(63), vbExclamation, STitle)
                Nationality.Focus()
                Ok = False
            ElseIf Not Oky2 Then
                MsgBox("VAT No Entry Already Exists", vbExclamation, STitle)
                Identity.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Unsaved changes are prompted for only when Users_Check(0) is on. Yes (6) saves, No drops the
    ''' changes and Cancel aborts. If the save fails, Ok stays False and the card is kept.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then
                S_Save()
            End If
        End If
        If Ok Then
            ' Leaves the current record. It then keeps the parent code in tCodeR and empties UUID
            ' so Fill_Card(False) finds no row and builds a new card.
            Check_For_Edit("ACC_B", CInt(NumRec), NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
            NewEdit = True
            tCodeR = CodeR.Text
            UUID = ""
            Fill_Card(False)
            SCode.Focus()
        End If
        ' On Cancel the Exit Sub above runs before the wait cursor is set, so this reset is not
        ' needed on that path.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Passes the code through tCode. With Users_Check(10) the form opens modeless, otherwise as a
    ''' dialog.
    ''' </summary>
    Private Sub CmdMove_Click(sender As Object, e As EventArgs) Handles CmdMove.Click
        Dim DBA As New FrmAAE12
        tCode = SCode.Text
        If Users_Check(10) Then
            DBA.Show(Me)
        Else
            DBA.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Passes the record to FrmDocE through the globals tNoInv, tTPay and T_UUID, and logs
    ''' History_Check 187 first.
    ''' </summary>
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec <> 0 Then
            Dim Doc As New FrmDocE
            History_Check(187, SCode.Text, "", SName.Text)
            tNoInv = ""
            tTPay = SCode.Text
            T_UUID = UUID
            Doc.ShowDialog(Me)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, asking about unsaved changes when Users_Check(3) is on. Cancel leaves SExit
    ''' as it was, and Yes closes only if the save succeeded. SExit is set before Me.Close so
    ''' Me_FormClosing lets the close through.
    ''' </summary>
    Private Sub Sub_Exit()

        If CmdSave.Enabled And Users_Check(3) Then
            Dim S1 As Integer
            S1 = MsgBox(LMessage(17), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, STitle)
            If S1 = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If S1 = 6 Then
                S_Save()
            End If
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Reset so Sub_Exit runs its own check even after an earlier attempt was cancelled.
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' Pending edits are saved first. The dialog gets the Identity value and the name, and Identity
    ''' is copied back from the dialog's Tag after it closes.
    ''' </summary>
    Private Sub CmdVAT_Click(sender As Object, e As EventArgs) Handles CmdVAT.Click
        If CmdSave.Enabled Then
            S_Save()
            If Not Ok Then Exit Sub
        End If
        If NumRec <> 0 And NewEdit Then
            Dim Tax As New FrmAME01
            History_Check(187, SCode.Text, "", SName.Text)
            tNoInv = ""
            tTPay = SCode.Text
            T_UUID = UUID
            Tax.Tag = Identity.Text.Trim
            Tax.RegistrationName.Text = SName.Text
            Tax.ShowDialog(Me)
            Identity.Text = Tax.Tag
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Escape exits, F9 starts a new card and F10 saves. Alt underlines the labels whose captions
    ''' can be renamed with a right-click.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label9.Font = New Font(Label9.Font, FontStyle.Underline)
            Label26.Font = New Font(Label26.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label29.Font = New Font(Label29.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
        End If
    End Sub

    ''' <summary>
    ''' Captions and lists are filled first, then the record named by the global T_UUID is loaded
    ''' and the navigation list is built. The change handlers are attached last, so the first load
    ''' does not mark the card as changed.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(2)
        C_Labels()
        Read_SMoney(SMoney)
        Read_Ras(KindR, 0)
        Read_PartName(Addr6, "ACC_B", "Addr6")
        Read_Text(Addr4, "ACC_B", "Addr4")
        UUID = T_UUID
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf (C) Is TextBox Then
                AddHandler CType(C, TextBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(C, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf (C) Is ComboBox Then
                AddHandler CType(C, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(C, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf (C) Is CheckBox Then
                AddHandler CType(C, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf (C) Is RadioButton Then
                AddHandler CType(C, RadioButton).CheckedChanged, AddressOf SomethingChanged
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If C.AccessibleName = "K" Then AddHandler C.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    ''' <summary>
    ''' A close that did not come through Sub_Exit runs it now. The close is cancelled unless SExit
    ''' ended up True, and the record is left through Check_For_Edit with False, as on the other
    ''' exits.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not SExit Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit Then
            Check_For_Edit("ACC_B", CInt(NumRec), NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
        End If
    End Sub


    ''' <summary>
    ''' Only the first change after a load or save reruns Majed.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Finds the parent named by CodeR. It is accepted only if that row exists, is NoName, and
    ''' SCode is longer than CodeR and starts with it. Example: CodeR "12" and SCode "1203" under a
    ''' parent with Mos 2 give that parent's name and Mos 3; SCode "1303" clears SNameR and sets Mos
    ''' to 1. A local dataset is used so DS is left untouched.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged, CodeR.TextChanged, SName.TextChanged
        On Error Resume Next
        Dim MyDs As New DataSet
        Dim Tmp As String
        If SCode.Text <> "" And CodeR.Text <> "" Then
            Read_To_DataSet("Select * From [ACC_B] Where [Code] = '" & Sql_Text(CodeR.Text) & "'", "ACC_B", MyDs)
            Tmp = Mid(SCode.Text, 1, Len(CodeR.Text))
            If MyDs.Tables("ACC_B").Rows.Count > 0 Then
                If MyDs.Tables("ACC_B").Rows(0).Item("Code").ToString = CodeR.Text And
                MyDs.Tables("ACC_B").Rows(0).Item("NoName").ToString And
                Len(SCode.Text) > Len(CodeR.Text) And
                Tmp = CodeR.Text Then
                    SNameR.Text = MyDs.Tables("ACC_B").Rows(0).Item("Name").ToString
                    Mos = Val(MyDs.Tables("ACC_B").Rows(0).Item("Mos").ToString) + 1
                    Me.Text = TAccounts02(27) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    SNameR.Text = ""
                    Mos = 1
                    Me.Text = TAccounts02(27) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                SNameR.Text = ""
                Mos = 1
                Me.Text = TAccounts02(27) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            MyDs.Clear()
        Else
            SNameR.Text = ""
            Mos = 1
            Me.Text = TAccounts02(27) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the account name for the RMoney code among ACC_A rows whose NoName is false.
    ''' DatabaseType 1 compares the flag as a bare False, and other types compare it as the text
    ''' 'False'.
    ''' </summary>
    Private Sub RMoney_TextChanged(sender As Object, e As EventArgs) Handles RMoney.TextChanged
        On Error Resume Next
        If RMoney.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Sql_Text(RMoney.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Sql_Text(RMoney.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SRMoney.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SRMoney.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SRMoney.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Rased is the rounded absolute value of FRased + Maden - Daen, and its sign picks the balance
    ''' labels: index 2 for positive, 3 for negative, blank for zero. Example: 100 + 50 - 200 = -50
    ''' gives Rased 50 with index 3. Only edits of FRased run this.
    ''' </summary>
    Private Sub FRased_TextChanged(sender As Object, e As EventArgs) Handles FRased.TextChanged
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRased.Text = BalanceType2(2)
            SRasedA = BalanceType1(2)
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRased.Text = BalanceType2(3)
            SRasedA = BalanceType1(3)
        Else
            Rased.Text = 0
            SRased.Text = ""
            SRasedA = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next field. F4 opens the FrmALE01 picker seeded with tCode and tName;
    ''' result 1 (OK) or 6 (Yes) copies column 1 of the chosen row into RMoney, which then fills
    ''' SRMoney through RMoney_TextChanged.
    ''' </summary>
    Private Sub RMoney_KeyDown(sender As Object, e As KeyEventArgs) Handles RMoney.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim Ban As New FrmALE01
            Dim TR As Integer
            tCode = RMoney.Text
            tName = SRMoney.Text
            TR = Ban.ShowDialog(Me)
            If TR = 1 Or TR = 6 Then
                RMoney.Text = Ban.DG.Item(1, Ban.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the stored search query GSearch(3) and lists its UUIDs, selecting the first item that
    ''' begins with the current UUID. With no UUID or no search the navigation panel is hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        'Fill the DataSet.

        On Error Resume Next

        If UUID <> "" And GSearch(3) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(3), "ACC_B", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_B").AsEnumerable.Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' Shows the position counted from 1, e.g. "3  Of  10"; if nothing is selected it reads "0
        ' Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    ''' <summary>
    ''' Acts on the button's Name. Ok is set only when the position can move (Previous and Next stop
    ''' at the ends). It then leaves the old record, resets NewEdit and loads the selected UUID with
    ''' a full reset.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            Check_For_Edit("ACC_B", CInt(NumRec), NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
            ShowPosition()
            NewEdit = New_Edit(1)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    ''' <summary>
    ''' Right-click on a renamable label when Users_CheckL(0) is on. The label's Tag, its index into
    ''' TAccounts02, is stored in T_NumRec for EditLabel_Click.
    ''' </summary>
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown, Label12.MouseDown, Label17.MouseDown, Label24.MouseDown, Label26.MouseDown, Label21.MouseDown, Label29.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' An empty answer or Cancel changes nothing. The List update finds its rows by the old
    ''' caption, so it must run before TAccounts02 is overwritten; C_Labels then reapplies all
    ''' captions.
    ''' </summary>
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim S As String
        S = TAccounts02(T_NumRec)
        S = InputBox(LMessage(36), STitle, S)
        If S.Trim <> "" Then
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & Sql_Text(S.Trim) & "'", " Where [Number] = 2 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Sql_Text(S.Trim) & "', [Field_Caption2] = '" & Sql_Text(S.Trim) & "', [Def_Field_Caption2] = '" & Sql_Text(S.Trim) & "'", " Where [Table_Number] = 104 And [Field_Caption1] = '" & Sql_Text(TAccounts02(T_NumRec)) & "'")
            TAccounts02(T_NumRec) = S.Trim
            C_Labels()
        End If
    End Sub

End Class
