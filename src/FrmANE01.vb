''' <summary>
''' Edits one ACC_A account as a card: it loads the row by UUID, lets the user change its code,
''' name, parent code (CodeR) and options, saves it, and when the code or name changes rewrites the
''' old values in the other tables that store them. Fill_Card loads or blanks the card, Majed sets
''' buttons and field visibility from the edit state and user permissions, and S_Save validates,
''' checks the code with Is_Older and writes. State sits in private fields (NumRec, UUID, LCode,
''' LName, IsChanged, Ok, NewEdit) and in shared globals passed to and from other forms, such as
''' T_UUID, tCodeR, GSearch, New_Edit and Is_Save. Change tracking relies on order: handlers are
''' attached after the first load, and each fill resets IsChanged at its end. The Move buttons step
''' through UUIDs loaded from GSearch(0).
''' </summary>
Public Class FrmANE01

    ''' <summary>
    ''' Sets every caption from the TAccounts01 and LCommand text arrays by fixed index;
    ''' EditLabel_Click calls it again after a rename, so these indexes must match the index a
    ''' right-clicked label passes through its Tag.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAccounts01(0) & " ..."
        Label1.Text = TAccounts01(1) & " : "
        Label5.Text = TAccounts01(2) & " : "
        Label3.Text = TAccounts01(3) & " : "
        Label2.Text = TAccounts01(4) & " : "
        Option1.Text = TAccounts01(5)
        Option2.Text = TAccounts01(6)
        Label4.Text = TAccounts01(7) & " : "
        Label6.Text = TAccounts01(8) & " : "
        Label11.Text = TAccounts01(9) & " : "
        Label13.Text = TAccounts01(10) & " : "
        Label8.Text = TAccounts01(11) & " : "
        Label7.Text = TAccounts01(12) & " : "
        Label18.Text = TAccounts01(13) & " : "
        Label12.Text = TAccounts01(14) & " : "
        SP.Text = TAccounts01(15)
        GroupBox4.Text = " " & TAccounts01(16) & " "
        Label19.Text = TAccounts01(17) & " : "
        Label15.Text = TAccounts01(18)
        Label20.Text = TAccounts01(19)
        Label21.Text = TAccounts01(20)
        Label22.Text = TAccounts01(21)
        Label23.Text = TAccounts01(22)
        Label24.Text = TAccounts01(23) & " : "

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdMove.Text = LCommand(27)
        CmdSupplier.Text = LCommand(28)
        CmdCustomer.Text = LCommand(29)
        CmdImage.Text = LCommand(65)
        CmdExit.Text = LCommand(1)

        ' Besides captions, this overwrites NewEdit with New_Edit(0), including when
        ' EditLabel_Click calls it in the middle of editing a card.
        NewEdit = New_Edit(0)

    End Sub

    ''' <summary>
    ''' Loads the record whose key is in the UUID field, or prepares a blank card when no row
    ''' matches. MR True also resets the fields a new card would otherwise inherit from the previous
    ''' one (KindE, CodeR, Money, the options, the type combos, Kind); CmdNew passes False so those
    ''' carry over to the next account.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)

        On Error Resume Next

        If MR Then
            KindE.Text = ""
            SKindE.Text = ""
            SNoName.SelectedIndex = 3
            CodeR.Text = ""
            Money.Text = Users_Money
            SNameR.Text = ""
            Option1.Checked = False
            Option2.Checked = True
            SNoNameE.SelectedIndex = 0
            Kind.Text = Users_PartName
        End If

        ' LCode and LName keep the code and name as read; S_Save compares them with the edited
        ' text to decide whether references elsewhere must be renamed.
        LName = ""
        Note.Text = ""
        SRased.Text = ""
        ' NumRec 0 marks an unsaved card: Majed disables the move, customer, supplier and image
        ' buttons, and S_Save creates the row first.
        NumRec = 0
        TSale = ""
        TSaleE = ""
        TPay = ""
        TPayE = ""

        SCode.Text = ""
        SName.Text = ""
        Mos = 1
        NameR.Text = ""
        LCode = ""
        Sol.Text = 0
        NoSol.Text = ""
        LNoName = False
        Maden.Text = 0
        Daen.Text = 0
        Bak.Text = 0
        Rased.Text = 0
        SDate.Value = Now.Date
        SP.Checked = Users_Check(19)

        ' Normally reads the single row with this UUID; with OpenHistory the query has no filter
        ' and the card shows the first row returned.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM ACC_A Where UUID = '" & UUID & "'", "ACC_A", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        End If

        If DS.Tables("ACC_A").Rows.Count > 0 Then
            ' Mos is a Byte, so the stored text must convert to 0–255. When their text actually
            ' changes, the SName, SCode and CodeR assignments below raise SCode_TextChanged, which
            ' resets Mos and the title from the parent account.
            Mos = DS.Tables("ACC_A").Rows(0).Item("Mos").ToString
            LCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            LName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            NameR.Text = DS.Tables("ACC_A").Rows(0).Item("NameR").ToString
            ' NoName is stored as text and converted to Boolean here and in the If below; it
            ' decides which of the two option buttons is checked.
            LNoName = DS.Tables("ACC_A").Rows(0).Item("NoName").ToString
            If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                Option1.Checked = True
                Option2.Checked = False
            Else
                Option2.Checked = True
                Option1.Checked = False
            End If

            TSale = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
            TSaleE = DS.Tables("ACC_A").Rows(0).Item("TSaleE").ToString
            TPay = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
            TPayE = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString

            ' tCodeR is shared state: it remembers this record's parent code so a following new
            ' card starts under the same parent.
            tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            CodeR.Text = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            KindE.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
            Sol.Text = DS.Tables("ACC_A").Rows(0).Item("Sol").ToString
            Kind.Text = DS.Tables("ACC_A").Rows(0).Item("Kind").ToString
            Money.Text = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
            ' The combo indexes are stored as text; Val turns a blank or non-numeric value into 0,
            ' the first item.
            SNoName.SelectedIndex = Val(DS.Tables("ACC_A").Rows(0).Item("SNoName").ToString)
            SNoNameE.SelectedIndex = Val(DS.Tables("ACC_A").Rows(0).Item("SNoNameE").ToString)
            SDate.Value = DS.Tables("ACC_A").Rows(0).Item("Date").ToString
            SP.Checked = DS.Tables("ACC_A").Rows(0).Item("SP").ToString
            Maden.Text = DS.Tables("ACC_A").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_A").Rows(0).Item("Daen").ToString
            Bak.Text = DS.Tables("ACC_A").Rows(0).Item("Bak").ToString
            Rased.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString
            SRased.Text = DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
            Note.Text = DS.Tables("ACC_A").Rows(0).Item("Note").ToString
            ' Title: caption 24, Mos, the user who last saved, and the last-save date in R_Date
            ' format.
            Me.Text = TAccounts01(24) & " " & Mos & " / " & DS.Tables("ACC_A").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_A").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' No row matched, so the card is new: it takes the remembered parent code, and
            ' Read_SCode proposes a code; the SNoName_N and SNoNameE_N values after that call set
            ' the two type combos.
            CodeR.Text = tCodeR
            Mos = Mos + 1
            SCode.Text = Read_SCode(tCodeR, SNoName_N, Money.Text, SNoNameE_N, Option1.Checked, "ACC_A")
            SNoName.SelectedIndex = Val(SNoName_N)
            SNoNameE.SelectedIndex = Val(SNoNameE_N)
        End If

        ' The True call runs after a record is loaded and its result becomes NewEdit, which Majed
        ' uses to allow saving; the same call with False is made before the form leaves a record
        ' (CmdNew, navigation, the customer and supplier forms, closing).
        NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
        DS.Clear()
        ' The assignments above fire the change handlers attached in Me_Load, which set IsChanged;
        ' resetting it here makes a freshly loaded card count as unchanged, so Majed disables
        ' Save.
        IsChanged = False

        Majed()

    End Sub

    ''' <summary>
    ''' Recomputes which buttons are enabled and which fields are visible from IsChanged, NewEdit,
    ''' NumRec, OpenHistory and the Users_CheckL and Users_EmpChk permission arrays; called after
    ''' each load, each save and the first change.
    ''' </summary>
    Private Sub Majed()
        ' Save is enabled only when the card changed since its load or save and NewEdit allows
        ' editing.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(3) And Not OpenHistory
        ' Move, customer and supplier actions need a saved row, so NumRec 0 disables them whatever
        ' the permissions.
        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153) And Not OpenHistory
            CmdCustomer.Enabled = Users_EmpChk(51) And Not OpenHistory
            CmdSupplier.Enabled = Users_EmpChk(61) And Not OpenHistory
        Else
            CmdMove.Enabled = False
            CmdCustomer.Enabled = False
            CmdSupplier.Enabled = False
        End If

        ' One permission shows or hides all five balance fields together.
        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRased.Visible = Users_CheckL(6)
        Bak.Visible = Users_CheckL(6)
        SP.Visible = Users_CheckL(7)
        Kind.Enabled = Users_CheckL(10)

        ' In a single-line If every colon-separated statement is conditional, so all three fields
        ' lock only when Users_CheckL(0) is False.
        If Not Users_CheckL(0) Then Kind.Enabled = False : SCode.Enabled = False : CodeR.Enabled = False
        ' Overrides the image setting above for an unsaved card.
        If NumRec = 0 Then CmdImage.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets Ok to False only when another row already uses the entered code. With no row, or the
    ''' first row found having this card's own Number, Ok is True; e.g. code 1201 found on Number 15
    ''' while NumRec is 15 passes, found on Number 16 fails.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        Read_To_DataSet("Select [Number] From [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count = 0 Then
            Ok = True
        Else
            ' The stored Number is text compared with the Long NumRec, so VB converts between them
            ' for the comparison.
            If DS.Tables("ACC_A").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            Else
                If Not (DS.Tables("ACC_A").Rows(0).Item("Number").ToString = NumRec) Then Ok = False
            End If
        End If

        DS.Tables("ACC_A").Clear()
    End Sub

    ''' <summary>
    ''' Validates the card, checks that the code is unique, creates the row on first save, writes
    ''' every field, and when the code or name changed rewrites the old values wherever other tables
    ''' hold them. Any rejection sets Ok to False so CmdNew and Sub_Exit know not to continue.
    ''' </summary>
    Private Sub S_Save()

        On Error Resume Next

        ' Check_Sync(True) returning True stops the save before anything is read or written.
        If Check_Sync(True) Then Ok = False : Exit Sub

        SCode.Text = SCode.Text.Trim
        Open_Net()
        ' A blank code is generated from a parent code: the remembered tCodeR when CodeR is blank,
        ' otherwise CodeR.
        If SCode.Text = "" And CodeR.Text = "" Then SCode.Text = Read_SCode(tCodeR, "", "", "", True, "ACC_A")
        If SCode.Text = "" And Not CodeR.Text = "" Then SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_A")

        ' OlderCA is True when any ACC_A row has the previously saved code LCode as its CodeR; for
        ' a new card LCode is "", so the search is for rows with a blank CodeR.
        Dim OlderCA As Boolean
        Read_To_DataSet("SELECT * FROM ACC_A Where [CodeR] = '" & LCode.Replace("'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count = 0 Then OlderCA = False Else OlderCA = True
        DS.Tables("ACC_A").Clear()

        ' Checks run in order and stop at the first failure, focusing the field to fix: name,
        ' Money, parent code when Option2 is checked, parent name for a non-blank CodeR, then the
        ' two option-change rules.
        If SName.Text.Trim = "" Then
            MsgBox(LMessage(48), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
            Exit Sub
        End If
        If Money.Text = "" Then
            MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle)
            Money.Focus()
            Ok = False
            Exit Sub
        End If
        If Option2.Checked And CodeR.Text = "" Then
            MsgBox(LMessage(50), MsgBoxStyle.Exclamation, STitle)
            SNameR.Focus()
            Ok = False
            Exit Sub
        End If
        ' SNameR is filled by SCode_TextChanged only when CodeR names an existing account with
        ' NoName set and SCode begins with CodeR, so a blank SNameR here means that parent check
        ' failed.
        If Not CodeR.Text = "" And SNameR.Text = "" Then
            MsgBox(LMessage(51), MsgBoxStyle.Exclamation, STitle)
            CodeR.Focus()
            Ok = False
            Exit Sub
        End If
        ' Option2 cannot be chosen for an account saved with NoName set while rows still use its
        ' code as CodeR.
        If Option2.Checked And OlderCA And LNoName Then
            MsgBox(LMessage(52), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
            Exit Sub
        End If
        ' Option1 cannot be chosen for an account saved without NoName while Maden or Daen is
        ' non-zero.
        If Option1.Checked And Not LNoName And (Not Val(Maden.Text) = 0 Or Not Val(Daen.Text) = 0) Then
            MsgBox(LMessage(53), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
            Exit Sub
        End If


        ' Runs after the field checks; its Ok result decides between writing and the
        ' duplicate-code message below.
        Is_Older()

        If Ok Then
            Last_UUID_History = UUID
            History_Check(2, SCode.Text, "", SName.Text)
            ' The first save creates an empty row and keeps the returned number in NumRec; the
            ' update below then writes the fields to the row selected by UUID.
            If NumRec = 0 Then
                History_Check(1, SCode.Text, "", SName.Text)
                NumRec = Add_Empty_Rec(10, "ACC_A", 0, SCode.Text, "", UUID)
            End If

            ' SKindE is filled only when KindE resolves to an ACC_B account, so an unresolved
            ' KindE is stored as blank.
            If SKindE.Text = "" Then KindE.Text = ""
            ' A blank NameR defaults to the trimmed name.
            If NameR.Text = "" Then NameR.Text = SName.Text.Trim
            If Option1.Checked Then SNoNameE.SelectedIndex = 0
            ' Price and payment defaults are set only while TSale is blank: SNoNameE index 2 (the
            ' one that shows CmdSupplier) takes UnitPrice1(Users_SupPrice + 1), any other index
            ' UnitPrice1(Users_CusPrice + 1), and both take payment entry 5.
            If TSale = "" And SNoNameE.SelectedIndex = 2 Then
                TSale = UnitPrice1(Users_SupPrice + 1)
                TSaleE = UnitPrice2(Users_SupPrice + 1)
                TPay = PaymentType1(5)
                TPayE = PaymentType2(5)
            Else
                If TSale = "" And SNoNameE.SelectedIndex <> 2 Then
                    TSale = UnitPrice1(Users_CusPrice + 1)
                    TSaleE = UnitPrice2(Users_CusPrice + 1)
                    TPay = PaymentType1(5)
                    TPayE = PaymentType2(5)
                End If
            End If

            ' Writes all card fields to the row with this UUID in one statement; text values have
            ' single quotes doubled, and UserName and LastDate record this save.
            DataUpDate("ACC_A", "[Mos] = " & Mos &
                                ", [Code] = '" & SCode.Text.Replace("'", "''") & "'" &
                               ", [Name] = '" & SName.Text.Trim.Replace("'", "''") & "'" &
                               ", [CodeR] = '" & CodeR.Text.Trim.Replace("'", "''") & "'" &
                               ", [NameR] = '" & NameR.Text.Trim.Replace("'", "''") & "'" &
                               ", [Kind] = '" & Kind.Text.Trim.Replace("'", "''") & "'" &
                               ", [KindE] = '" & KindE.Text.Trim.Replace("'", "''") & "'" &
                               ", [NoName] = " & Change_To_String(Option1.Checked) &
                               ", [SNoName] = '" & SNoName.SelectedIndex & "'" &
                               ", [SNoNameE] = '" & SNoNameE.SelectedIndex & "'" &
                               ", [Sol] = " & Val(Sol.Text) &
                               ", [Bak] = " & Val(Bak.Text) &
                               ", [Money] = '" & Money.Text.Trim.Replace("'", "''") & "'" &
                               ", [Date] = '" & Format(SDate.Value, S_Date) & "'" &
                               ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "'" &
                               ", [TPay] = '" & TPay & "'" &
                               ", [TPayE] = '" & TPayE & "'" &
                               ", [TSale] = '" & TSale & "'" &
                               ", [TSaleE] = '" & TSaleE & "'" &
                               ", [SP] = " & Change_To_String(SP.Checked) &
                               ", [Tools] = " & Change_To_String(False) &
                               ", [UserName] = '" & Users_UserName & "'" &
                               ", [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)

            ' When the account is saved as Option1 and rows used its old code as CodeR, those rows
            ' are pointed to the new code. LCode still holds the old code here and is only
            ' replaced after this block.
            If Option1.Checked And OlderCA And Not LCode = "" Then DataUpDate("ACC_A", "[CodeR] = '" & SCode.Text.Replace("'", "''") & "'", " Where [CodeR] = '" & LCode.Replace("'", "''") & "'", LCode, "", 0, False)
            ' LCode is blank on a first save, so nothing is renamed then; otherwise a changed code
            ' or name starts the propagation.
            If Not LCode = "" And (Not LCode = SCode.Text Or Not LName = SName.Text) Then

                ' A changed code is replaced in each listed table and column that holds the old
                ' code, one statement per column.
                If Not LCode = SCode.Text Then
                    DataUpDate("ACC_B", "[RMoney] = '" & SCode.Text.Replace("'", "''") & "'", " Where [RMoney] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("ACC_D", "[CodeD] = '" & SCode.Text.Replace("'", "''") & "'", " Where [CodeD] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("ACC_S", "[Code1] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code1] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("ACC_S", "[Code2] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code2] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Emp_B", "[Code1] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code1] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Emp_B", "[Code2] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code2] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Emp_B", "[Code3] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code3] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)

                    ' These ACC_T updates touch only rows with T_UUID '0' and the Num and Amount
                    ' ranges in each filter; ACC_T rows outside them keep the old code.
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 111 And [Amount] >= 0 And [Amount] <= 6")
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And (([Num] >= 105 And [Num] <= 114) Or ([Num] >= 218 And [Num] <= 219) Or ([Num] >= 229 And [Num] <= 231)) And [Amount] >= 7 And [Amount] <= 8")
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 107 And [Amount] >= 16 And [Amount] <= 19")
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 23 And [Amount] <= 37")
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And [Num] = 105 And [Amount] >= 39 And [Amount] <= 43")
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And [Num] >= 132 And [Num] <= 134 And [Amount] >= 39 And [Amount] <= 43")
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 106 And [Amount] >= 44 And [Amount] <= 50")
                    UpDateData("ACC_T", "[Note] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Note] = '" & LCode.Replace("'", "''") & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 51 And [Amount] <= 52")

                    DataUpDate("Employee", "[Text04] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Text04] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text05] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Text05] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Stock_B", "[Color] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Color] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Stock_D", "[CodeA] = '" & SCode.Text.Replace("'", "''") & "'", " Where [CodeA] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)

                    UpDateData("Constants", "[Code1] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code1] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code2] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code2] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code3] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code3] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Name3] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Name3] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code4] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code4] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Name4] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Name4] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code5] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code5] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Name5] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Name5] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code6] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code6] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code7] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code7] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code8] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code8] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code9] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code9] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code10] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code10] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code11] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code11] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code12] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code12] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Code13] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Code13] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[Stock] = '" & SCode.Text.Replace("'", "''") & "'", " Where [Stock] = '" & LCode.Replace("'", "''") & "'")
                    UpDateData("Constants", "[SGroup] = '" & SCode.Text.Replace("'", "''") & "'", " Where [SGroup] = '" & LCode.Replace("'", "''") & "'")
                End If
                ' Tables that store the name beside the code get both rewritten, for a code change
                ' and for a name-only change alike.
                If Not LCode = SCode.Text Or Not LName = SName.Text Then
                    DataUpDate("ACC_E", "[Code] = '" & SCode.Text.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "'", " Where [Code] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("ACC_K", "[Code1] = '" & SCode.Text.Replace("'", "''") & "', [Name1] = '" & SName.Text.Trim.Replace("'", "''") & "'", " Where [Code1] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("ACC_K", "[Code2] = '" & SCode.Text.Replace("'", "''") & "', [Name2] = '" & SName.Text.Trim.Replace("'", "''") & "'", " Where [Code2] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("ACC_K", "[Code3] = '" & SCode.Text.Replace("'", "''") & "', [Name3] = '" & SName.Text.Trim.Replace("'", "''") & "'", " Where [Code3] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Stock_F", "[Code] = '" & SCode.Text.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "'", " Where [Code] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                    DataUpDate("Stock_L", "[Code] = '" & SCode.Text.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "'", " Where [Code] = '" & LCode.Replace("'", "''") & "'", "", "", 0, False)
                End If
            End If

            ' Slot 0 of the shared Is_Save array records a successful save from this form;
            ' CmdCustomer and CmdSupplier read slots 4 and 5 the same way after their sub-forms.
            Is_Save(0) = True
            SCode.Focus()

            ' The saved values become the baseline for the next save's rename checks.
            LCode = SCode.Text
            LName = SName.Text
            IsChanged = False
            Majed()
        Else
            ' Ok False tells CmdNew and Sub_Exit not to proceed.
            MsgBox(LMessage(54), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
            ' On a duplicate code the user's entry is replaced with a freshly generated code under
            ' CodeR.
            SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_A")
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Starts a new card. If changes are pending and Users_Check(0) asks for confirmation, the
    ''' OkCancel Or AbortRetryIgnore flags combine to 3, the Yes/No/Cancel buttons: Cancel (2) keeps
    ''' the card, Yes (6) saves first and stops if the save fails, No (7) drops the changes.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then Call S_Save()
        End If

        If Ok Then
            ' The False call is made for the record being left, before UUID is cleared; NewEdit is
            ' then forced True for the blank card.
            Call Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            NewEdit = True
            ' Remembering CodeR and passing False to Fill_Card makes the new card start with the
            ' same parent, Money, Kind and option settings.
            tCodeR = CodeR.Text
            UUID = ""
            Fill_Card(False)
            SCode.Focus()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The code reaches FrmAAE11 through the shared tCode; Users_Check(10) chooses a modeless
    ''' window over a modal one.
    ''' </summary>
    Private Sub CmdMove_Click(sender As Object, e As EventArgs) Handles CmdMove.Click
        Dim f As New FrmAAE11
        tCode = SCode.Text
        If Users_Check(10) Then
            f.Show(Me)
        Else
            f.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmDocE for this account, passing the code and UUID through the shared tTPay and
    ''' T_UUID and clearing tNoInv.
    ''' </summary>
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim f As New FrmDocE

        History_Check(184, SCode.Text, "", SName.Text)

        tNoInv = ""
        tTPay = SCode.Text
        T_UUID = UUID
        f.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens FrmANE02 for this account. Inputs go through shared state: tCodeR, T_UUID, New_Edit(4)
    ''' from permission 52, and GSearch(1), a query for this record's Number. Is_Save(4) is cleared
    ''' before the modal dialog and read after it: True reloads the card with Fill_Card(True),
    ''' otherwise the True Check_For_Edit call sets NewEdit again.
    ''' </summary>
    Private Sub CmdCustomer_Click(sender As Object, e As EventArgs) Handles CmdCustomer.Click
        If NumRec <= 0 Then Exit Sub
        Dim f As New FrmANE02

        tCodeR = CodeR.Text

        New_Edit(4) = Users_EmpChk(52)
        T_UUID = UUID
        Is_Save(4) = False

        GSearch(1) = "SELECT Number FROM [ACC_A] Where [Number] = " & NumRec
        ' The False call before the dialog and the True call after it surround the time the
        ' sub-form works on this record.
        Call Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
        f.ShowDialog(Me)

        If Is_Save(4) Then
            Fill_Card(True)
        Else
            NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as CmdCustomer_Click for FrmANE03, using New_Edit(5), permission 62, GSearch(2)
    ''' and Is_Save(5).
    ''' </summary>
    Private Sub CmdSupplier_Click(sender As Object, e As EventArgs) Handles CmdSupplier.Click
        If NumRec <= 0 Then Exit Sub
        Dim f As New FrmANE03

        tCodeR = CodeR.Text

        New_Edit(5) = Users_EmpChk(62)
        T_UUID = UUID
        Is_Save(5) = False
        GSearch(2) = "SELECT Number FROM [ACC_A] Where [Number] = " & NumRec

        Call Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
        f.ShowDialog(Me)

        If Is_Save(5) Then
            Fill_Card(True)
        Else
            NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the form may close and records that in SExit, which Me_FormClosing uses to
    ''' cancel or allow the close. With pending changes and Users_Check(3) it asks Yes/No/Cancel:
    ''' Cancel (2) leaves SExit False, Yes (6) saves and closes only if the save succeeded, No (7)
    ''' closes without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim A As Integer

        If CmdSave.Enabled And Users_Check(3) Then
            A = MsgBox(LMessage(17), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If A = 2 Then
                Exit Sub
            Else
                ' Ok is set True first so a No answer, which skips S_Save, still counts as
                ' success.
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If A = 6 Then Call S_Save()
                Me.Cursor = Cursors.Default
                SExit = Ok
                If Ok Then Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so Sub_Exit decides afresh; the close it triggers reaches
        ' Me_FormClosing with SExit already True, so Sub_Exit does not run a second time.
        SExit = False
        Call Sub_Exit()
    End Sub

    ''' <summary>
    ''' True once leaving has been approved; read by Me_FormClosing.
    ''' </summary>
    Private SExit As Boolean
    Private DS As New DataSet
    ''' <summary>
    ''' Edit permission for the current card, from New_Edit(0) or Check_For_Edit; gates Save in
    ''' Majed.
    ''' </summary>
    Private NewEdit As Boolean
    ''' <summary>
    ''' Row number of the loaded record; 0 means not yet saved.
    ''' </summary>
    Private NumRec As Long = 0
    ''' <summary>
    ''' Key of the loaded record; "" for a new card.
    ''' </summary>
    Private UUID As String = ""
    ''' <summary>
    ''' Outcome flag set by S_Save and Is_Older, reused by the navigation buttons to mean the
    ''' position moved.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' NoName as loaded, used by S_Save's option-change rules.
    ''' </summary>
    Private LNoName As Boolean
    ''' <summary>
    ''' Code and name as last loaded or saved; S_Save compares them with the edited values.
    ''' </summary>
    Private LCode, LName As String
    ''' <summary>
    ''' A ListBox created in code that holds the ordered UUIDs for the navigation buttons.
    ''' </summary>
    Private Id_Number As New ListBox
    ''' <summary>
    ''' True after the first change since load or save; set by SomethingChanged.
    ''' </summary>
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' A Byte, so 0–255; shown in the title.
    ''' </summary>
    Private Mos As Byte = 1

    ''' <summary>
    ''' Passed to Read_SCode for a new card; their values afterwards set the two type combos.
    ''' </summary>
    Private SNoName_N, SNoNameE_N As String
    ''' <summary>
    ''' Price and payment values of the record, kept outside the controls; S_Save fills defaults
    ''' while TSale is blank.
    ''' </summary>
    Private TSale, TSaleE, TPay, TPayE As String

    ''' <summary>
    ''' Escape goes through CmdExit so closing follows the save prompt; F9 and F10 fire New and Save
    ''' only when those buttons are enabled; Alt underlines Label24 for users with Users_CheckL(0),
    ''' whose right-click opens the caption editor.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then CmdExit.PerformClick() : Exit Sub
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then CmdNew.PerformClick() : Exit Sub
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then CmdSave.PerformClick() : Exit Sub
        If e.KeyCode = Keys.Menu And Users_CheckL(0) Then Label24.Font = New Font(Label24.Font, FontStyle.Underline)
    End Sub

    ''' <summary>
    ''' Order matters: captions need Read_TAccounts(1) first, the lists must be filled before
    ''' Fill_Card sets their SelectedIndex, UUID comes from the shared T_UUID before the first load,
    ''' and FillDataSetAndView needs that UUID.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TAccounts(1)
        C_Labels()
        Read_SMoney(Money)
        Read_FinalAccount(SNoName, False)
        Read_Text(NameR, "ACC_A", "NameR")
        Read_PartName(Kind, "ACC_A", "Kind")
        Read_AccountListType(SNoNameE, False)
        UUID = T_UUID
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Change handlers are attached after the first Fill_Card so the initial load does not mark
        ' the card changed. Each TextBox, ComboBox, CheckBox, RadioButton and DateTimePicker
        ' routes its change event to SomethingChanged; text and combo boxes also get the shared
        ' Field_KeyPress.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf (Ctrl) Is TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, AddressOf Module08.Field_KeyPress
                AddHandler DirectCast(Ctrl, TextBox).TextChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (Ctrl) Is ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).KeyPress, AddressOf Module08.Field_KeyPress
                AddHandler DirectCast(Ctrl, ComboBox).TextChanged, Sub(a, b) SomethingChanged()
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (Ctrl) Is CheckBox Then
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (Ctrl) Is RadioButton Then
                AddHandler DirectCast(Ctrl, RadioButton).CheckedChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (Ctrl) Is DateTimePicker Then
                AddHandler DirectCast(Ctrl, DateTimePicker).ValueChanged, Sub(a, b) SomethingChanged()
            End If

            ' Controls whose AccessibleName is "K" also get the shared Field_KeyDown handler.
            If Ctrl.AccessibleName = "K" Then
                AddHandler Ctrl.KeyDown, AddressOf Module08.Field_KeyDown
            End If

        Next

    End Sub

    ''' <summary>
    ''' A close by any route, window button or Me.Close, goes through Sub_Exit unless it was already
    ''' approved; e.Cancel keeps the form open while SExit stays False, and an approved close makes
    ''' the False Check_For_Edit call for the current record.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
    End Sub

    ''' <summary>
    ''' Only the first change calls Majed, which enables Save; later changes do nothing until
    ''' Fill_Card or S_Save resets IsChanged.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Resolves the parent account whenever the name, code or CodeR changes. The parent is the
    ''' ACC_A row whose Code equals CodeR; it counts only if its NoName is set and SCode is longer
    ''' than CodeR and starts with it. Example: CodeR "12", SCode "1205" gives Nm "12", so SNameR
    ''' gets the parent's name and Mos the parent's Mos + 1; SCode "1305" or "12" clears SNameR and
    ''' sets Mos to 1. The title is rebuilt with the current user and today's date.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, CodeR.TextChanged

        On Error Resume Next

        ' This local DS hides the form's shared DS, so the lookup leaves that one alone.
        Dim DS As New DataSet
        Dim Nm As String

        If Not SCode.Text = "" And Not CodeR.Text = "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & CodeR.Text.Replace("'", "''") & "'", "ACC_A", DS)
            Nm = Mid(SCode.Text, 1, Len(CodeR.Text))
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = CodeR.Text And DS.Tables("ACC_A").Rows(0).Item("NoName").ToString And Len(SCode.Text) > Len(CodeR.Text) And Nm = CodeR.Text Then
                    SNameR.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    Mos = Val(DS.Tables("ACC_A").Rows(0).Item("Mos").ToString) + 1
                    Me.Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    SNameR.Text = ""
                    Mos = 1
                    Me.Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                SNameR.Text = ""
                Mos = 1
                Me.Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            DS.Clear()
        Else
            SNameR.Text = ""
            Mos = 1
            Me.Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the ACC_B row with the entered code and NoName False and shows its name in SKindE;
    ''' blank or unknown codes clear SKindE, which S_Save uses to blank KindE. DatabaseType 1
    ''' compares NoName with a Boolean literal, other database types with the text 'False'.
    ''' </summary>
    Private Sub KindE_TextChanged(sender As Object, e As EventArgs) Handles KindE.TextChanged

        On Error Resume Next

        If Not KindE.Text = "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & KindE.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & KindE.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                SKindE.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                SKindE.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            SKindE.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets NoSol from the sign of Sol (BalanceType2 entry 2 for positive, 3 for negative, blank
    ''' for zero) and derives Bak from Sol, Rased and which of Maden and Daen is larger. Example:
    ''' Maden 500, Daen 200, Sol 300, Rased 100 gives Bak 300 − 100 = 200; with Daen larger it gives
    ''' 300 + 100 = 400.
    ''' </summary>
    Private Sub Sol_TextChanged(sender As Object, e As EventArgs) Handles Sol.TextChanged
        On Error Resume Next
        If Val(Sol.Text) > 0 Then NoSol.Text = BalanceType2(2) Else If Val(Sol.Text) < 0 Then NoSol.Text = BalanceType2(3) Else NoSol.Text = ""
        If Val(Maden.Text) > Val(Daen.Text) And Val(Sol.Text) > 0 Then
            Bak.Text = Math.Abs(Val(Sol.Text)) - Val(Rased.Text)
        Else
            If Val(Maden.Text) < Val(Daen.Text) And Val(Sol.Text) > 0 Then
                Bak.Text = Val(Sol.Text) + Val(Rased.Text)
            Else
                If Val(Maden.Text) > Val(Daen.Text) And Val(Sol.Text) < 0 Then
                    Bak.Text = Math.Abs(Val(Sol.Text)) + Val(Rased.Text)
                Else
                    If Val(Maden.Text) < Val(Daen.Text) And Val(Sol.Text) < 0 Then
                        Bak.Text = Math.Abs(Val(Sol.Text)) - Val(Rased.Text)
                    Else
                        ' Reached when Maden equals Daen or Sol is 0: Bak becomes |Sol| if Rased
                        ' is 0, or 0 if Sol is 0; with both non-zero Bak keeps its value.
                        If Val(Rased.Text) = 0 Then
                            Bak.Text = Math.Abs(Val(Sol.Text))
                        Else
                            If Val(Sol.Text) = 0 Then
                                Bak.Text = 0
                            End If
                        End If

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Index 0 hides both sub-form buttons, 1 shows only CmdCustomer, 2 only CmdSupplier; any other
    ''' index leaves them as they were.
    ''' </summary>
    Private Sub SNoNameE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SNoNameE.SelectedIndexChanged
        If SNoNameE.SelectedIndex = 0 Then
            CmdCustomer.Visible = False
            CmdSupplier.Visible = False
        Else
            If SNoNameE.SelectedIndex = 1 Then
                CmdCustomer.Visible = True
                CmdSupplier.Visible = False
            Else
                If SNoNameE.SelectedIndex = 2 Then
                    CmdCustomer.Visible = False
                    CmdSupplier.Visible = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus on as Tab does. F4, with permission 71 and outside history, opens the
    ''' FrmALE04 lookup seeded with the current code and name through tCode and tName; an OK (1) or
    ''' Yes (6) result copies column 1 of f.DG's current row into KindE, which triggers the name
    ''' lookup above.
    ''' </summary>
    Private Sub KindE_KeyDown(sender As Object, e As KeyEventArgs) Handles KindE.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        If e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim f As New FrmALE04
            Dim ZR As Integer
            tCode = KindE.Text
            tName = SKindE.Text
            ZR = f.ShowDialog(Me)
            If ZR = 1 Or ZR = 6 Then KindE.Text = f.DG(1, f.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Builds the navigation list: runs the shared GSearch(0) query and loads its UUID column into
    ''' Id_Number in query order (Sorted False), then selects the current record. FindString matches
    ''' the first item that begins with UUID and gives -1 when none does. Without a UUID or a search
    ''' query the navigation panel is hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If Not UUID = "" And Not GSearch(0) = "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(0), "ACC_A", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_A").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Shows the one-based position, e.g. SelectedIndex 2 of 10 items shows "3  Of  10"; no
    ''' selection (-1) shows "0  Of  10".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    ''' <summary>
    ''' One handler for all four buttons, told apart by the sender's Name. Ok here means the
    ''' position moved: Previous at the first item and Next at the last do nothing. After a move the
    ''' old record gets the False Check_For_Edit call, NewEdit resets to New_Edit(0), and the UUID
    ''' of the newly selected item is loaded.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveNext.Click, MoveLast.Click, MovePrevious.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
        Else
            If sender.Name = "MovePrevious" Then
                If Id_Number.SelectedIndex > 0 Then
                    Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                    Ok = True
                End If
            Else
                If sender.Name = "MoveNext" Then
                    If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                        Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                        Ok = True
                    End If
                Else
                    If sender.Name = "MoveLast" Then
                        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
                        Ok = True
                    End If
                End If
            End If
        End If

        If Ok Then
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            ShowPosition()
            NewEdit = New_Edit(0)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    ''' <summary>
    ''' Right-clicking Label24, for users with Users_CheckL(0), stores the label's Tag in the shared
    ''' T_NumRec as the TAccounts01 index to edit and calls CMnu.Show at the cursor.
    ''' </summary>
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label24.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim T As String
        T = TAccounts01(T_NumRec)
        T = InputBox(LMessage(36), STitle, T, -1, -1)

        If Not T.Trim = "" Then
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & T.Trim.Replace("'", "''") & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & T.Trim.Replace("'", "''") & "', [Field_Caption2] = '" & T.Trim.Replace("'", "''") & "', [Def_Field_Caption2] = '" & T.Trim.Replace("'", "''") & "'", " Where [Table_Number] = 101 And [Field_Caption1] = '" & TAccounts01(T_NumRec).Replace("'", "''") & "'")
            TAccounts01(T_NumRec) = T.Trim
            Call C_Labels()
        End If
    End Sub

End Class
