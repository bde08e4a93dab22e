''' <summary>
''' Edits one account card stored in the ACC_A table. Me_Load fills the captions and pick lists,
''' takes the record UUID from the shared T_UUID, and calls Fill_Card, which either copies that row
''' into the controls or prepares a new account under a parent code. Every edit control is wired to
''' SomethingChanged, which sets IsChanged and lets Majed enable saving according to NewEdit and the
''' user's permissions. S_Save checks the fields and runs Is_Older to reject a duplicate code,
''' Nationality or Identity, then writes the row back by UUID; if the code or name changed, it also
''' rewrites the matching references in other tables. Ok carries the save outcome back to CmdNew,
''' Sub_Exit and CmdVAT, SExit decides whether FormClosing lets the form close, and the navigation
''' buttons step through the UUIDs held in the hidden Id_Number list.
''' </summary>
Public Class FrmANA02

    ''' <summary>
    ''' Shared form state. Mos is the account level shown in the title. NumRec is the record number,
    ''' where 0 means the card has not been saved yet. UUID identifies the row that S_Save updates.
    ''' DS is reused by Fill_Card, Is_Older and FillDataSetAndView. Id_Number is an invisible list
    ''' of UUIDs used for navigation. Ok, Oky1 and Oky2 hold the results of the uniqueness checks,
    ''' and Ok also holds the result of a save.
    ''' </summary>
    Dim Mos As Byte = 1, SExit As Boolean, DS As New DataSet, NewEdit As Boolean, NumRec As Long = 0, UUID As String = "", Id_Number As New ListBox, Ok As Boolean, Oky1 As Boolean, Oky2 As Boolean

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil. Every text value that goes into a query on this form passes through here.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    Private Sub C_Labels()

        ' Captions come from the TAccounts03 indices 0 to 37 in a fixed order. EditLabel_Click
        ' rewrites one entry and calls this again, so the index a label reads from must match the
        ' Tag used by Me_MouseDown.
        Text = TAccounts03(0) & " ..."
        Label1.Text = TAccounts03(1) & " : "
        Label5.Text = TAccounts03(2) & " : "
        Label10.Text = TAccounts03(3) & " : "
        Label19.Text = TAccounts03(4) & " : "
        Label2.Text = TAccounts03(5) & " : "
        Label3.Text = TAccounts03(6) & " : "
        Label14.Text = TAccounts03(7) & " : "
        Label12.Text = TAccounts03(8) & " : "
        Label4.Text = TAccounts03(9) & " : "
        Label25.Text = TAccounts03(10) & " : "
        Label33.Text = TAccounts03(11) & " : "
        Label34.Text = TAccounts03(12) & " : "
        Option3.Text = TAccounts03(13)
        Option4.Text = TAccounts03(14)
        Label18.Text = TAccounts03(15) & " : "
        Label13.Text = TAccounts03(16) & " : "
        Label7.Text = TAccounts03(17) & " : "
        Label17.Text = TAccounts03(18) & " : "
        Label35.Text = TAccounts03(19) & " : "
        Label36.Text = TAccounts03(20) & " : "
        Label37.Text = TAccounts03(21) & " : "
        SP.Text = TAccounts03(22)
        Label16.Text = TAccounts03(23) & " : "
        Label8.Text = TAccounts03(24) & " : "
        Label9.Text = TAccounts03(25) & " : "
        Label26.Text = TAccounts03(26) & " : "
        Label21.Text = TAccounts03(27) & " : "
        Label29.Text = TAccounts03(28) & " : "
        Label31.Text = TAccounts03(29) & " : "
        Label11.Text = TAccounts03(30) & " : "
        Label24.Text = TAccounts03(31) & " : "
        GroupBox4.Text = " " & TAccounts03(32) & " "
        Label15.Text = TAccounts03(33)
        Label20.Text = TAccounts03(34)
        Label6.Text = TAccounts03(35)
        Label22.Text = TAccounts03(36)
        Label23.Text = TAccounts03(37)

        'Menu--------------------------------------------------
        EditLabel.Text = LCommand(26)
        'Buttom------------------------------------------------
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdMove.Text = LCommand(27)
        CmdExit.Text = LCommand(1)
        CmdPrice.Text = LCommand(34)
        CmdImage.Text = LCommand(65)
        '------------------------------------------------------
        ToolTip1.SetToolTip(Label11, LCommand(35))
        ' Seeds NewEdit with the edit permission for screen 4. Because EditLabel_Click re-runs
        ' C_Labels, renaming a caption also resets NewEdit.
        NewEdit = New_Edit(4)

    End Sub

    ''' <summary>
    ''' Loads the card named by UUID, or prepares a new one when no row matches. MR True also resets
    ''' the payment type, part name, currency, customer type and sale price to their defaults.
    ''' CmdNew passes False, so those choices carry over from the previous card to the new one.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)

        On Error Resume Next
        If MR Then
            'E-Invices
            TPay.SelectedIndex = 5
            Kind.Text = Users_PartName
            SMoney.Text = Users_Money
            RMoney.SelectedIndex = 0
            CodeR.Text = ""
            SNameR.Text = ""
            KindR.Text = ""
            'يتم جلب سعر البيع للزبون من الخيارات  /  عند إضافة زبون جديد
            TSale.SelectedIndex = Users_CusPrice
            NameKh.Text = ""
        End If

        ' Clears every field first, so a UUID with no matching row leaves a blank card rather than
        ' the previous record's values.
        SCode.Text = ""
        SName.Text = ""
        LCode = ""
        NumRec = 0
        Discount.Text = 0
        SDay.Text = ""
        Sol.Text = 0
        Option3.Checked = True
        Option4.Checked = False
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""
        Identity.Text = ""
        EMail.Text = ""
        Fax.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        Note.Text = ""
        Nationality.Text = ""
        Maden.Text = 0
        SRased.Text = ""
        Web.Text = ""
        PayPer.Text = 20
        SP.Checked = Users_Check(19)
        NameKhE.Text = ""
        LName = ""
        Daen.Text = 0
        Bak.Text = 0
        Rased.Text = 0
        NameR = ""
        ' In history mode the UUID filter is not applied and the whole history table is read, so
        ' the card shows whichever row comes first.
        If Not OpenHistory Then Read_To_DataSet("SELECT * FROM ACC_A Where UUID = '" & UUID & "'", "ACC_A", DS) Else Read_To_His_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)

        If DS.Tables("ACC_A").Rows.Count > 0 Then

            ' Only the first row is used. A UUID is expected to match at most one row.
            Mos = DS.Tables("ACC_A").Rows(0)("Mos").ToString()
            LCode = DS.Tables("ACC_A").Rows(0)("Code").ToString()
            LName = DS.Tables("ACC_A").Rows(0)("Name").ToString()
            NameR = DS.Tables("ACC_A").Rows(0)("NameR").ToString()
            NumRec = DS.Tables("ACC_A").Rows(0)("Number").ToString()
            SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString()
            SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString()
            Addr6.Text = DS.Tables("ACC_A").Rows(0)("Addr6").ToString()
            CodeR.Text = DS.Tables("ACC_A").Rows(0)("CodeR").ToString()
            Kind.Text = DS.Tables("ACC_A").Rows(0)("Kind").ToString()
            NameKh.Text = DS.Tables("ACC_A").Rows(0)("NameKh").ToString()
            KindR.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString()
            Nationality.Text = DS.Tables("ACC_A").Rows(0)("Nationality").ToString()
            Sol.Text = DS.Tables("ACC_A").Rows(0)("Sol").ToString()
            ' RMoney is stored as a list index, which is why it is restored through SelectedIndex
            ' instead of Text.
            RMoney.SelectedIndex = Val(DS.Tables("ACC_A").Rows(0)("RMoney").ToString())
            SMoney.Text = DS.Tables("ACC_A").Rows(0)("Money").ToString()
            NameKhE.Text = DS.Tables("ACC_A").Rows(0)("NameKhE").ToString()
            Identity.Text = DS.Tables("ACC_A").Rows(0)("Identity").ToString()
            'E-Invices
            TSale.Text = DS.Tables("ACC_A").Rows(0)("TSale").ToString()
            Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString()
            'E-Invices
            TPay.Text = DS.Tables("ACC_A").Rows(0)("TPay").ToString()
            SDay.Text = DS.Tables("ACC_A").Rows(0)("Day").ToString()
            PayPer.Text = DS.Tables("ACC_A").Rows(0)("PayPer").ToString()
            Addr1.Text = DS.Tables("ACC_A").Rows(0)("Addr1").ToString()
            Addr2.Text = DS.Tables("ACC_A").Rows(0)("Addr2").ToString()
            Addr3.Text = DS.Tables("ACC_A").Rows(0)("Addr3").ToString()
            Addr4.Text = DS.Tables("ACC_A").Rows(0)("Addr4").ToString()
            Addr5.Text = DS.Tables("ACC_A").Rows(0)("Addr5").ToString()
            Phone1.Text = DS.Tables("ACC_A").Rows(0)("Phone1").ToString()
            Phone2.Text = DS.Tables("ACC_A").Rows(0)("Phone2").ToString()
            Phone3.Text = DS.Tables("ACC_A").Rows(0)("Phone3").ToString()
            Fax.Text = DS.Tables("ACC_A").Rows(0)("Fax").ToString()
            EMail.Text = DS.Tables("ACC_A").Rows(0)("EMail").ToString()
            Web.Text = DS.Tables("ACC_A").Rows(0)("Web").ToString()
            Maden.Text = DS.Tables("ACC_A").Rows(0)("Maden").ToString()
            Daen.Text = DS.Tables("ACC_A").Rows(0)("Daen").ToString()
            Bak.Text = DS.Tables("ACC_A").Rows(0)("Bak").ToString()
            Rased.Text = DS.Tables("ACC_A").Rows(0)("Rased").ToString()
            SRased.Text = DS.Tables("ACC_A").Rows(0)("SRased").ToString()
            Note.Text = DS.Tables("ACC_A").Rows(0)("Note").ToString()
            ' SP and Gift are stored as text and converted implicitly to Boolean when assigned or
            ' tested.
            SP.Checked = DS.Tables("ACC_A").Rows(0)("SP").ToString()
            If DS.Tables("ACC_A").Rows(0)("Gift").ToString() Then
                Option4.Checked = True
                Option3.Checked = False
            Else
                Option3.Checked = True
                Option4.Checked = False
            End If
            ' The title is set after the code fields are filled. Those assignments fire
            ' SCode_TextChanged, which writes its own title, so this line is what makes the stored
            ' user name and last date the ones that remain.
            Text = TAccounts03(38) & " " & Mos & " / " & DS.Tables("ACC_A").Rows(0)("UserName").ToString() _
                   & " - " & Format(CDate(DS.Tables("ACC_A").Rows(0)("LastDate").ToString()), R_Date)
        Else
            ' New account: the parent code comes from tCodeR, which CmdNew sets to the previous
            ' card's CodeR. Assigning CodeR and then SCode fires SCode_TextChanged whenever the
            ' text actually changes, and that handler recomputes Mos from the parent account.
            CodeR.Text = tCodeR
            Mos = Mos + 1
            SCode.Text = Read_SCode(tCodeR, "3", SMoney.Text, "1", False, "ACC_A")
        End If
        ' Check_For_Edit is called with True when a card is opened. CmdNew, navigation and closing
        ' call it with False before leaving a card. Its result becomes NewEdit, which Majed uses
        ' to decide whether saving is allowed.
        NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
        DS.Clear()
        ' Filling the controls fires the change handlers added in Me_Load, so the flag is cleared
        ' afterward to keep a freshly loaded card from counting as edited.
        IsChanged = False
        Majed()
        ' A Tag of 1 means the caller supplied a name in tColor. The card is filled with it and
        ' marked as changed, so Save is enabled right away.
        If Val(Tag) = 1 Then
            SName.Text = tColor
            IsChanged = True
            Majed()
        End If

    End Sub

    ''' <summary>
    ''' Recomputes which buttons and fields are enabled or visible from IsChanged, NewEdit, NumRec,
    ''' OpenHistory and the user permission tables. It is called after loading, after the first
    ''' change and after a save.
    ''' </summary>
    Private Sub Majed()

        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        If Users_Check(32) Then CmdVAT.Visible = True Else CmdVAT.Visible = False
        CmdImage.Enabled = 1 And Not OpenHistory
        CmdNew.Enabled = True And Users_EmpChk(53) And Not OpenHistory
        ' Deleting prices and opening the movements screen need a saved record, so a card with
        ' NumRec 0 keeps both buttons off.
        If NumRec > 0 Then
            CmdPrice.Enabled = Users_CheckL(0) And Not OpenHistory
            CmdMove.Enabled = Users_CheckL(153) And Not OpenHistory
        Else
            CmdPrice.Enabled = False
            CmdMove.Enabled = False
        End If
        ' The balance fields Maden, Daen, Rased, SRased and Bak share permission 56, so they are
        ' shown or hidden together.
        Maden.Visible = Users_EmpChk(56)
        Daen.Visible = Users_EmpChk(56)
        Rased.Visible = Users_EmpChk(56)
        SRased.Visible = Users_EmpChk(56)
        Bak.Visible = Users_EmpChk(56)
        SP.Visible = Users_EmpChk(57)
        Kind.Enabled = Users_EmpChk(60)
        ' Without permission L(0), the code, parent code and part name stay locked even if
        ' Users_EmpChk(60) allowed Kind.
        If Not Users_CheckL(0) Then
            Kind.Enabled = False
            SCode.Enabled = False
            CodeR.Enabled = False
        End If

        If NumRec = 0 Then CmdImage.Enabled = False

    End Sub

    ''' <summary>
    ''' Runs up to three duplicate checks in sequence, each comparing the first matching row's
    ''' Number with NumRec. A match on the same Number is the card itself. For example, when record
    ''' 12 is being edited and code 1201 is found on Number 12, the check passes; found on Number
    ''' 15, it fails. All three flags start True, so any check that is skipped counts as passed.
    ''' </summary>
    Private Sub Is_Older()

        On Error Resume Next
        Ok = True
        Oky1 = True
        Oky2 = True
        Read_To_DataSet("Select [Number] From [ACC_A] Where [Code] = '" & Sql_Text(SCode.Text) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("ACC_A").Rows(0)("Number").ToString() = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_A").Rows(0)("Number").ToString() <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_A").Clear()
        ' The Nationality check runs only if the code check passed and Nationality is not empty.
        ' Empty values are never treated as duplicates.
        If Ok And Not Nationality.Text = "" Then
            Read_To_DataSet("Select [Number] From [ACC_A] Where [Nationality] = '" & Sql_Text(Nationality.Text) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count = 0 Then
                Oky1 = True
            Else
                If DS.Tables("ACC_A").Rows(0)("Number").ToString() = NumRec Then
                    Oky1 = True
                ElseIf DS.Tables("ACC_A").Rows(0)("Number").ToString() <> NumRec Then
                    Oky1 = False
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If
        ' The Identity check also requires Users_Check(32), the same option that shows the CmdVAT
        ' button.
        If Ok And Oky1 And Not Identity.Text = "" And Users_Check(32) Then
            Read_To_DataSet("Select [Number] From [ACC_A] Where [Identity] = '" & Sql_Text(Identity.Text) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count = 0 Then
                Oky2 = True
            Else
                If DS.Tables("ACC_A").Rows(0)("Number").ToString() = NumRec Then
                    Oky2 = True
                ElseIf DS.Tables("ACC_A").Rows(0)("Number").ToString() <> NumRec Then
                    Oky2 = False
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If

    End Sub

    ''' <summary>
    ''' Saves the card and reports the outcome in Ok. CmdNew, Sub_Exit and CmdVAT read Ok to decide
    ''' whether to continue. Check_Sync returning True stops the save before the connection is
    ''' opened.
    ''' </summary>
    Private Sub S_Save()

        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False
            Return
        End If

        SCode.Text = SCode.Text.Trim
        Open_Net()
        ' From here on, any runtime error jumps to Save_Error, which sets Ok to False, shows the
        ' error and closes the connection opened by Open_Net.
        On Error GoTo Save_Error

        ' An empty code is generated automatically: under the typed parent code when one is given,
        ' otherwise under tCodeR.
        If SCode.Text = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "1", False, "ACC_A")
        ElseIf SCode.Text = "" And Not CodeR.Text = "" Then
            SCode.Text = Read_SCode(CodeR.Text, "", "", "1", False, "ACC_A")
        End If

        ' Fields are checked in this order, and only the first failure is reported. An empty
        ' SNameR means SCode_TextChanged did not find a valid parent account for the code, so
        ' focus goes to CodeR.
        If SName.Text.Trim = "" Then
            MsgBox(LMessage(68), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
        ElseIf RMoney.Text = "" Then
            MsgBox(LMessage(69), MsgBoxStyle.Exclamation, STitle)
            RMoney.Focus()
            Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus()
            Ok = False
        ElseIf SNameR.Text = "" Then
            MsgBox(LMessage(70), MsgBoxStyle.Exclamation, STitle)
            CodeR.Focus()
            Ok = False
        Else

            Is_Older()
            If Ok And Oky1 And Oky2 Then

                ' History entry 5 is logged for every save. A new card also logs entry 4 and gets
                ' an empty row from Add_Empty_Rec, whose returned number becomes NumRec. The
                ' update below then fills that row by UUID.
                Last_UUID_History = UUID
                History_Check(5, SCode.Text, "", SName.Text)
                If NumRec = 0 Then
                    History_Check(4, SCode.Text, "", SName.Text)
                    NumRec = Add_Empty_Rec(10, "ACC_A", 0, SCode.Text, "", UUID)
                End If

                ' NameR keeps its value only when it already equals the parent name in SNameR.
                ' Otherwise it becomes the account's own name. For example, an empty NameR becomes
                ' SName, and then stays SName unless it happens to equal SNameR.
                If NameR = "" Then NameR = SName.Text
                If Not NameR = SNameR.Text Then NameR = SName.Text

                DataUpDate("ACC_A", "[Mos] = " & Mos & ", [Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text.Trim()) & "', " _
                           & "[CodeR] = '" & Sql_Text(CodeR.Text.Trim()) & "', [NameR] = '" & Sql_Text(NameR.Trim()) & "', " _
                           & "[NameKh] = '" & Sql_Text(NameKh.Text.Trim()) & "', [KindR] = '" & Sql_Text(KindR.Text.Trim()) & "', [Kind] = '" & Sql_Text(Kind.Text.Trim()) & "', " _
                           & "[NoName] = " & Change_To_String(False) & ", [SNoName] = '3', [SNoNameE] = '1', [Nationality] = '" & Sql_Text(Nationality.Text.Trim()) & "', " _
                           & "[Sol] = " & Val(Sol.Text) & ", [RMoney] = '" & RMoney.SelectedIndex & "', [Money] = '" & Sql_Text(SMoney.Text.Trim()) & "', " _
                           & "[NameKhE] = '" & Sql_Text(NameKhE.Text.Trim()) & "', [Identity] = '" & Sql_Text(Identity.Text.Trim()) & "', [TSale] = '" & Sql_Text(TSale.Text.Trim()) & "', " _
                           & "[TSaleE] = '" & UnitPrice2(TSale.SelectedIndex + 1) & "', [Discount] = " & Val(Discount.Text) & ", " _
                           & "[TPay] = '" & Sql_Text(TPay.Text.Trim()) & "', [TPayE] = '" & PaymentType2(TPay.SelectedIndex) & "', " _
                           & "[Day] = '" & Sql_Text(SDay.Text.Trim()) & "', [PayPer] = " & Val(PayPer.Text) & ", [Bak] = " & Val(Bak.Text) & ", " _
                           & "[Note] = '" & Sql_Text(Note.Text.Trim()) & "', [Phone1] = '" & Sql_Text(Phone1.Text.Trim()) & "', [Phone2] = '" & Sql_Text(Phone2.Text.Trim()) & "', " _
                           & "[Phone3] = '" & Sql_Text(Phone3.Text.Trim()) & "', [Fax] = '" & Sql_Text(Fax.Text.Trim()) & "', [EMail] = '" & Sql_Text(EMail.Text.Trim()) & "', " _
                           & "[Web] = '" & Sql_Text(Web.Text.Trim()) & "', [Addr1] = '" & Sql_Text(Addr1.Text.Trim()) & "', [Addr2] = '" & Sql_Text(Addr2.Text.Trim()) & "', " _
                           & "[Addr3] = '" & Sql_Text(Addr3.Text.Trim()) & "', [Addr4] = '" & Sql_Text(Addr4.Text.Trim()) & "', [Addr5] = '" & Sql_Text(Addr5.Text.Trim()) & "', " _
                           & "[Addr6] = '" & Sql_Text(Addr6.Text.Trim()) & "', " _
                           & "[Gift] = " & Change_To_String(Option4.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Tools] = " & Change_To_String(False) & ", " _
                           & "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                           " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)

                ' LCode and LName hold the values loaded or last saved. They are empty for a new
                ' card, so renaming cascades only apply when an existing account's code or name
                ' changes.
                If Not LCode = "" And (Not LCode = SCode.Text Or Not LName = SName.Text) Then

                    ' A code change updates references that store only the code: ACC_B, both code
                    ' columns of ACC_S, selected ACC_T rows limited by Num and Amount ranges with
                    ' T_UUID '0', and Stock_D.
                    If Not LCode = SCode.Text Then

                        '02-** (ACC_B)
                        '----------------------------------
                        DataUpDate("ACC_B", "[RMoney] = '" & Sql_Text(SCode.Text) & "'", " Where [RMoney] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        '01-**-03-** !!!! (ACC_S)
                        '----------------------------------
                        DataUpDate("ACC_S", "[Code1] = '" & Sql_Text(SCode.Text) & "'", " Where [Code1] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_S", "[Code2] = '" & Sql_Text(SCode.Text) & "'", " Where [Code2] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        '01-**-03-** !!!! (ACC_T)
                        '----------------------------------
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 111 And [Amount] >= 0 And [Amount] <= 6")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And (([Num] >= 105 And [Num] <= 114) Or ([Num] >= 218 And [Num] <= 219) Or ([Num] >= 229 And [Num] <= 231)) And [Amount] >= 7 And [Amount] <= 8")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 107 And [Amount] >= 16 And [Amount] <= 19")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 23 And [Amount] <= 37")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] = 105 And [Amount] >= 39 And [Amount] <= 43")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 132 And [Num] <= 134 And [Amount] >= 39 And [Amount] <= 43")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 106 And [Amount] >= 44 And [Amount] <= 50")
                        '05-**!!!! (Stock_D)
                        '----------------------------------
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'", " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 51 And [Amount] <= 52")
                        DataUpDate("Stock_D", "[CodeA] = '" & Sql_Text(SCode.Text) & "'", " Where [CodeA] = '" & Sql_Text(LCode) & "'", "", "", 0, False)

                    End If

                    ' A change to either the code or the name rewrites tables that store both, so
                    ' their names stay in step with the account.
                    If Not LCode = SCode.Text Or Not LName = SName.Text Then

                        '02-** (ACC_E)
                        '----------------------------------
                        DataUpDate("ACC_E", "[Code] = '" & Sql_Text(SCode.Text) & "', " _
                                   & "[Name] = '" & Sql_Text(SName.Text.Trim()) & "'", " Where [Code] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        '01-**-03-** (ACC_K)
                        '----------------------------------
                        DataUpDate("ACC_K", "[Code1] = '" & Sql_Text(SCode.Text) & "', " _
                                   & "[Name1] = '" & Sql_Text(SName.Text.Trim()) & "'", " Where [Code1] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code2] = '" & Sql_Text(SCode.Text) & "', " _
                                   & "[Name2] = '" & Sql_Text(SName.Text.Trim()) & "'", " Where [Code2] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code3] = '" & Sql_Text(SCode.Text) & "', " _
                                   & "[Name3] = '" & Sql_Text(SName.Text.Trim()) & "'", " Where [Code3] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        '04-** (Stock_F, Stock_L)
                        '----------------------------------
                        DataUpDate("Stock_F", "[Code] = '" & Sql_Text(SCode.Text) & "', " _
                                   & "[Name] = '" & Sql_Text(SName.Text.Trim()) & "'", " Where [Code] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_L", "[Code] = '" & Sql_Text(SCode.Text) & "', " _
                                   & "[Name] = '" & Sql_Text(SName.Text.Trim()) & "'", " Where [Code] = '" & Sql_Text(LCode) & "'", "", "", 0, False)

                    End If

                End If

                ' After a successful save, the current values become the new baseline, so the next
                ' save compares against them.
                Is_Save(4) = True

                SCode.Focus()
                LCode = SCode.Text
                LName = SName.Text
                IsChanged = False
                Majed()

            Else
                If Not Ok Then
                    MsgBox(LMessage(71), MsgBoxStyle.Exclamation, STitle)
                    SCode.Focus()
                    Ok = False
                    ' A replacement code is proposed under CodeR so the next attempt does not hit
                    ' the same clash.
                    SCode.Text = Read_SCode(CodeR.Text, "3", "", "1", False, "ACC_A")
                ElseIf Not Oky1 Then
                    MsgBox(LMessage(63), MsgBoxStyle.Exclamation, STitle)
                    Nationality.Focus()
                    Ok = False
                ElseIf Not Oky2 Then
                    ' This message is a fixed literal, unlike the others, which come from
                    ' LMessage.
                    MsgBox("الرقم الضريبي المدخل موجود مسبقاً", MsgBoxStyle.Exclamation, STitle)
                    Identity.Focus()
                    Ok = False
                End If
            End If
        End If
        Close_Net()
        Exit Sub
' Reached only through On Error GoTo, which is set after Open_Net, so the connection is always
' open here and must be closed.
Save_Error:
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
        Close_Net()

    End Sub

    ''' <summary>
    ''' When there are unsaved changes and option 0 asks for confirmation, the MsgBox result is kept
    ''' in T_NumRec. 2 (Cancel) stays on the card, 6 (Yes) saves, and any other answer discards the
    ''' changes. Ok starts True so that the discard path continues.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click

        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then Return
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If
        If Ok Then
            ' Releases the current card before switching. tCodeR is set to the current parent code
            ' so the new account is created under the same parent.
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            NewEdit = True
            tCodeR = CodeR.Text
            UUID = ""
            Fill_Card(False)
            SCode.Focus()
        End If
        Cursor = Cursors.Default

    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click

        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default

    End Sub

    Private Sub CmdMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMove.Click

        ' The account code is passed through the shared tCode. Option 10 chooses between a
        ' modeless window and a modal one.
        Dim FrmAAA As New FrmAAA11
        tCode = SCode.Text
        If Users_Check(10) Then
            FrmAAA.Show(Me)
        Else
            FrmAAA.ShowDialog(Me)
        End If

    End Sub

    Private Sub CmdImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdImage.Click

        ' Attachments belong to a saved record, so nothing opens while NumRec is 0. The code and
        ' UUID are handed over through shared variables.
        If Not NumRec = 0 Then
            Dim Frm As New FrmDocA
            History_Check(185, SCode.Text, "", SName.Text)
            tNoInv = ""
            tTPay = SCode.Text
            T_UUID = UUID
            Frm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Deletes all Stock_D price rows whose CodeA equals this account's code, after confirmation
    ''' and a history entry 7. Nothing happens when the code is empty or Check_Sync blocks.
    ''' </summary>
    Private Sub CmdPrice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrice.Click

        On Error Resume Next
        If SCode.Text = "" Or Check_Sync(True) Then Return
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Open_Net()
            Last_UUID_History = UUID
            History_Check(7, SCode.Text, "", SName.Text)
            '05-**(Stock_D)
            DataDelete("Stock_D", " Where [CodeA] = '" & Sql_Text(SCode.Text) & "'", SCode.Text, "", 0, False)
            Close_Net()
        End If

    End Sub

    ''' <summary>
    ''' Asks about unsaved changes when option 3 is set. Cancel (2) leaves SExit False, so
    ''' FormClosing cancels the close. Yes (6) saves and closes only if Ok stays True. No closes
    ''' without saving. Close() raises FormClosing again, but with SExit True the prompt is not
    ''' repeated.
    ''' </summary>
    Private Sub Sub_Exit()

        If CmdSave.Enabled And Users_Check(3) Then
            Dim VbAns As Integer
            VbAns = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If VbAns = 2 Then Return
            Ok = True
            Cursor = Cursors.WaitCursor
            If VbAns = 6 Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If

    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click

        ' Clearing SExit forces the prompt in Sub_Exit even if an earlier attempt set it.
        SExit = False
        Sub_Exit()

    End Sub

    ''' <summary>
    ''' Saves pending edits first and stops if the save fails, so the tax window always works on a
    ''' stored record. Identity is sent through Frm.Tag and read back from it when the dialog
    ''' closes.
    ''' </summary>
    Private Sub CmdVAT_Click(sender As Object, e As EventArgs) Handles CmdVAT.Click
        If CmdSave.Enabled Then
            S_Save()
            If Not Ok Then Return
        End If
        If NumRec <> 0 And NewEdit Then
            Dim Frm As New FrmAMA01
            History_Check(185, SCode.Text, "", SName.Text)
            tNoInv = ""
            tTPay = SCode.Text
            T_UUID = UUID
            Frm.Tag = Identity.Text.Trim()
            Frm.RegistrationName.Text = SName.Text
            Frm.ShowDialog(Me)
            Identity.Text = Frm.Tag
        End If

    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape, F9 and F10 run the matching buttons only when those buttons are enabled.
        ' Pressing Alt with permission L(0) underlines the captions that can be renamed through
        ' the right-click menu.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label3.Font = New Font(Label3.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label36.Font = New Font(Label36.Font, FontStyle.Underline)
            Label37.Font = New Font(Label37.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label9.Font = New Font(Label9.Font, FontStyle.Underline)
            Label26.Font = New Font(Label26.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label29.Font = New Font(Label29.Font, FontStyle.Underline)
            Label31.Font = New Font(Label31.Font, FontStyle.Underline)
        End If

    End Sub

    ''' <summary>
    ''' The order matters. Captions and NewEdit are set first, the pick lists are filled before
    ''' Fill_Card chooses values in them, and UUID must be taken from T_UUID before the card is
    ''' loaded.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Read_TAccounts(3)
        '---------------------------
        C_Labels()
        '---------------------------
        Read_Text(SDay, "ACC_A", "Day")
        Read_CustomerType(RMoney, False)
        Read_PartName(Kind, "ACC_A", "Kind")
        Read_Ras(KindR, 0)
        Read_TPay(TPay, False)
        Read_TSale(TSale, True)
        Read_SMoney(SMoney)
        Read_Text(NameKh, "ACC_A", "NameKh")
        '-------------------------------------------------------------------------
        UUID = T_UUID
        Read_Text(Addr4, "ACC_A", "Addr4")
        '---------------------------
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' Change and key handlers are attached after the first fill. GetAllControls walks nested
        ' containers, so every text box, combo box, check box and radio button marks the card as
        ' changed. Controls whose AccessibleName is K also get Field_KeyDown.
        For Each Ctrl As Control In GetAllControls(Controls)
            If TypeOf (Ctrl) Is TextBox Then
                AddHandler CType(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctrl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf (Ctrl) Is ComboBox Then
                AddHandler CType(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctrl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf (Ctrl) Is CheckBox Then
                AddHandler CType(Ctrl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf (Ctrl) Is RadioButton Then
                AddHandler CType(Ctrl, RadioButton).CheckedChanged, Sub() SomethingChanged()
            End If
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next

    End Sub

    ''' <summary>
    ''' Closing with the window's close button goes through the same prompt as CmdExit. If SExit is
    ''' still False afterward, the close is cancelled, and the card is released only when the form
    ''' actually closes.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit = True Then Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)

    End Sub

    ''' <summary>
    ''' IsChanged is True once any wired control changes after the last load or save. LCode and
    ''' LName are the code and name as last loaded or saved, and NameR is the stored NameR value.
    ''' </summary>
    Private IsChanged As Boolean = False
    Private LCode As String, LName As String, NameR As String

    ''' <summary>
    ''' Only the first change calls Majed, so later keystrokes do not recompute the button states.
    ''' </summary>
    Private Sub SomethingChanged()

        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If

    End Sub

    ''' <summary>
    ''' Runs when SName, SCode or CodeR changes, and looks up CodeR as the parent account. The
    ''' parent is accepted only when its code matches exactly, its NoName flag is True, and SCode is
    ''' longer than CodeR and starts with it. For example, CodeR 12 and SCode 1205 with a parent at
    ''' Mos 2 give SNameR the parent's name and Mos 3. Any other case clears SNameR and sets Mos to
    ''' 1, which makes S_Save refuse the card.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SCode.TextChanged, CodeR.TextChanged

        On Error Resume Next
        ' A local DataSet is used so this handler, which fires while Fill_Card is copying fields,
        ' does not clear the form's shared DS.
        Dim DS As New DataSet
        If Not SCode.Text = "" And Not CodeR.Text = "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & Sql_Text(CodeR.Text) & "'", "ACC_A", DS)
            Dim LCodeR As String = Mid(SCode.Text, 1, Len(CodeR.Text))
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                If DS.Tables("ACC_A").Rows(0)("Code").ToString() = CodeR.Text And DS.Tables("ACC_A").Rows(0)("NoName").ToString() And Len(SCode.Text) > Len(CodeR.Text) And LCodeR = CodeR.Text Then
                    SNameR.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString()
                    Mos = Val(DS.Tables("ACC_A").Rows(0)("Mos").ToString()) + 1
                    Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    SNameR.Text = ""
                    Mos = 1
                    Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                SNameR.Text = ""
                Mos = 1
                Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            DS.Clear()
        Else
            SNameR.Text = ""
            Mos = 1
            Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If

    End Sub


    ''' <summary>
    ''' Recomputes Bak from Sol and Rased depending on whether Maden exceeds Daen and on the sign of
    ''' Sol. For example, Maden 500, Daen 200, Sol 1000 and Rased 300 give Bak 700. When Maden
    ''' equals Daen, Bak becomes the absolute value of Sol if Rased is 0, or 0 if Sol is 0;
    ''' otherwise Bak is left unchanged.
    ''' </summary>
    Private Sub Sol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sol.TextChanged

        On Error Resume Next
        If Val(Maden.Text) > Val(Daen.Text) And Val(Sol.Text) > 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text)) - Val(Rased.Text)
        ElseIf Val(Maden.Text) < Val(Daen.Text) And Val(Sol.Text) > 0 Then
            Bak.Text = Val(Sol.Text) + Val(Rased.Text)
        ElseIf Val(Maden.Text) > Val(Daen.Text) And Val(Sol.Text) < 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text)) + Val(Rased.Text)
        ElseIf Val(Maden.Text) < Val(Daen.Text) And Val(Sol.Text) < 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text)) - Val(Rased.Text)
        ElseIf Val(Rased.Text) = 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text))
        ElseIf Val(Sol.Text) = 0 Then
            Bak.Text = 0
        End If

    End Sub


    ''' <summary>
    ''' Loads the UUIDs returned by the GSearch(1) query into Id_Number, unsorted so the query's
    ''' order is kept, and selects the current UUID with a prefix match. With no UUID or no search,
    ''' the navigation panel is hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()

        On Error Resume Next
        If Not UUID = "" And Not GSearch(1) = "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(1), "ACC_A", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_A").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If

    End Sub

    Private Sub ShowPosition()
        ' Shows a 1-based position. For example, index 2 of 10 items displays 3 Of 10, and an
        ' empty list shows 0 Of 0.
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' Ok is reused here to mean that the position moved. Previous on the first item and Next on
    ''' the last leave it False, so the card is not reloaded. After a move, the old card is
    ''' released, NewEdit is reset, and the selected UUID is loaded with default combo values.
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
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            ShowPosition()
            NewEdit = New_Edit(4)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If

    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label10.MouseDown, Label3.MouseDown, Label7.MouseDown, Label12.MouseDown, Label17.MouseDown, Label9.MouseDown, Label21.MouseDown, Label26.MouseDown,
          Label24.MouseDown, Label37.MouseDown, Label36.MouseDown, Label31.MouseDown, Label29.MouseDown
        ' A right-click by a user with permission L(0) stores the label's Tag as the TAccounts03
        ' index in T_NumRec, which EditLabel_Click then renames.
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Saves a new caption for the chosen index. A blank answer, which is also what Cancel returns,
    ''' changes nothing. The List update looks up rows by the old caption, so it must run before
    ''' TAccounts03 is overwritten.
    ''' </summary>
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim S As String = TAccounts03(T_NumRec)
        S = InputBox(LMessage(36), STitle, S)
        If Not S.Trim = "" Then
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & Sql_Text(S.Trim()) & "'", " Where [Number] = 3 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Sql_Text(S.Trim()) & "', [Field_Caption2] = '" & Sql_Text(S.Trim()) & "', [Def_Field_Caption2] = '" & Sql_Text(S.Trim()) & "'", " Where [Table_Number] = 2 And [Field_Caption1] = '" & Sql_Text(TAccounts03(T_NumRec)) & "'")
            TAccounts03(T_NumRec) = S.Trim
            C_Labels()
        End If
    End Sub

    ''' <summary>
    ''' Reads a latitude and longitude from Web, skipping a 6-character prefix before each number,
    ''' and opens a map search at that point. For example, "Lat = 12.5,Lon = 45.7" has its comma at
    ''' index 10, so Mid(s, 7, 4) gives 12.5, and NLen = 21 - 10 - 7 = 4 gives 45.7 starting at
    ''' position 18. If either value is 0, or there is no comma so the Mid call fails and is
    ''' skipped, nothing opens.
    ''' </summary>
    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click
        On Error Resume Next
        Dim NLen As Integer = 0, Lat As Double = 0, Log As Double = 0, LVal As String = ""
        LVal = Mid(Web.Text.Trim(), 7, Web.Text.Trim().IndexOf(",") - 6) : Lat = Val(LVal)
        NLen = Web.Text.Trim().Length - Web.Text.Trim().IndexOf(",") - 7
        LVal = Mid(Web.Text.Trim(), Web.Text.Trim().IndexOf(",") + 8, NLen) : Log = Val(LVal)
        If Not Lat = 0 And Not Log = 0 Then Process.Start("http://maps.google.com/maps?q=" & Lat & "%2C" & Log, "Default")
    End Sub
End Class
