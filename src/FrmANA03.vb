''' <summary>
''' Edits one account record in table ACC_A: the record is picked by UUID, shown on the form, and
''' written back with an UPDATE by UUID. On load, Fill_Card reads the row. FillDataSetAndView loads
''' the UUIDs from the stored search query into Id_Number, and the four move buttons use that list
''' to step between records. The first edit after a load goes through SomethingChanged into Majed,
''' which turns on Save. S_Save validates the fields and uses Is_Older to check that the code is not
''' taken. It creates the row if needed, and when the code or name changed it rewrites references in
''' other tables. New, navigation and exit first offer to save pending edits, then read the shared
''' Ok flag to decide whether to go on.
''' </summary>
Public Class FrmANA03
    ''' <summary>
    ''' Shared result flag. S_Save and Is_Older set it, and the New, move and exit paths read it
    ''' after calling S_Save. The move handler also reuses it to mean "a move happened".
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' Mos starts at 1 and is recomputed by Fill_Card and SCode_TextChanged. SExit tells
    ''' Me_FormClosing whether Sub_Exit has already approved the close, so the user is not prompted
    ''' twice.
    ''' </summary>
    Private Mos As Byte = 1, SExit As Boolean
    ''' <summary>
    ''' DS is reused by Fill_Card, Is_Older and FillDataSetAndView, and each clears it after
    ''' reading. NewEdit comes from New_Edit or Check_For_Edit and decides in Majed whether Save may
    ''' be enabled.
    ''' </summary>
    Private DS As New DataSet, NewEdit As Boolean
    ''' <summary>
    ''' A NumRec of 0 means the record has no row yet, and S_Save then creates one with
    ''' Add_Empty_Rec. UUID selects the row for both loading and the UPDATE.
    ''' </summary>
    Private NumRec As Long = 0, UUID As String = ""
    Private TPay, TPayE As String
    ''' <summary>
    ''' Holds the UUIDs returned by the search query in query order. Its SelectedIndex is the
    ''' current position used by ShowPosition and the move buttons.
    ''' </summary>
    Private Id_Number As New ListBox()
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' LCode and LName hold the code and name as last loaded or saved. S_Save compares them with
    ''' the fields to decide whether other tables need the new code or name.
    ''' </summary>
    Private LCode, LName, NameR As String

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example ab'c
    ''' becomes ab''c.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Sets every caption from TAccounts04 and LCommand, so it must run after Read_TAccounts. It
    ''' runs again after EditLabel_Click renames a caption. Label17 takes index 29, out of sequence.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAccounts04(0) & " ..."
        Me.Label1.Text = TAccounts04(1) & " : "
        Me.Label5.Text = TAccounts04(2) & " : "
        Me.Label10.Text = TAccounts04(3) & " : "
        Me.Label4.Text = TAccounts04(4) & " : "
        Me.Label2.Text = TAccounts04(5) & " : "
        Me.Label3.Text = TAccounts04(6) & " : "
        Me.Label25.Text = TAccounts04(7) & " : "
        Me.Label13.Text = TAccounts04(8) & " : "
        Me.Label33.Text = TAccounts04(9) & " : "
        Me.Label7.Text = TAccounts04(10) & " : "
        Me.SP.Text = TAccounts04(11)
        Me.Label16.Text = TAccounts04(12) & " : "
        Me.Label8.Text = TAccounts04(13) & " : "
        Me.Label9.Text = TAccounts04(14) & " : "
        Me.Label24.Text = TAccounts04(15) & " : "
        Me.Label17.Text = TAccounts04(29) & " : "
        Me.GroupBox4.Text = " " & TAccounts04(16).ToString & " "
        Me.Label15.Text = TAccounts04(17)
        Me.Label20.Text = TAccounts04(18)
        Me.Label22.Text = TAccounts04(19)
        Me.Label23.Text = TAccounts04(20)
        Me.EditLabel.Text = LCommand(26)
        Me.CmdNew.Text = LCommand(2)
        Me.CmdSave.Text = LCommand(3)
        Me.CmdMove.Text = LCommand(27)
        Me.CmdExit.Text = LCommand(1)
        Me.CmdImage.Text = LCommand(65)
        ' Resets NewEdit whenever captions are rebuilt.
        NewEdit = New_Edit(5)
    End Sub

    ''' <summary>
    ''' When MR is True, the fields a new record would otherwise inherit are reset as well: money,
    ''' kind, parent code, payment type, price list and Mos. When MR is False (from CmdNew) they
    ''' keep their values, so the new record starts under the same parent. It then loads the row for
    ''' UUID, or prepares a new record when no row matches.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Under Resume Next, a missing column or a failed conversion leaves that control unchanged
        ' and the fill carries on.
        On Error Resume Next
        If MR Then
            Me.SMoney.Text = Users_Money
            Me.NameKh.Text = ""
            Me.Kind.Text = Users_PartName
            Me.CodeR.Text = ""
            TPay = ""
            TPayE = ""
            Me.SNameR.Text = ""
            Me.TSale.SelectedIndex = Users_SupPrice
            Mos = 1
        End If
        Me.Identity.Text = ""
        NameR = ""
        NumRec = 0
        Me.Discount.Text = 0
        Me.SP.Checked = Users_Check(19)
        Me.SCode.Text = ""
        Me.SName.Text = ""
        LCode = ""
        Me.Addr1.Text = ""
        Me.Addr2.Text = ""
        Me.Addr3.Text = ""
        Me.Addr6.Text = ""
        Me.Fax.Text = ""
        Me.Phone1.Text = ""
        Me.Phone2.Text = ""
        Me.Phone3.Text = ""
        Me.Note.Text = ""
        Me.Maden.Text = 0
        Me.SRased.Text = ""
        Me.Daen.Text = 0
        Me.Rased.Text = 0
        Me.NameKhE.Text = ""
        LName = ""
        ' In history mode the whole ACC_A table is read from the history store without the UUID
        ' filter, so the first row returned is the one shown.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM ACC_A Where UUID = '" & UUID & "'", "ACC_A", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        End If
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Mos = DS.Tables("ACC_A").Rows(0).Item("Mos").ToString
            LCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            LName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            NameR = DS.Tables("ACC_A").Rows(0).Item("NameR").ToString
            ' A nonzero Number marks an existing record. Majed and S_Save test NumRec against 0.
            NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            Me.SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Me.SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Me.Addr6.Text = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
            Me.CodeR.Text = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            Me.Kind.Text = DS.Tables("ACC_A").Rows(0).Item("Kind").ToString
            Me.NameKh.Text = DS.Tables("ACC_A").Rows(0).Item("NameKh").ToString
            Me.NameKhE.Text = DS.Tables("ACC_A").Rows(0).Item("NameKhE").ToString
            Me.Identity.Text = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
            Me.SMoney.Text = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
            ' The column text is converted to Boolean on assignment, so "True" or "False" sets the
            ' check box.
            Me.SP.Checked = DS.Tables("ACC_A").Rows(0).Item("SP").ToString
            Me.Maden.Text = DS.Tables("ACC_A").Rows(0).Item("Maden").ToString
            Me.Daen.Text = DS.Tables("ACC_A").Rows(0).Item("Daen").ToString
            Me.Rased.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString
            Me.SRased.Text = DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            Me.Note.Text = DS.Tables("ACC_A").Rows(0).Item("Note").ToString
            Me.Phone1.Text = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString
            Me.Phone2.Text = DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString
            Me.Phone3.Text = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
            Me.Fax.Text = DS.Tables("ACC_A").Rows(0).Item("Fax").ToString
            Me.Addr1.Text = DS.Tables("ACC_A").Rows(0).Item("Addr1").ToString
            Me.Addr2.Text = DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString
            Me.Addr3.Text = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
            Me.TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
            Me.Discount.Text = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
            TPay = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
            TPayE = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
            Me.Text = TAccounts04(21) & " " & Mos & " / " & DS.Tables("ACC_A").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_A").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' Setting CodeR and then SCode raises SCode_TextChanged whenever the text really
            ' changes. That handler recomputes SNameR and Mos, so its Mos can replace the
            ' increment below.
            Me.CodeR.Text = tCodeR
            Mos = Mos + 1
            Me.SCode.Text = Read_SCode(tCodeR, "3", Me.SMoney.Text, "2", False, "ACC_A")
        End If
        ' The result replaces NewEdit, which Majed then uses to gate Save for this record.
        NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
        DS.Clear()
        ' Assigning the controls above raises SomethingChanged once the handlers are attached, so
        ' the flag is reset here or every load would look edited.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Recomputes which buttons and fields are enabled or visible from IsChanged, NewEdit,
    ''' OpenHistory, NumRec and the user permission flags. It is called after each load, after each
    ''' save and on the first edit.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = (Users_EmpChk(63) And Not OpenHistory)
        ' Move only applies to a record that already has a row.
        If NumRec > 0 Then CmdMove.Enabled = (Users_CheckL(153) And Not OpenHistory) Else CmdMove.Enabled = False
        Me.Maden.Visible = Users_EmpChk(66)
        Me.Daen.Visible = Users_EmpChk(66)
        Me.Rased.Visible = Users_EmpChk(66)
        Me.SRased.Visible = Users_EmpChk(66)
        Me.SP.Visible = Users_EmpChk(67)
        Me.Kind.Enabled = Users_EmpChk(70)
        ' Without Users_CheckL(0) the code fields stay locked, even when Kind was just enabled
        ' above.
        If Not Users_CheckL(0) Then
            Kind.Enabled = False
            SCode.Enabled = False
            CodeR.Enabled = False
        End If
        ' The image form is keyed by the saved record's UUID and code, so it stays off until a row
        ' exists.
        If NumRec = 0 Then CmdImage.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no row has this code or the row that has it is the current record, and
    ''' to False otherwise. For example, with NumRec 12 and the code found on Number 15, Ok becomes
    ''' False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("ACC_A").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("ACC_A").Rows(0).Item("Number").ToString <> NumRec Then
            Ok = False
        End If
        DS.Tables("ACC_A").Clear()
    End Sub

    ''' <summary>
    ''' On return, Ok tells callers whether the save went through: it is False after a sync block, a
    ''' failed validation, a duplicate code or a write error.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Me.SCode.Text = Me.SCode.Text.Trim
        Open_Net()
        ' A blank code is generated under CodeR, or under tCodeR when CodeR is blank too.
        If Me.SCode.Text = "" And Me.CodeR.Text = "" Then
            Me.SCode.Text = Read_SCode(tCodeR, "", "", "2", False, "ACC_A")
        ElseIf Me.SCode.Text = "" And Me.CodeR.Text <> "" Then
            Me.SCode.Text = Read_SCode(Me.CodeR.Text, "", "", "2", False, "ACC_A")
        End If
        ' Fields are checked in order: name, money, then SNameR. SNameR is filled only when
        ' SCode_TextChanged finds a valid parent for the code, so the focus goes to CodeR instead.
        If Me.SName.Text.Trim = "" Then
            MsgBox(LMessage(73), 48 + 0, STitle)
            Me.SName.Focus()
            Ok = False
        ElseIf Me.SMoney.Text = "" Then
            MsgBox(LMessage(49), 48 + 0, STitle)
            Me.SMoney.Focus()
            Ok = False
        ElseIf Me.SNameR.Text = "" Then
            MsgBox(LMessage(70), 48 + 0, STitle)
            Me.CodeR.Focus()
            Ok = False
        Else
            Call Is_Older()
            If Ok Then
                Last_UUID_History = UUID
                History_Check(9, Me.SCode.Text, "", Me.SName.Text)
                ' Clears any earlier error so the error test after the writes reflects only these
                ' statements, which run under Resume Next.
                Err.Clear()
                ' A new record first gets an empty row, and its Number, so that the UPDATE by UUID
                ' below has a row to fill.
                If NumRec = 0 Then
                    History_Check(8, Me.SCode.Text, "", Me.SName.Text)
                    NumRec = Add_Empty_Rec(10, "ACC_A", 0, Me.SCode.Text, "", UUID)
                End If
                ' NameR falls back to the record's own name when it is blank or differs from
                ' SNameR. For example, with NameR "" and SName "Main", NameR becomes "Main".
                If NameR = "" Then NameR = Me.SName.Text
                If NameR <> Me.SNameR.Text Then NameR = Me.SName.Text
                ' Uses the default payment-type pair when the record has none.
                If TPay = "" Then
                    TPay = PaymentType1(5)
                    TPayE = PaymentType2(5)
                End If
                ' Writes every field in one UPDATE matched by UUID. Discount goes through Val, so
                ' non-numeric text is stored as 0. TSaleE comes from UnitPrice2 at the selected
                ' price index plus one.
                DataUpDate("ACC_A", "[Mos] = " & Mos & ", [Code] = '" & SqlText(Me.SCode.Text) & "', [Name] = '" & SqlText(Me.SName.Text.Trim) & "', [CodeR] = '" & SqlText(Me.CodeR.Text.Trim) & "', [NameR] = '" & SqlText(NameR.Trim) & "', [NameKh] = '" & SqlText(Me.NameKh.Text.Trim) & "', [NameKhE] = '" & SqlText(Me.NameKhE.Text.Trim) & "', [Identity] = '" & SqlText(Me.Identity.Text.Trim) & "', [Kind] = '" & SqlText(Me.Kind.Text.Trim) & "', [NoName] = " & Change_To_String(False) & ", [SNoName] = '3', [SNoNameE] = '2', [Money] = '" & SqlText(Me.SMoney.Text.Trim) & "', [Note] = '" & SqlText(Me.Note.Text.Trim) & "', [Phone1] = '" & SqlText(Me.Phone1.Text.Trim) & "', [Phone2] = '" & SqlText(Me.Phone2.Text.Trim) & "', [Phone3] = '" & SqlText(Me.Phone3.Text.Trim) & "', [Fax] = '" & SqlText(Me.Fax.Text.Trim) & "', [Addr1] = '" & SqlText(Me.Addr1.Text.Trim) & "', [Addr2] = '" & SqlText(Me.Addr2.Text.Trim) & "', [Addr3] = '" & SqlText(Me.Addr3.Text.Trim) & "', [Addr6] = '" & SqlText(Me.Addr6.Text.Trim) & "', [TSale] = '" & SqlText(Me.TSale.Text.Trim) & "', [TSaleE] = '" & UnitPrice2(Me.TSale.SelectedIndex + 1) & "', [TPay] = '" & TPay & "', [TPayE] = '" & TPayE & "', [Discount] = " & Val(Me.Discount.Text) & ", [SP] = " & Change_To_String(Me.SP.Checked) & ", [Tools] = " & Change_To_String(False) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", Me.SCode.Text, "", 0, False)
                ' Applies only to a record that already had a code. A code change updates
                ' code-only references in ACC_B, ACC_S, ACC_T and Stock_D. A code or name change
                ' updates ACC_E, ACC_K, Stock_F and Stock_L, which store the name as well.
                If LCode <> "" And (LCode <> Me.SCode.Text Or LName <> Me.SName.Text) Then
                    If LCode <> Me.SCode.Text Then
                        DataUpDate("ACC_B", "[RMoney] = '" & SqlText(Me.SCode.Text) & "'", " Where [RMoney] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_S", "[Code1] = '" & SqlText(Me.SCode.Text) & "'", " Where [Code1] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_S", "[Code2] = '" & SqlText(Me.SCode.Text) & "'", " Where [Code2] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        ' Only ACC_T rows with T_UUID '0' and one of the listed Num and Amount
                        ' combinations have Note changed; all other rows keep the old code.
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 111 And [Amount] >= 0 And [Amount] <= 6")
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And (([Num] >= 105 And [Num] <= 114) Or ([Num] >= 218 And [Num] <= 219) Or ([Num] >= 229 And [Num] <= 231)) And [Amount] >= 7 And [Amount] <= 8")
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 107 And [Amount] >= 16 And [Amount] <= 19")
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 23 And [Amount] <= 37")
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] = 105 And [Amount] >= 39 And [Amount] <= 43")
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >= 132 And [Num] <= 134 And [Amount] >= 39 And [Amount] <= 43")
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 106 And [Amount] >= 44 And [Amount] <= 50")
                        UpDateData("ACC_T", "[Note] = '" & SqlText(Me.SCode.Text) & "'", " Where [Note] = '" & SqlText(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 51 And [Amount] <= 52")
                        DataUpDate("Stock_D", "[CodeA] = '" & SqlText(Me.SCode.Text) & "'", " Where [CodeA] = '" & SqlText(LCode) & "'", "", "", 0, False)
                    End If
                    If LCode <> Me.SCode.Text Or LName <> Me.SName.Text Then
                        DataUpDate("ACC_E", "[Code] = '" & SqlText(Me.SCode.Text) & "', [Name] = '" & SqlText(Me.SName.Text.Trim) & "'", " Where [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code1] = '" & SqlText(Me.SCode.Text) & "', [Name1] = '" & SqlText(Me.SName.Text.Trim) & "'", " Where [Code1] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code2] = '" & SqlText(Me.SCode.Text) & "', [Name2] = '" & SqlText(Me.SName.Text.Trim) & "'", " Where [Code2] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code3] = '" & SqlText(Me.SCode.Text) & "', [Name3] = '" & SqlText(Me.SName.Text.Trim) & "'", " Where [Code3] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_F", "[Code] = '" & SqlText(Me.SCode.Text) & "', [Name] = '" & SqlText(Me.SName.Text.Trim) & "'", " Where [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_L", "[Code] = '" & SqlText(Me.SCode.Text) & "', [Name] = '" & SqlText(Me.SName.Text.Trim) & "'", " Where [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                    End If
                End If
                ' Any failed write above leaves Err set. The save then reports the error, closes
                ' the connection and returns with Ok False, without marking the form saved.
                If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, 16 + 0, STitle) : Close_Net() : Exit Sub
                Is_Save(5) = True
                Me.SCode.Focus()
                ' The new values become the baseline, so the next save cascades only further
                ' changes.
                LCode = SCode.Text
                LName = SName.Text
                IsChanged = False
                Majed()
            Else
                ' The code belongs to another record: the user is warned and a fresh code under
                ' CodeR is proposed.
                MsgBox(LMessage(74), 48 + 0, STitle)
                Me.SCode.Focus()
                Ok = False
                Me.SCode.Text = Read_SCode(Me.CodeR.Text, "3", "", "2", False, "ACC_A")
            End If
        End If
        Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' OkCancel plus AbortRetryIgnore adds up to YesNoCancel. Cancel stops the command, Yes
            ' saves first, and No drops the edits. T_NumRec is reused to hold the answer.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then Call S_Save()
        End If
        If Ok Then
            ' Check_For_Edit is called with False for the record being left. tCodeR keeps the
            ' current parent, and clearing UUID makes Fill_Card find no row and prepare a new
            ' record.
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            NewEdit = True
            tCodeR = Me.CodeR.Text
            UUID = ""
            Fill_Card(False)
            Me.SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        ' The code is handed over through tCode. The form opens modeless when Users_Check(10) is
        ' set and modal otherwise.
        Dim SF As New FrmAAA11
        tCode = Me.SCode.Text
        If Users_Check(10) Then
            SF.Show(Me)
        Else
            SF.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec <> 0 Then
            Dim SF As New FrmDocA
            History_Check(186, SCode.Text, "", SName.Text)
            ' The document form receives its context through the globals tNoInv, tTPay and T_UUID,
            ' so they are set before it opens.
            tNoInv = ""
            tTPay = Me.SCode.Text
            T_UUID = UUID
            SF.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' SExit takes the value of Ok, so the form closes only when the save succeeded or no save was
    ''' chosen; answering No leaves Ok True and the edits are dropped.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Resetting SExit makes Sub_Exit decide. Once it approves, Me.Close reaches FormClosing
        ' with SExit True and no second prompt.
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Esc exits, F9 starts a new record and F10 saves. Alt underlines the five labels whose
        ' captions can be renamed by right-click.
        If e.KeyCode = Keys.Escape Then CmdExit.PerformClick() : Exit Sub
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then CmdNew.PerformClick() : Exit Sub
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then CmdSave.PerformClick() : Exit Sub
        If e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Me.Label10.Font = New Font(Me.Label10.Font, FontStyle.Underline)
            Me.Label3.Font = New Font(Me.Label3.Font, FontStyle.Underline)
            Me.Label7.Font = New Font(Me.Label7.Font, FontStyle.Underline)
            Me.Label17.Font = New Font(Me.Label17.Font, FontStyle.Underline)
            Me.Label24.Font = New Font(Me.Label24.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captions need the text table read first. The combos are filled before Fill_Card so its
        ' Kind and price selections exist. Change handlers are attached only after the first fill,
        ' so loading is not counted as an edit.
        Call Read_TAccounts(4)
        Call C_Labels()
        Call Read_TSale(Me.TSale, True)
        Call Read_SMoney(Me.SMoney)
        Call Read_Text(Me.NameKh, "ACC_A", "NameKh")
        Call Read_PartName(Me.Kind, "ACC_A", "Kind")
        UUID = T_UUID
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' GetAllControls is used so that controls inside containers are hooked as well.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler DirectCast(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler DirectCast(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler DirectCast(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not pass through Sub_Exit, such as the title-bar button, is routed
        ' through its prompt and cancelled unless approved. An approved close calls Check_For_Edit
        ' with False for the current record.
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first edit after a load or save calls Majed; later edits skip it.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the parent name and Mos when CodeR, SCode or SName changes. For example, with
    ''' CodeR "12" whose row has NoName true and SCode "1205", the prefix "12" matches and the
    ''' length 4 exceeds 2. SNameR then takes the parent's name and Mos the parent's Mos plus one.
    ''' SCode "12" or "1305" gives a blank SNameR and Mos 1.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodeR.TextChanged, SCode.TextChanged, SName.TextChanged
        On Error Resume Next
        ' A local dataset is used because this handler fires while Fill_Card is still reading the
        ' shared DS, which clearing it here would empty.
        Dim DS As New DataSet
        If Me.SCode.Text <> "" And Me.CodeR.Text <> "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & SqlText(Me.CodeR.Text) & "'", "ACC_A", DS)
            Dim Ee As String = Mid(Me.SCode.Text, 1, Len(Me.CodeR.Text))
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' NoName is converted from its text to Boolean inside the test.
                If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = Me.CodeR.Text And DS.Tables("ACC_A").Rows(0).Item("NoName").ToString And Len(Me.SCode.Text) > Len(Me.CodeR.Text) And Ee = Me.CodeR.Text Then
                    Me.SNameR.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    Mos = Val(DS.Tables("ACC_A").Rows(0).Item("Mos").ToString) + 1
                    Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    Me.SNameR.Text = ""
                    Mos = 1
                    Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                Me.SNameR.Text = ""
                Mos = 1
                Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            DS.Clear()
        Else
            Me.SNameR.Text = ""
            Mos = 1
            Me.Text = TAccounts04(21) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Without a UUID or a stored search query there is nothing to step through, so the
        ' navigation panel is hidden.
        If UUID <> "" And Not GSearch(2) = "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(2), "ACC_A", DS)
            Me.Id_Number.Items.AddRange((From row In DS.Tables("ACC_A") Select row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and returns -1 when nothing matches, which ShowPosition
            ' then shows as "0  Of  n".
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            Me.FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, index 2 in a list of 10 shows "3  Of  10".
        Me.SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & CStr(Id_Number.Items.Count)
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons and picks the action from sender.Name. Previous at the
    ''' first item or Next at the last leaves Ok False, so nothing reloads.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click, MoveLast.Click, MovePrevious.Click, MoveFirst.Click
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Answer As Integer = MsgBox(LMessage(18), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Not Ok Then Exit Sub
        End If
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
            ' The record being left is passed to Check_For_Edit first. The selected list text
            ' becomes the new UUID, which is reloaded with a full reset.
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            ShowPosition()
            NewEdit = New_Edit(5)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown, Label7.MouseDown, Label3.MouseDown, Label24.MouseDown, Label17.MouseDown
        ' Each label's Tag is the TAccounts04 index of its caption. It is kept in T_NumRec for
        ' EditLabel_Click before the context menu opens.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        ' Blank input changes nothing. The List update matches on the old caption, so it must run
        ' before TAccounts04 is overwritten; the Accounts column is chosen by xLang.
        Dim X_f As String = TAccounts04(T_NumRec)
        X_f = InputBox(LMessage(36), STitle, X_f)
        If Not X_f.Trim = "" Then
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & SqlText(X_f.Trim) & "'", " Where [Number] = 4 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlText(X_f.Trim) & "', [Field_Caption2] = '" & SqlText(X_f.Trim) & "', [Def_Field_Caption2] = '" & SqlText(X_f.Trim) & "'", " Where [Table_Number] = 3 And [Field_Caption1] = '" & SqlText(TAccounts04(T_NumRec)) & "'")
            TAccounts04(T_NumRec) = X_f.Trim
            Call C_Labels()
        End If
    End Sub

End Class
