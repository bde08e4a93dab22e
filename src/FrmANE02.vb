''' <summary>
''' Edits one ACC_A account card. It loads the row for the current UUID into the form's controls,
''' tracks whether anything changed, validates the input and writes the row back. When the code or
''' name of a stored card changes, it rewrites the matching references in several other tables.
''' Me_Load fills captions and lists, calls Fill_Card, and only then hooks the change handlers, so
''' loading a card never counts as an edit. Fill_Card, S_Save and the navigation buttons share the
''' UUID, NumRec, LCode and LName fields and the form-level DataSet, while S_Save reports its
''' outcome through the Ok flags that CmdNew, Sub_Exit and CmdVAT read.
''' </summary>
Public Class FrmANE02
    ''' <summary>
    ''' Starts at 1. It is loaded from the row's Mos column or recomputed by SCode_TextChanged as
    ''' the parent's value plus one, and it is written back as [Mos] on save.
    ''' </summary>
    Dim Mos As Byte = 1
    Dim SExit As Boolean
    ''' <summary>
    ''' Shared DataSet used by Fill_Card, Is_Older and FillDataSetAndView. All three fill the same
    ''' ACC_A table name, so each clears it after reading.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Whether this card may be edited. It is set from New_Edit(4) and then replaced by
    ''' Check_For_Edit, and Majed enables Save only while it is True.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the loaded row. 0 means the card has no stored row yet, which makes S_Save create
    ''' one and keeps Price, Move and Image disabled.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' In-memory list of the UUIDs returned by the GSearch(1) query. Its selected index is the
    ''' navigation position.
    ''' </summary>
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' Results of the last save. Ok covers validation and the code check, while Oky1 and Oky2 cover
    ''' the Nationality and Identity duplicate checks.
    ''' </summary>
    Dim Ok, Oky1, Oky2 As Boolean
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' LCode and LName keep the code and name as last loaded or saved. S_Save compares against them
    ''' to detect a rename and rewrite references that still use the old code.
    ''' </summary>
    Dim LCode, LName, NameR As String
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal. For example,
    ''' it's becomes it''s.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' Sets every caption from TAccounts03 and LCommand by fixed index. EditLabel_Click calls it
    ''' again after a caption is renamed, and it also refreshes NewEdit from New_Edit(4).
    ''' </summary>
    Private Sub C_Labels()

        Me.Text = TAccounts03(0) & " ..."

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

        EditLabel.Text = LCommand(26)

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdMove.Text = LCommand(27)
        CmdExit.Text = LCommand(1)
        CmdPrice.Text = LCommand(34)
        CmdImage.Text = LCommand(65)

        ToolTip1.SetToolTip(Label11, LCommand(35))
        NewEdit = New_Edit(4)
    End Sub
    ''' <summary>
    ''' Clears the form and loads the row whose UUID matches, or prepares a new card when no row
    ''' comes back. MR True also resets the header fields to the user's defaults. CmdNew passes
    ''' False, so a new card keeps the previous card's TPay, Kind, SMoney, RMoney, TSale and NameKh.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' A failing assignment is skipped, so a missing column or an unconvertible value leaves
        ' that control as it was reset below.
        On Error Resume Next
        If MR Then
            TPay.SelectedIndex = 5
            Kind.Text = Users_PartName
            SMoney.Text = Users_Money
            RMoney.SelectedIndex = 0
            CodeR.Text = ""
            SNameR.Text = ""
            KindR.Text = ""
            TSale.SelectedIndex = Users_CusPrice
            NameKh.Text = ""
        End If
        ' Per-card fields are reset. Numeric-looking fields get 0, PayPer defaults to 20, and the
        ' radio pair goes back to Option3.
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
        ' In history mode the whole ACC_A table from the history source is read and its first row
        ' is shown; otherwise only the row with this UUID is read.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM ACC_A Where UUID = '" & UUID & "'", "ACC_A", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        End If
        ' Several assignments below rely on implicit conversion from text: Mos to Byte, Number to
        ' Long, and SP and Gift to Boolean.
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Mos = DS.Tables("ACC_A").Rows(0)("Mos").ToString
            LCode = DS.Tables("ACC_A").Rows(0)("Code").ToString
            LName = DS.Tables("ACC_A").Rows(0)("Name").ToString
            NameR = DS.Tables("ACC_A").Rows(0)("NameR").ToString
            NumRec = DS.Tables("ACC_A").Rows(0)("Number").ToString
            SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Addr6.Text = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
            CodeR.Text = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            Kind.Text = DS.Tables("ACC_A").Rows(0)("Kind").ToString
            NameKh.Text = DS.Tables("ACC_A").Rows(0)("NameKh").ToString
            KindR.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
            Nationality.Text = DS.Tables("ACC_A").Rows(0)("Nationality").ToString
            Sol.Text = DS.Tables("ACC_A").Rows(0)("Sol").ToString
            ' Val turns the stored index text into a number, and empty text gives index 0.
            RMoney.SelectedIndex = Val(DS.Tables("ACC_A").Rows(0)("RMoney").ToString)
            SMoney.Text = DS.Tables("ACC_A").Rows(0)("Money").ToString
            NameKhE.Text = DS.Tables("ACC_A").Rows(0)("NameKhE").ToString
            Identity.Text = DS.Tables("ACC_A").Rows(0)("Identity").ToString
            TSale.Text = DS.Tables("ACC_A").Rows(0)("TSaleE").ToString
            Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString
            TPay.Text = DS.Tables("ACC_A").Rows(0)("TPayE").ToString
            SDay.Text = DS.Tables("ACC_A").Rows(0)("Day").ToString
            PayPer.Text = DS.Tables("ACC_A").Rows(0)("PayPer").ToString
            Addr1.Text = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
            Addr2.Text = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
            Addr3.Text = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
            Addr4.Text = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
            Addr5.Text = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
            Phone1.Text = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
            Fax.Text = DS.Tables("ACC_A").Rows(0)("Fax").ToString
            EMail.Text = DS.Tables("ACC_A").Rows(0)("EMail").ToString
            Web.Text = DS.Tables("ACC_A").Rows(0)("Web").ToString
            Maden.Text = DS.Tables("ACC_A").Rows(0)("Maden").ToString
            Daen.Text = DS.Tables("ACC_A").Rows(0)("Daen").ToString
            Bak.Text = DS.Tables("ACC_A").Rows(0)("Bak").ToString
            Rased.Text = DS.Tables("ACC_A").Rows(0)("Rased").ToString
            SRased.Text = DS.Tables("ACC_A").Rows(0)("SRasedE").ToString
            Note.Text = DS.Tables("ACC_A").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("ACC_A").Rows(0)("SP").ToString
            If DS.Tables("ACC_A").Rows(0)("Gift").ToString Then
                Option4.Checked = True
                Option3.Checked = False
            Else
                Option3.Checked = True
                Option4.Checked = False
            End If
            ' The title is set last because assigning SCode, CodeR and SName above fires
            ' SCode_TextChanged, which writes its own title.
            Me.Text = TAccounts03(38) & " " & Mos & " / " & DS.Tables("ACC_A").Rows(0)("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_A").Rows(0)("LastDate").ToString), R_Date)
        Else
            ' No row was found, so this is a new card under the parent code in tCodeR, and
            ' Read_SCode supplies the next code.
            CodeR.Text = tCodeR
            Mos += 1
            SCode.Text = Read_SCode(tCodeR, "3", SMoney.Text, "1", False, "ACC_A")
        End If

        ' Check_For_Edit decides whether this card may be edited now, and its result replaces
        ' NewEdit. The same call with False is made whenever the card is left.
        NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)

        DS.Clear()

        ' Once handlers are attached, the assignments above fire SomethingChanged. The flag is
        ' therefore reset only after loading has finished.
        IsChanged = False
        Majed()

        ' Tag 1 opens the form to create a card named tColor. Marking it as changed enables Save
        ' straight away.
        If Val(Me.Tag) = 1 Then
            SName.Text = tColor
            IsChanged = True
            Majed()
        End If
    End Sub
    ''' <summary>
    ''' Recomputes which controls are enabled and visible from the change flag, NewEdit, NumRec,
    ''' history mode and the user permission checks. Save is enabled only while there are unsaved
    ''' changes and editing is allowed.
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
        ' This evaluates to True only outside history mode. The button is disabled again at the
        ' end when NumRec is 0.
        CmdImage.Enabled = 1 And Not OpenHistory
        CmdNew.Enabled = Users_EmpChk(53) And Not OpenHistory
        ' Price and Move act on a stored code, so both stay off until the card has a row.
        If NumRec > 0 Then
            CmdPrice.Enabled = Users_CheckL(0) And Not OpenHistory
            CmdMove.Enabled = Users_CheckL(153) And Not OpenHistory
        Else
            CmdPrice.Enabled = False
            CmdMove.Enabled = False
        End If
        ' Maden, Daen, Rased, SRased and Bak share one visibility permission.
        Maden.Visible = Users_EmpChk(56)
        Daen.Visible = Users_EmpChk(56)
        Rased.Visible = Users_EmpChk(56)
        SRased.Visible = Users_EmpChk(56)
        Bak.Visible = Users_EmpChk(56)
        SP.Visible = Users_EmpChk(57)
        Kind.Enabled = Users_EmpChk(60)
        ' Without Users_CheckL(0), Kind, the code and the parent code are locked whatever the
        ' checks above allowed.
        If Not Users_CheckL(0) Then
            Kind.Enabled = False
            SCode.Enabled = False
            CodeR.Enabled = False
        End If
        If NumRec = 0 Then
            CmdImage.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Checks that Code, then Nationality, then Identity are not used by another ACC_A row,
    ''' stopping at the first conflict. A match conflicts only when the first returned row's Number
    ''' differs from NumRec, so a card never conflicts with itself, but a new card with NumRec 0
    ''' conflicts with any match. Empty Nationality or Identity is not checked, and Identity is
    ''' checked only when Users_Check(32) is set.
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
            ' The Number text is compared with NumRec by implicit conversion. For example, a row
            ' with Number 42 while card 42 is open is the card itself.
            If DS.Tables("ACC_A").Rows(0)("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_A").Rows(0)("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If
        ' The table is emptied before the next lookup reuses it.
        DS.Tables("ACC_A").Clear()

        If Ok And Nationality.Text <> "" Then
            Read_To_DataSet("Select [Number] From [ACC_A] Where [Nationality] = '" & Sql_Text(Nationality.Text) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count = 0 Then
                Oky1 = True
            Else
                If DS.Tables("ACC_A").Rows(0)("Number").ToString = NumRec Then
                    Oky1 = True
                ElseIf DS.Tables("ACC_A").Rows(0)("Number").ToString <> NumRec Then
                    Oky1 = False
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If

        If Ok And Oky1 And Identity.Text <> "" And Users_Check(32) Then
            Read_To_DataSet("Select [Number] From [ACC_A] Where [Identity] = '" & Sql_Text(Identity.Text) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count = 0 Then
                Oky2 = True
            Else
                If DS.Tables("ACC_A").Rows(0)("Number").ToString = NumRec Then
                    Oky2 = True
                ElseIf DS.Tables("ACC_A").Rows(0)("Number").ToString <> NumRec Then
                    Oky2 = False
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If

    End Sub
    ''' <summary>
    ''' Validates the card, checks that its keys are unique, then inserts or updates its ACC_A row
    ''' and propagates a changed code or name. A successful save leaves Ok True from Is_Older, and
    ''' every failure path sets Ok False for the callers.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        ' When Check_Sync reports True, the save stops before any connection is opened, with Ok
        ' False so callers don't go on.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        SCode.Text = SCode.Text.Trim

        Open_Net()
        ' From here, errors jump to Save_Error, which closes the connection opened just above.
        On Error GoTo Save_Error

        ' An empty code is generated under the typed parent code, or under tCodeR when no parent
        ' is typed.
        If SCode.Text = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "1", False, "ACC_A")
        ElseIf SCode.Text = "" And CodeR.Text <> "" Then
            SCode.Text = Read_SCode(CodeR.Text, "", "", "1", False, "ACC_A")
        End If

        ' Required fields are checked in this order, and only the first missing one is reported.
        ' An empty SNameR means SCode_TextChanged found no valid parent for the code.
        If SName.Text.Trim = "" Then
            MsgBox(LMessage(68), vbExclamation, STitle)
            SName.Focus()
            Ok = False
        ElseIf RMoney.Text = "" Then
            MsgBox(LMessage(69), vbExclamation, STitle)
            RMoney.Focus()
            Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox(LMessage(49), vbExclamation, STitle)
            SMoney.Focus()
            Ok = False
        ElseIf SNameR.Text = "" Then
            MsgBox(LMessage(70), vbExclamation, STitle)
            CodeR.Focus()
            Ok = False
        Else
            ' Is_Older sets Ok to True before checking, which is how a successful save ends with
            ' Ok True.
            Is_Older()
            If Ok And Oky1 And Oky2 Then
                Last_UUID_History = UUID
                ' History_Check(5) is written for every save and History_Check(4) additionally for
                ' a new card. Last_UUID_History is set from UUID first.
                History_Check(5, SCode.Text, "", SName.Text)
                If NumRec = 0 Then
                    History_Check(4, SCode.Text, "", SName.Text)
                    ' The update below is keyed on UUID, so a new card first gets its row from
                    ' Add_Empty_Rec. Its return value becomes NumRec, which routes later saves
                    ' straight to the update.
                    NumRec = Add_Empty_Rec(10, "ACC_A", 0, SCode.Text, "", UUID)
                End If
                ' NameR keeps its value only when it equals the parent name in SNameR; otherwise
                ' it becomes SName. For example, NameR Old, SNameR Parent and SName New give New.
                If NameR = "" Then NameR = SName.Text
                If NameR <> SNameR.Text Then NameR = SName.Text
                ' Text columns are quoted and passed through Sql_Text, while numeric columns go
                ' through Val, so non-numeric input is stored as 0. The displayed TSale and TPay
                ' texts go to TSaleE and TPayE. The TSale and TPay columns take codes from
                ' UnitPrice1 at SelectedIndex + 1 and PaymentType1 at SelectedIndex.
                DataUpDate("ACC_A", "[Mos] = " & Mos &
                       ", [Code] = '" & Sql_Text(SCode.Text) &
                       "', [Name] = '" & Sql_Text(SName.Text.Trim) &
                       "', [CodeR] = '" & Sql_Text(CodeR.Text.Trim) &
                       "', [NameR] = '" & Sql_Text(NameR.Trim) &
                       "', [NameKh] = '" & Sql_Text(NameKh.Text.Trim) &
                       "', [KindR] = '" & Sql_Text(KindR.Text.Trim) &
                       "', [Kind] = '" & Sql_Text(Kind.Text.Trim) &
                       "', [NoName] = " & Change_To_String(False) &
                       ", [SNoName] = '3" &
                       "', [SNoNameE] = '1" &
                       "', [Nationality] = '" & Sql_Text(Nationality.Text.Trim) &
                       "', [Sol] = " & Val(Sol.Text) &
                       ", [RMoney] = '" & RMoney.SelectedIndex &
                       "', [Money] = '" & Sql_Text(SMoney.Text.Trim) &
                       "', [NameKhE] = '" & Sql_Text(NameKhE.Text.Trim) &
                       "', [Identity] = '" & Sql_Text(Identity.Text.Trim) &
                       "', [TSaleE] = '" & Sql_Text(TSale.Text.Trim) &
                       "', [TSale] = '" & UnitPrice1(TSale.SelectedIndex + 1) &
                       "', [Discount] = " & Val(Discount.Text) &
                       ", [TPayE] = '" & Sql_Text(TPay.Text.Trim) &
                       "', [TPay] = '" & PaymentType1(TPay.SelectedIndex) &
                       "', [Day] = '" & Sql_Text(SDay.Text.Trim) &
                       "', [PayPer] = " & Val(PayPer.Text) &
                       ", [Bak] = " & Val(Bak.Text) &
                       ", [Note] = '" & Sql_Text(Note.Text.Trim) &
                       "', [Phone1] = '" & Sql_Text(Phone1.Text.Trim) &
                       "', [Phone2] = '" & Sql_Text(Phone2.Text.Trim) &
                       "', [Phone3] = '" & Sql_Text(Phone3.Text.Trim) &
                       "', [Fax] = '" & Sql_Text(Fax.Text.Trim) &
                       "', [EMail] = '" & Sql_Text(EMail.Text.Trim) &
                       "', [Web] = '" & Sql_Text(Web.Text.Trim) &
                       "', [Addr1] = '" & Sql_Text(Addr1.Text.Trim) &
                       "', [Addr2] = '" & Sql_Text(Addr2.Text.Trim) &
                       "', [Addr3] = '" & Sql_Text(Addr3.Text.Trim) &
                       "', [Addr4] = '" & Sql_Text(Addr4.Text.Trim) &
                       "', [Addr5] = '" & Sql_Text(Addr5.Text.Trim) &
                       "', [Addr6] = '" & Sql_Text(Addr6.Text.Trim) &
                       "', [Gift] = " & Change_To_String(Option4.Checked) &
                       ", [SP] = " & Change_To_String(SP.Checked) &
                       ", [Tools] = " & Change_To_String(False) &
                       ", [UserName] = '" & Users_UserName &
                       "', [LastDate] = '" & Format(Now.Date, S_Date) & "'" _
                       , " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)


                ' Only a card with a stored baseline (LCode set by a load or an earlier save)
                ' whose code or name changed needs its references rewritten. A new card has LCode
                ' empty and skips this block.
                If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                    ' A code change rewrites columns that hold the old code alone: ACC_B, both
                    ' ACC_S code columns, Stock_D, and ACC_T Note in rows with T_UUID 0 that fall
                    ' within the listed Num and Amount ranges.
                    If LCode <> SCode.Text Then
                        DataUpDate("ACC_B", "[RMoney] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [RMoney] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_S", "[Code1] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Code1] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_S", "[Code2] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Code2] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                 " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 111 And [Amount] >= 0 And [Amount] <= 6")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And (([Num] >= 105 And [Num] <= 114) Or ([Num] >= 218 And [Num] <= 219) Or ([Num] >= 229 And [Num] <= 231)) And [Amount] >= 7 And [Amount] <= 8")

                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 107 And [Amount] >= 16 And [Amount] <= 19")

                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 23 And [Amount] <= 37")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] = 105 And [Amount] >= 39 And [Amount] <= 43")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 132 And [Num] <= 134 And [Amount] >= 39 And [Amount] <= 43")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 106 And [Amount] >= 44 And [Amount] <= 50")
                        UpDateData("ACC_T", "[Note] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [Note] = '" & Sql_Text(LCode) & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 51 And [Amount] <= 52")

                        DataUpDate("Stock_D", "[CodeA] = '" & Sql_Text(SCode.Text) & "'",
                                           " Where [CodeA] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                    End If
                    ' A code or name change rewrites tables that store the code together with the
                    ' name, matching on the old code.
                    If LCode <> SCode.Text Or LName <> SName.Text Then
                        DataUpDate("ACC_E", "[Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text.Trim) & "'",
                               " Where [Code] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code1] = '" & Sql_Text(SCode.Text) & "', [Name1] = '" & Sql_Text(SName.Text.Trim) & "'",
                                           " Where [Code1] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code2] = '" & Sql_Text(SCode.Text) & "', [Name2] = '" & Sql_Text(SName.Text.Trim) & "'",
                                           " Where [Code2] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("ACC_K", "[Code3] = '" & Sql_Text(SCode.Text) & "', [Name3] = '" & Sql_Text(SName.Text.Trim) & "'",
                                           " Where [Code3] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_F", "[Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text.Trim) & "'",
                                           " Where [Code] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_L", "[Code] = '" & Sql_Text(SCode.Text) & "', [Name] = '" & Sql_Text(SName.Text.Trim) & "'",
                                           " Where [Code] = '" & Sql_Text(LCode) & "'", "", "", 0, False)
                    End If
                End If

                ' The baseline is moved to the saved values so the next save compares against
                ' them, and Save stays disabled until the next edit.
                Is_Save(4) = True
                SCode.Focus()
                LCode = SCode.Text
                LName = SName.Text
                IsChanged = False
                Majed()
            ElseIf Not Ok Then
                MsgBox(LMessage(71), vbExclamation, STitle)
                SCode.Focus()
                Ok = False
                SCode.Text = Read_SCode(CodeR.Text, "3", "", "1", False, "ACC_A")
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
        Exit Sub
' Any error after Open_Net lands here. The card stays unsaved, and Ok False tells callers not to
' continue.
Save_Error:
        Ok = False
        MsgBox(Err.Description, vbExclamation, STitle)
        Close_Net()
    End Sub
    ''' <summary>
    ''' Offers to save pending changes, then leaves the current card and starts a blank one under
    ''' the same parent code. No discards the changes and Cancel aborts. If a Yes save fails, Ok is
    ''' False and the current card stays.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            If T_NumRec = vbCancel Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
        End If
        If Ok Then
            ' Check_For_Edit with False is called for the card being left, as navigation and
            ' closing also do.
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)

            ' This value is handed to the Check_For_Edit call inside Fill_Card, which replaces it.
            NewEdit = True

            ' tCodeR carries the parent code into Fill_Card's new-card branch.
            tCodeR = CodeR.Text
            UUID = ""
            Fill_Card(False)
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Passes the code through tCode. FrmAAE11 opens modeless when Users_Check(10) is set and modal
    ''' otherwise.
    ''' </summary>
    Private Sub CmdMove_Click(sender As Object, e As EventArgs) Handles CmdMove.Click
        Dim FrmAAE11 As New FrmAAE11

        tCode = SCode.Text

        If Users_Check(10) Then
            FrmAAE11.Show(Me)
        Else
            FrmAAE11.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Requires a stored card. FrmDocE receives the code through tTPay and the card through T_UUID,
    ''' with tNoInv cleared first.
    ''' </summary>
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmDocE As New FrmDocE

        History_Check(185, SCode.Text, "", SName.Text)

        tNoInv = ""

        tTPay = SCode.Text
        T_UUID = UUID

        FrmDocE.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' After confirmation, deletes every Stock_D row whose CodeA is this card's code. Nothing
    ''' happens for an empty code or when Check_Sync reports True.
    ''' </summary>
    Private Sub CmdPrice_Click(sender As Object, e As EventArgs) Handles CmdPrice.Click
        On Error Resume Next
        If SCode.Text = "" Or Check_Sync(True) Then Exit Sub

        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then
            Open_Net()

            Last_UUID_History = UUID
            History_Check(7, SCode.Text, "", SName.Text)

            DataDelete("Stock_D", " Where [CodeA] = '" & Sql_Text(SCode.Text) & "'", SCode.Text, "", 0, False)

            Close_Net()
        End If

    End Sub
    ''' <summary>
    ''' Closes the form, first offering to save when there are unsaved changes and Users_Check(3) is
    ''' set. SExit records whether closing may proceed, and Me_FormClosing reads it. A failed Yes
    ''' save leaves the form open.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then

            Dim Answer As Integer = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion, STitle)

            If Answer = vbCancel Then Exit Sub

            ' Ok is preset so that answering No closes without saving, and only a failed save
            ' clears it.
            Ok = True

            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Me.Cursor = Cursors.Default

            SExit = Ok

            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so Sub_Exit decides afresh. When it closes the form, Me_FormClosing
        ' finds SExit True and does not ask again.
        SExit = False
        Sub_Exit()
    End Sub
    ''' <summary>
    ''' Saves pending changes first and stops if that fails. Then, for a stored, editable card,
    ''' opens FrmAME01 with Identity in its Tag and the name prefilled, and copies the Tag back into
    ''' Identity afterwards.
    ''' </summary>
    Private Sub CmdVAT_Click(sender As Object, e As EventArgs) Handles CmdVAT.Click
        If CmdSave.Enabled Then
            S_Save()
            If Not Ok Then Exit Sub
        End If
        If NumRec = 0 Then Exit Sub
        If Not NewEdit Then Exit Sub

        Dim FrmAME01 As New FrmAME01

        History_Check(185, SCode.Text, "", SName.Text)

        tNoInv = ""

        tTPay = SCode.Text
        T_UUID = UUID

        FrmAME01.Tag = Identity.Text.Trim
        FrmAME01.RegistrationName.Text = SName.Text

        FrmAME01.ShowDialog(Me)
        Identity.Text = FrmAME01.Tag
    End Sub
    ''' <summary>
    ''' Escape exits, and F9 and F10 act only while New and Save are enabled. With Users_CheckL(0),
    ''' Alt underlines the same labels that Me_MouseDown lets the user rename.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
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
    ''' The order matters here: captions before labels, lists before the first load, and change
    ''' handlers last.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' TAccounts03 must be loaded before C_Labels reads captions from it.
        Read_TAccounts(3)
        C_Labels()
        Read_Text(SDay, "ACC_A", "Day")
        ' The lists are filled before Fill_Card, which selects items in them by index.
        Read_CustomerType(RMoney, False)
        Read_PartName(Kind, "ACC_A", "Kind")
        Read_Ras(KindR, 0)
        Read_TPay(TPay, False)
        Read_TSale(TSale, True)
        Read_SMoney(SMoney)
        Read_Text(NameKh, "ACC_A", "NameKh")
        ' The card to open arrives through T_UUID.
        UUID = T_UUID
        Read_Text(Addr4, "ACC_A", "Addr4")
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Handlers are attached only after the first Fill_Card, so loading the first card does not
        ' mark it changed. Every TextBox, ComboBox, CheckBox and RadioButton reports edits through
        ' SomethingChanged, and controls whose AccessibleName is K also get Field_KeyDown.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler DirectCast(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctrl, TextBox).TextChanged, AddressOf Me.SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler DirectCast(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctrl, ComboBox).TextChanged, AddressOf Me.SomethingChanged
                AddHandler DirectCast(ctrl, ComboBox).SelectedIndexChanged, AddressOf Me.SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler DirectCast(ctrl, CheckBox).CheckedChanged, AddressOf Me.SomethingChanged
            ElseIf TypeOf ctrl Is RadioButton Then
                AddHandler DirectCast(ctrl, RadioButton).CheckedChanged, AddressOf Me.SomethingChanged
            End If
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub
    ''' <summary>
    ''' If the close did not come through Sub_Exit, Sub_Exit asks now. The close is cancelled unless
    ''' SExit ends True, and a completed close calls Check_For_Edit with False for the card.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not SExit Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit

        If SExit Then Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)

    End Sub
    ''' <summary>
    ''' Shared handler for all input controls. Only the first change after a load or save calls
    ''' Majed; later changes return at once.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the parent account named by CodeR and accepts it only if that row's NoName is True
    ''' and SCode starts with CodeR and is longer. On acceptance, SNameR shows the parent's name and
    ''' Mos becomes the parent's Mos plus one. Otherwise SNameR is cleared and Mos is 1, which makes
    ''' S_Save reject the card. For example, CodeR 12 with parent Mos 2 and SCode 1205 gives Mos 3,
    ''' while SCode 1305 gives Mos 1.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged, CodeR.TextChanged, SName.TextChanged
        On Error Resume Next
        ' A local DataSet is used because this handler also fires inside Fill_Card and must not
        ' disturb the form-level DS.
        Dim DS As New DataSet
        If SCode.Text <> "" And CodeR.Text <> "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & Sql_Text(CodeR.Text) & "'", "ACC_A", DS)
            ' Mid is 1-based, so this takes the first Len(CodeR) characters of SCode for the
            ' prefix test below.
            Dim MyString As String = Mid(SCode.Text, 1, Len(CodeR.Text))
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                If DS.Tables("ACC_A").Rows(0)("Code").ToString = CodeR.Text And
               CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) And
               Len(SCode.Text) > Len(CodeR.Text) And
               MyString = CodeR.Text Then
                    SNameR.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    Mos = Val(DS.Tables("ACC_A").Rows(0)("Mos").ToString) + 1
                    Me.Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    SNameR.Text = ""
                    Mos = 1
                    Me.Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                SNameR.Text = ""
                Mos = 1
                Me.Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            DS.Clear()
        Else
            SNameR.Text = ""
            Mos = 1
            Me.Text = TAccounts03(38) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub
    ''' <summary>
    ''' Derives Bak from Sol and Rased, picking the formula from whether Maden exceeds Daen and from
    ''' the sign of Sol. For example, Maden 100, Daen 50, Sol 300 and Rased 80 give 220, while Maden
    ''' 50 with Daen 100 gives 380. When Maden equals Daen and both Sol and Rased are nonzero, Bak
    ''' keeps its value.
    ''' </summary>
    Private Sub Sol_TextChanged(sender As Object, e As EventArgs) Handles Sol.TextChanged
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
    ''' When the form opens on an existing card with a stored GSearch(1) query, runs that query and
    ''' keeps every result's UUID in Id_Number, selecting the current one. Otherwise the navigation
    ''' panel is hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(1) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(1), "ACC_A", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_A").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix and returns the first hit, or -1 when the UUID is
            ' absent.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Shows a 1-based position, so index 2 of 10 items reads 3  Of  10. With nothing selected, it
    ''' reads 0.
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    ''' <summary>
    ''' Dispatches on the clicked button's Name. Ok is set only when the position really moves, so
    ''' Previous at the first item and Next at the last do nothing. A move calls Check_For_Edit with
    ''' False for the current card, re-reads New_Edit(4) and loads the selected UUID with the user's
    ''' defaults.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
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
    ''' <summary>
    ''' With Users_CheckL(0), a right-click on a renamable label stores that label's Tag in T_NumRec
    ''' as the TAccounts03 index and opens CMnu at the pointer.
    ''' </summary>
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown, Label9.MouseDown, Label10.MouseDown, Label7.MouseDown, Label37.MouseDown,
            Label36.MouseDown, Label31.MouseDown, Label29.MouseDown, Label26.MouseDown, Label24.MouseDown, Label21.MouseDown, Label17.MouseDown, Label12.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    ''' <summary>
    ''' Renames the caption picked in Me_MouseDown. A blank answer, which includes Cancel, changes
    ''' nothing.
    ''' </summary>
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim X As String = TAccounts03(T_NumRec)
        X = InputBox(LMessage(36), STitle, X, -1, -1)
        If X.Trim <> "" Then
            ' The new text goes to the Accounts row with Number 3 and NumP T_NumRec, in the column
            ' named Note followed by xLang.
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & Sql_Text(X.Trim) & "'", " Where [Number] = 3 And [NumP] = " & T_NumRec)
            ' List captions are matched on the old caption text, so this runs before TAccounts03
            ' is overwritten.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Sql_Text(X.Trim) & "', [Field_Caption2] = '" & Sql_Text(X.Trim) & "', [Def_Field_Caption2] = '" & Sql_Text(X.Trim) & "'",
             " Where [Table_Number] = 102 And [Field_Caption1] = '" & Sql_Text(TAccounts03(T_NumRec)) & "'")
            TAccounts03(T_NumRec) = X.Trim
            C_Labels()
        End If
    End Sub
    ''' <summary>
    ''' Reads two coordinates from Web and opens a map search for them in the default handler.
    ''' </summary>
    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click
        On Error Resume Next
        Dim tmp_x, tmp_y As Double
        ' Web is expected as six characters, a number, a comma, six more characters and a number.
        ' For example, xxxxxx24.5,yyyyyy46.7 gives 24.5 here and 46.7 below, and if either value
        ' parses to 0, nothing is opened.
        Dim xMyString As String = Mid(Web.Text.Trim, 7, Web.Text.Trim.IndexOf(",") - 6)
        tmp_y = Val(xMyString)
        Dim mo As Integer = Web.Text.Trim.Length - Web.Text.Trim.IndexOf(",") - 7
        xMyString = Mid(Web.Text.Trim, Web.Text.Trim.IndexOf(",") + 8, mo)
        tmp_x = Val(xMyString)
        If tmp_y <> 0 And tmp_x <> 0 Then Process.Start("http://maps.google.com/maps?q=" & tmp_y & "%2C" & tmp_x, "Default")
    End Sub
End Class
