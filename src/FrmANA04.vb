' Edits one ACC_B record, selected by UUID, and lets the user move through a list of such records.
' Me_Load takes the UUID from T_UUID, fills the controls through Fill_Card, and builds a hidden
' UUID list for the navigation buttons. Change events set IsChanged, and Majed then recomputes
' which buttons are enabled. S_Save checks the input and calls Is_Older to test for duplicates. It
' then writes the row back by UUID and, when the code or name changed, carries the change into
' related tables. All queries share DS and clear it after use, while the Ok flag carries the save
' outcome back to CmdNew, Sub_Exit and CmdVAT.
Imports System.Data.OleDb

Public Class FrmANA04
    ''' <summary>
    ''' Level number shown in the title bar. It is 1 for a card without a parent, and otherwise
    ''' comes from the stored row or from the parent's Mos plus one.
    ''' </summary>
    Dim Mos As Byte = 1
    ''' <summary>
    ''' Set by Sub_Exit; while it is False, Me_FormClosing cancels the close.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' One DataSet reused by almost every query here; each reader clears its table afterwards so
    ''' the next query starts from an empty table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Editability flag from New_Edit/Check_For_Edit; Majed enables Save only when this is True and
    ''' something has changed.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded row; 0 means the card is not yet stored, so S_Save adds an empty row
    ''' first and Move/Image stay disabled.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Key used both to load the row and as the WHERE condition of the save; an empty value makes
    ''' Fill_Card take the new-record path.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Hidden ListBox holding the UUIDs of the search result; its SelectedIndex is the current
    ''' navigation position.
    ''' </summary>
    Dim Id_Number As New ListBox
    Dim IsChanged As Boolean = False ' used to determine if changes have been made
    ''' <summary>
    ''' Code and name as last loaded or saved; S_Save compares them with the current fields to
    ''' decide which related rows to rewrite.
    ''' </summary>
    Dim LCode As String
    Dim LName As String
    ''' <summary>
    ''' Second balance-type text that has no control; it is set with SRased in FRased_TextChanged
    ''' and written back on save.
    ''' </summary>
    Dim SRasedE As String

    ''' <summary>
    ''' Results of Is_Older for code, Nationality and Identity uniqueness; Ok also reports whether
    ''' S_Save succeeded.
    ''' </summary>
    Dim Ok As Boolean
    Dim Oky1 As Boolean
    Dim Oky2 As Boolean
    ''' <summary>
    ''' NoName value as stored in the database, kept apart from the option buttons so S_Save can see
    ''' whether the user switched it.
    ''' </summary>
    Dim LNoName As Boolean

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, e.g. O'Hara
    ''' becomes O''Hara; Nothing yields an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Applies captions from TAccounts02 (indices 0–26) and LCommand; EditLabel_Click calls it
    ''' again after renaming a caption.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts02(0) + " ..."
        Label1.Text = TAccounts02(1) + " : "
        Label5.Text = TAccounts02(2) + " : "
        Label19.Text = TAccounts02(3) + " : "
        Label3.Text = TAccounts02(4) + " : "
        Option1.Text = TAccounts02(5)
        Option2.Text = TAccounts02(6)
        Label2.Text = TAccounts02(7) + " : "
        Label13.Text = TAccounts02(8) + " : "
        Label14.Text = TAccounts02(9) + " : "
        Label12.Text = TAccounts02(10) + " : "
        Label17.Text = TAccounts02(11) + " : "
        Label7.Text = TAccounts02(12) + " : "
        SP.Text = TAccounts02(13)
        Label16.Text = TAccounts02(14) + " : "
        Label8.Text = TAccounts02(15) + " : "
        Label9.Text = TAccounts02(16) + " : "
        Label26.Text = TAccounts02(17) + " : "
        Label21.Text = TAccounts02(18) + " : "
        Label29.Text = TAccounts02(19) + " : "
        Label24.Text = TAccounts02(20) + " : "
        GroupBox4.Text = " " + TAccounts02(21) + " "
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
        ' Loading captions also resets editability, so C_Labels must run before Fill_Card
        ' recomputes NewEdit.
        NewEdit = New_Edit(1)
    End Sub

    ''' <summary>
    ''' MR True clears every field, including parent, currency, area and option buttons; MR False
    ''' (from CmdNew) keeps those so the new card inherits them.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        ' Any failing line, such as a conversion of an empty column, is skipped silently and the
        ' previous control value stays.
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
        LNoName = 0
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
        ' In history mode the query has no UUID filter, so the card shows the first row of the
        ' history table.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM ACC_B Where UUID = '" & SqlText(UUID) & "'", "ACC_B", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_B", "ACC_B", DS)
        End If

        If DS.Tables("ACC_B").Rows.Count > 0 Then
            ' Mos is a Byte, so the column text is converted implicitly; a value outside 0–255
            ' fails and the line is skipped.
            Mos = DS.Tables("ACC_B").Rows(0)("Mos").ToString
            LCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
            LName = DS.Tables("ACC_B").Rows(0)("Name").ToString
            NumRec = DS.Tables("ACC_B").Rows(0)("Number").ToString
            SName.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            LNoName = DS.Tables("ACC_B").Rows(0)("NoName").ToString
            ' The stored NoName text is compared with a Boolean, so "True" selects Option1 and
            ' anything else selects Option2.
            If DS.Tables("ACC_B").Rows(0)("NoName").ToString = True Then
                Option1.Checked = True
                Option2.Checked = False
            Else
                Option2.Checked = True
                Option1.Checked = False
            End If

            CodeR.Text = DS.Tables("ACC_B").Rows(0)("CodeR").ToString
            Addr6.Text = DS.Tables("ACC_B").Rows(0)("Addr6").ToString
            KindR.Text = DS.Tables("ACC_B").Rows(0)("KindR").ToString
            RMoney.Text = DS.Tables("ACC_B").Rows(0)("RMoney").ToString
            Nationality.Text = DS.Tables("ACC_B").Rows(0)("Nationality").ToString
            SMoney.Text = DS.Tables("ACC_B").Rows(0)("Money").ToString
            Identity.Text = DS.Tables("ACC_B").Rows(0)("Identity").ToString
            Addr1.Text = DS.Tables("ACC_B").Rows(0)("Addr1").ToString
            Addr2.Text = DS.Tables("ACC_B").Rows(0)("Addr2").ToString
            Addr3.Text = DS.Tables("ACC_B").Rows(0)("Addr3").ToString
            Addr4.Text = DS.Tables("ACC_B").Rows(0)("Addr4").ToString
            Addr5.Text = DS.Tables("ACC_B").Rows(0)("Addr5").ToString
            Phone1.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
            Fax.Text = DS.Tables("ACC_B").Rows(0)("Fax").ToString
            Maden.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
            Daen.Text = DS.Tables("ACC_B").Rows(0)("Daen").ToString
            FRased.Text = DS.Tables("ACC_B").Rows(0)("FRased").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0)("Rased").ToString
            SRased.Text = DS.Tables("ACC_B").Rows(0)("SRased").ToString
            SRasedE = DS.Tables("ACC_B").Rows(0)("SRasedE").ToString
            Note.Text = DS.Tables("ACC_B").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("ACC_B").Rows(0)("SP").ToString

            ' Title shows the level, the user who last saved and the saved LastDate formatted with
            ' R_Date.
            Me.Text = TAccounts02(27) & " " & Mos & " / " & DS.Tables("ACC_B").Rows(0)("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0)("LastDate").ToString), R_Date)
        Else
            CodeR.Text = tCodeR
            ' Increments whatever value the clearing steps and the SCode_TextChanged handler
            ' (fired by the CodeR assignment) left in Mos.
            Mos += 1
            SCode.Text = Read_SCode(tCodeR, "", SMoney.Text, "", Option1.Checked, "ACC_B")
        End If
        ' Check_For_Edit is called with True for the record now shown, and its result becomes
        ' NewEdit.
        NewEdit = Check_For_Edit("ACC_B", NumRec, NewEdit, True, Now.Date, "", 0, False, Addr6.Text, True)
        DS.Clear()
        ' The clearing and loading above fire TextChanged handlers that set IsChanged, so it is
        ' reset here to start the card unchanged.
        IsChanged = False
        Majed()
        ' A Tag of 1 pre-fills the name and Phone3 from tColor/tMensure and marks the card changed
        ' so Save is available at once.
        If Val(Tag) = 1 Then
            SName.Text = tColor
            Phone3.Text = tMensure
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes enabled and visible states from IsChanged, NewEdit, the permission checks and
    ''' OpenHistory; it is called after every load, save and first change.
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

        ' Enabled whenever history mode is off; the NumRec check at the end then disables it for
        ' unsaved cards.
        CmdImage.Enabled = 1 And Not OpenHistory

        CmdNew.Enabled = Users_EmpChk(73) And Not OpenHistory

        ' Moving needs a stored record, because FrmAAA12 receives the saved code.
        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153) And Not OpenHistory
        Else
            CmdMove.Enabled = False
        End If

        ' Check 76 governs all five balance fields together.
        Maden.Visible = Users_EmpChk(76)
        Daen.Visible = Users_EmpChk(76)
        Rased.Visible = Users_EmpChk(76)
        SRased.Visible = Users_EmpChk(76)
        FRased.Visible = Users_EmpChk(76)

        SP.Visible = Users_EmpChk(77)

        Addr6.Enabled = Users_EmpChk(80)

        ' Without Users_CheckL(0) the code, parent and area fields stay locked even if check 80
        ' enabled Addr6.
        If Users_CheckL(0) = False Then
            Addr6.Enabled = False
            SCode.Enabled = False
            CodeR.Enabled = False
        End If

        If NumRec = 0 Then CmdImage.Enabled = False

    End Sub

    ''' <summary>
    ''' Checks in turn that the code, Nationality and Identity are not used by another row. A value
    ''' passes when no row matches or when the first matching row's Number equals NumRec. Example:
    ''' code "101" already on Number 7 while NumRec is 0 gives Ok = 0.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Flags start True so that checks skipped below count as passed.
        Ok = True
        Oky1 = True
        Oky2 = True

        Read_To_DataSet("Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count = 0 Then
            Ok = 1
        Else
            If DS.Tables("ACC_B").Rows(0)("Number").ToString = NumRec Then
                Ok = 1
            End If
            If Not DS.Tables("ACC_B").Rows(0)("Number").ToString = NumRec Then
                Ok = 0
            End If
        End If
        DS.Tables("ACC_B").Clear()

        ' Nationality is checked only when the code passed and the field is filled.
        If Ok And Not Nationality.Text = "" Then
            Read_To_DataSet("Select [Number] From [ACC_B] Where [Nationality] = '" & SqlText(Nationality.Text) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                Oky1 = 1
            Else
                If DS.Tables("ACC_B").Rows(0)("Number").ToString = NumRec Then
                    Oky1 = 1
                End If
                If Not DS.Tables("ACC_B").Rows(0)("Number").ToString = NumRec Then
                    Oky1 = 0
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If

        ' Identity is checked only after both earlier checks passed, when it is filled and check
        ' 32 is on.
        If Ok And Oky1 And Not Identity.Text = "" And Users_Check(32) = True Then
            Read_To_DataSet("Select [Number] From [ACC_B] Where [Identity] = '" & SqlText(Identity.Text) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count = 0 Then
                Oky2 = 1
            Else
                If DS.Tables("ACC_B").Rows(0)("Number").ToString = NumRec Then
                    Oky2 = 1
                End If
                If Not DS.Tables("ACC_B").Rows(0)("Number").ToString = NumRec Then
                    Oky2 = 0
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Order of steps: sync guard, code generation, parent-reference check, input rules,
    ''' uniqueness, write, cascade, reset. Ok ends False on every rejected path and True on success
    ''' through Is_Older.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        ' Returns before Open_Net, so Close_Net is skipped on this path only.
        If Check_Sync(True) Then
            Ok = 0
            Exit Sub
        End If
        SCode.Text = SCode.Text.Trim
        Open_Net()
        ' An empty code is generated under CodeR, or under tCodeR when there is no parent either.
        If SCode.Text = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "", 0, "ACC_B")
        ElseIf SCode.Text = "" And CodeR.Text <> "" Then
            SCode.Text = Read_SCode(CodeR.Text, "", "", "", 0, "ACC_B")
        End If

        Dim CheckR As Boolean
        ' CheckR is True when other rows name the loaded code (LCode) as their parent in CodeR.
        Read_To_DataSet("SELECT * FROM ACC_B Where [CodeR] = '" & SqlText(LCode) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count = 0 Then
            CheckR = 0
        Else
            CheckR = 1
        End If
        DS.Tables("ACC_B").Clear()

        ' Only the first failing rule is reported; each failure focuses the related field and sets
        ' Ok to 0.
        If SName.Text.Trim = "" Then
            MsgBox(LMessage(57), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = 0
        ElseIf SMoney.Text = "" Then
            MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus()
            Ok = 0
        ElseIf Option2.Checked = True And CodeR.Text = "" Then
            MsgBox(LMessage(58), MsgBoxStyle.Exclamation, STitle)
            SNameR.Focus()
            Ok = 0
        ElseIf Not CodeR.Text = "" And SNameR.Text = "" Then
            MsgBox(LMessage(59), MsgBoxStyle.Exclamation, STitle)
            CodeR.Focus()
            Ok = 0
        ElseIf Option2.Checked = True And CheckR And LNoName = True Then
            MsgBox(LMessage(60), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = 0
        ElseIf Option1.Checked = True And LNoName = False And (Not Val(Maden.Text) = 0 Or Not Val(Daen.Text) = 0) Then
            MsgBox(LMessage(61), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = 0
        Else
            Is_Older()
            If Ok And Oky1 And Oky2 Then
                ' History entries are written before the data changes, using the current code and
                ' name.
                Last_UUID_History = UUID
                History_Check(12, SCode.Text, "", SName.Text)
                If NumRec = 0 Then
                    History_Check(11, SCode.Text, "", SName.Text)
                    ' The update below is keyed on UUID, so the empty row added here must carry
                    ' that UUID.
                    NumRec = Add_Empty_Rec(19, "ACC_B", 0, SCode.Text, "", UUID)
                End If
                ' When the currency account lookup found no name, the code is blanked so an
                ' unmatched code is not stored.
                If SRMoney.Text = "" Then
                    RMoney.Text = ""
                End If
                ' One UPDATE writes every field; numbers go through Val, Booleans through
                ' Change_To_String, and LastDate is today formatted with S_Date.
                DataUpDate("ACC_B", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text.Trim) & "', [CodeR] = '" & SqlText(CodeR.Text.Trim) & "', [KindR] = '" & SqlText(KindR.Text.Trim) & "', [Mos] = " & Mos & ", [SNoNameE] = '', [NoName] = " & Change_To_String(Option1.Checked) & ", [Nationality] = '" & SqlText(Nationality.Text.Trim) & "', [Money] = '" & SqlText(SMoney.Text.Trim) & "', [RMoney] = '" & SqlText(RMoney.Text.Trim) & "', [Identity] = '" & SqlText(Identity.Text.Trim) & "', [Rased] = " & Val(Rased.Text) & ", [SRased] = '" & SqlText(SRased.Text) & "', [SRasedE] = '" & SqlText(SRasedE) & "', [FRased] = " & Val(FRased.Text) & ", [Note] = '" & SqlText(Note.Text.Trim) & "', [Phone1] = '" & SqlText(Phone1.Text.Trim) & "', [Phone2] = '" & SqlText(Phone2.Text.Trim) & "', [Phone3] = '" & SqlText(Phone3.Text.Trim) & "', [Fax] = '" & SqlText(Fax.Text.Trim) & "', [Addr1] = '" & SqlText(Addr1.Text.Trim) & "', [Addr2] = '" & SqlText(Addr2.Text.Trim) & "', [Addr3] = '" & SqlText(Addr3.Text.Trim) & "', [Addr4] = '" & SqlText(Addr4.Text.Trim) & "', [Addr5] = '" & SqlText(Addr5.Text.Trim) & "', [Addr6] = '" & SqlText(Addr6.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(UUID) & "'", SCode.Text, "", 0, False)
                ' For a NoName record with children, their CodeR is moved from the old code to the
                ' current one.
                If Option1.Checked And CheckR = True And Not LCode = "" Then DataUpDate("ACC_B", "[CodeR] = '" & SqlText(SCode.Text) & "'", " Where [CodeR] = '" & SqlText(LCode) & "'", LCode, "", 0, False)

                ' Cascades run only for a record that was loaded (LCode non-empty) and whose code
                ' or name differs from the loaded values.
                If Not LCode = "" And (Not LCode = SCode.Text Or Not LName = SName.Text) Then
                    If Not LCode = SCode.Text Then
                        ' A code change is written into ACC_A KindE and into ACC_T Note rows
                        ' limited to the listed Num values, T_UUID '0' and the fixed NumDoc text.
                        DataUpDate("ACC_A", "[KindE] = '" & SqlText(SCode.Text) & "'", " Where [KindE] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        UpDateData("ACC_T", "[Note] = '" & SqlText(SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And ([Num] = 110 Or [Num] = 118 Or [Num] = 122 Or [Num] = 125 Or [Num] = 131 Or [Num] = 133 Or [Num] = 134 Or [Num] = 140) And [NumDoc] = 'مركز التكلفة'")
                    End If
                    If Not LCode = SCode.Text Or Not LName = SName.Text Then
                        ' Code and name are rewritten together in ACC_E, ACC_K, Stock_F and
                        ' Stock_L, matched on the old code.
                        DataUpDate("ACC_E", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text.Trim) & "'", " Where [CCode] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text.Trim) & "'", " Where [CCode] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_F", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text.Trim) & "'", " Where [CCode] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_L", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text.Trim) & "'", " Where [CCode] = '" & SqlText(LCode) & "'", "", "", 0, False)
                    End If
                End If

                Is_Save(1) = True
                SCode.Focus()
                ' Refreshing the baseline makes the next save compare against what was just
                ' written.
                LCode = SCode.Text
                LName = SName.Text

                IsChanged = False
                Majed()
            ElseIf Not Ok Then
                MsgBox(LMessage(62), MsgBoxStyle.Exclamation, STitle)
                SCode.Focus()
                Ok = 0
                ' After a duplicate code is reported, a fresh code is proposed under tCodeR.
                SCode.Text = Read_SCode(tCodeR, "", "", "", 0, "ACC_B")
            ElseIf Not Oky1 Then
                MsgBox(LMessage(63), MsgBoxStyle.Exclamation, STitle)
                Nationality.Focus()
                Ok = 0
            ElseIf Not Oky2 Then
                MsgBox("الرقم الضريبي المدخل موجود مسبقاً", MsgBoxStyle.Exclamation, STitle)
                Identity.Focus()
                Ok = 0
            End If
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' When unsaved changes exist and check 0 is on, the user is asked first: result 2 (Cancel)
    ''' stops, 6 (Yes) saves, and No continues and drops the edits.
    ''' </summary>
    Private Sub CmdNew_Click(sender As System.Object, e As System.EventArgs) Handles CmdNew.Click
        ' Preset so that No, or no prompt at all, proceeds; a failed save sets Ok to 0 and keeps
        ' the current card.
        Ok = 1
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If
        If Ok Then
            ' Check_For_Edit is called with False for the card being left.
            Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
            NewEdit = True
            ' The new card inherits the current parent; the empty UUID sends Fill_Card down its
            ' new-record path.
            tCodeR = CodeR.Text
            UUID = ""
            Fill_Card(0)
            SCode.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdMove_Click(sender As System.Object, e As System.EventArgs) Handles CmdMove.Click
        ' The code is handed over through tCode; check 10 chooses a modeless or a modal window.
        Dim FT As New FrmAAA12
        tCode = SCode.Text
        If Users_Check(10) Then
            FT.Show(Me)
        Else
            FT.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdImage_Click(sender As System.Object, e As System.EventArgs) Handles CmdImage.Click
        ' Document form works only for stored records and receives the code in tTPay and the key
        ' in T_UUID.
        If Not NumRec = 0 Then
            Dim frm As New FrmDocA
            History_Check(187, SCode.Text, "", SName.Text)
            tNoInv = ""
            tTPay = SCode.Text
            T_UUID = UUID
            frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Sub_Exit()
        ' Result 2 (Cancel) leaves SExit unchanged, so FormClosing cancels the close; No closes
        ' without saving because Ok is preset to 1.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Answer = 2 Then Exit Sub
            Ok = 1
            Cursor = Cursors.WaitCursor
            If Answer = 6 Then S_Save()
            Cursor = Cursors.Default
            ' A failed save leaves SExit False, so the form stays open.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = 1
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' Reset so that Sub_Exit decides again; the Close() inside it reaches FormClosing with
        ' SExit already set.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub CmdVAT_Click(sender As System.Object, e As System.EventArgs) Handles CmdVAT.Click
        ' Pending changes are saved first, and the VAT form opens only if that save succeeded.
        If CmdSave.Enabled Then
            S_Save()
            If Not Ok Then Exit Sub
        End If
        If Not NumRec = 0 And NewEdit Then
            Dim frm As New FrmAMA01
            History_Check(187, SCode.Text, "", SName.Text)
            tNoInv = ""
            tTPay = SCode.Text
            T_UUID = UUID
            ' The tax number goes in through Tag and comes back the same way; the assignment fires
            ' TextChanged and marks the card changed.
            frm.Tag = Identity.Text.Trim
            frm.RegistrationName.Text = SName.Text
            frm.ShowDialog(Me)
            Identity.Text = frm.Tag
        End If
    End Sub

    Private Sub Me_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(2)
        C_Labels()
        Read_SMoney(SMoney)
        Read_Ras(KindR, 0)
        Read_PartName(Addr6, "ACC_B", "Addr6")
        Read_Text(Addr4, "ACC_B", "Addr4")

        ' Load order matters: captions and lists first, then the record, then the navigation list,
        ' whose lookup needs UUID.
        UUID = T_UUID
        Fill_Card(1)
        FillDataSetAndView()
        ShowPosition()

        ' Handlers are attached after the first Fill_Card, so the initial load raises no change
        ' events; later loads rely on Fill_Card resetting IsChanged.
        For Each x In GetAllControls(Controls)
            If TypeOf x Is TextBox Then
                AddHandler DirectCast(x, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(x, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf x Is ComboBox Then
                AddHandler DirectCast(x, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(x, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(x, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf x Is CheckBox Then
                AddHandler DirectCast(x, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf x Is RadioButton Then
                AddHandler DirectCast(x, RadioButton).CheckedChanged, AddressOf SomethingChanged
            End If
            ' Controls whose AccessibleName is "K" also get the shared Field_KeyDown handler.
            If x.AccessibleName = "K" Then AddHandler x.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close not started by Sub_Exit (e.g. the window's close box) goes through the same save
        ' prompt.
        If Not SExit Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit = True Then
            ' Check_For_Edit is called with False once the close is confirmed.
            Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' Only the first change calls Majed; later changes leave the button state as it is.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Derives the parent from CodeR and SCode. Example: CodeR "12" names a NoName row with Mos 2,
    ''' and SCode "1205" starts with "12" and is longer, so SNameR shows that row's name and Mos
    ''' becomes 3. SCode "13" instead gives Mos 1 with an empty parent name.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles SCode.TextChanged, CodeR.TextChanged, SName.TextChanged
        On Error Resume Next
        ' A local DataSet keeps this lookup from disturbing DS while Fill_Card or S_Save is using
        ' it.
        Dim DS20 As New DataSet
        If Not SCode.Text = "" And Not CodeR.Text = "" Then
            Read_To_DataSet("Select * From [ACC_B] Where [Code] = '" & SqlText(CodeR.Text) & "'", "ACC_B", DS20)
            Dim Copy20 = Mid(SCode.Text, 1, Len(CodeR.Text))
            If DS20.Tables("ACC_B").Rows.Count > 0 Then
                If DS20.Tables("ACC_B").Rows(0)("Code").ToString = CodeR.Text And DS20.Tables("ACC_B").Rows(0)("NoName").ToString = True And Len(SCode.Text) > Len(CodeR.Text) And Copy20 = CodeR.Text Then
                    SNameR.Text = DS20.Tables("ACC_B").Rows(0)("Name").ToString
                    Mos = Val(DS20.Tables("ACC_B").Rows(0)("Mos").ToString) + 1
                    ' Title is rebuilt with the current user and today's date, as for a record
                    ' about to be saved.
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
            DS20.Clear()
        Else
            SNameR.Text = ""
            Mos = 1
            Me.Text = TAccounts02(27) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If

    End Sub

    ''' <summary>
    ''' Looks up the currency account name by code among ACC_A rows whose NoName is false; S_Save
    ''' blanks RMoney when this finds nothing.
    ''' </summary>
    Private Sub RMoney_TextChanged(sender As System.Object, e As System.EventArgs) Handles RMoney.TextChanged
        On Error Resume Next
        If Not RMoney.Text = "" Then
            ' DatabaseType 1 takes an unquoted Boolean literal, and any other type compares with
            ' the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(RMoney.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(RMoney.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SRMoney.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SRMoney.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SRMoney.Text = ""
        End If
    End Sub

    Private Sub FRased_TextChanged(sender As System.Object, e As System.EventArgs) Handles FRased.TextChanged
        ' Rased is |FRased + Maden − Daen| rounded to Users_Digits, and the sign picks the balance
        ' type. Example: 100 + 50 − 200 = −50 gives Rased 50 with type index 3, and 0 clears both
        ' texts. This recalculation runs only when FRased's text changes.
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRased.Text = BalanceType1(2)
            SRasedE = BalanceType2(2)
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRased.Text = BalanceType1(3)
            SRasedE = BalanceType2(3)
        Else
            Rased.Text = 0
            SRased.Text = ""
            SRasedE = ""
        End If
    End Sub

    Private Sub RMoney_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RMoney.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        ' F4 opens the account picker seeded with the current code and name; OK or Yes copies
        ' column 1 of the selected row into RMoney.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then
            Dim FT As New FrmALA01
            tCode = RMoney.Text
            tName = SRMoney.Text
            Dim Result As Integer = FT.ShowDialog(Me)
            If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Yes Then
                RMoney.Text = FT.DG(1, FT.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ' Will fill the DataSet
    Private Sub FillDataSetAndView()
        ' GSearch(3) holds the search query. Its UUIDs are kept in query order, and FindString
        ' locates the first entry starting with the current UUID. Without a UUID or a query the
        ' navigation panel is hidden.
        On Error Resume Next
        If Not UUID = "" And Not GSearch(3) = "" Then

            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(3), "ACC_B", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_B").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' SelectedIndex is −1 when nothing is selected, giving "0  Of  0" for an empty list.
        SFindText.Text = CInt(Id_Number.SelectedIndex + 1) & "  Of  " & CInt(Id_Number.Items.Count)
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    MoveNext.Click, MovePrevious.Click, MoveLast.Click, MoveFirst.Click
        ' First and Last always count as a move; Previous and Next move only inside the list
        ' bounds.
        Ok = 0
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = 1
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = 1
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = 1
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = 1
        End If
        If Ok Then
            ' Check_For_Edit is called with False for the card being left, then the card at the
            ' new position is reloaded with MR True; unsaved edits are not prompted for.
            Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
            ShowPosition()

            NewEdit = New_Edit(1)
            UUID = Id_Number.Text
            Fill_Card(1)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseDown, _
                Label17.MouseDown, Label9.MouseDown, Label26.MouseDown, Label21.MouseDown, Label29.MouseDown, Label24.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' The clicked label's Tag supplies the caption index that EditLabel_Click renames.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Saves a new caption for index T_NumRec into Accounts (Number 2, column by xLang) and into
    ''' List rows holding the old caption. The array is updated only after the List query has used
    ''' the old text, and then all captions are applied again.
    ''' </summary>
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim Name As String
        Name = TAccounts02(T_NumRec)
        Name = InputBox(LMessage(36), STitle, Name)
        If Not Name.Trim = "" Then
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & SqlText(Name.Trim) & "'", " Where [Number] = 2 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlText(Name.Trim) & "', [Field_Caption2] = '" & SqlText(Name.Trim) & "', [Def_Field_Caption2] = '" & SqlText(Name.Trim) & "'", " Where [Table_Number] = 4 And [Field_Caption1] = '" & SqlText(TAccounts02(T_NumRec)) & "'")
            TAccounts02(T_NumRec) = Name.Trim
            C_Labels()
        End If
    End Sub

End Class
