''' <summary>
''' Edits one account row of the ACC_A table. Me_Load fills the lookup lists and loads the row whose
''' UUID arrives in T_UUID, Fill_Card copies its columns into the controls, and S_Save checks them,
''' writes them back and, when the code or name changed, rewrites the old code in every table that
''' refers to it. Shared fields carry state between these steps: UUID and NumRec identify the loaded
''' row, with NumRec 0 for a record not yet stored, and LCode and LName hold the code and name as
''' last loaded or saved. Every edit sets IsChanged through SomethingChanged, and Majed turns that
''' flag and the user's permission checks into enabled buttons. The navigation buttons step through
''' the UUID list built by FillDataSetAndView, and every way of closing passes through Sub_Exit so
''' that unsaved edits can be saved, dropped or kept.
''' </summary>
Public Class FrmANA01
    ''' <summary>
    ''' Number shown in the caption after TAccounts01(24); it is read from the row, or set by
    ''' SCode_TextChanged to the parent's Mos plus one, and falls back to 1.
    ''' </summary>
    Dim Mos As Byte = 1
    ''' <summary>
    ''' Becomes True once the form may close; Me_FormClosing cancels any close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Dataset shared by Fill_Card, Is_Older, S_Save, KindE_TextChanged and FillDataSetAndView;
    ''' each of them clears it, or its own table, after reading.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' NumRec is the row's Number and stays 0 until the first save adds the row; UUID is the key
    ''' used in every Where clause and is empty for a new record.
    ''' </summary>
    Dim NewEdit As Boolean, NumRec As Long = 0, UUID As String = ""
    ''' <summary>
    ''' Result flag set by S_Save and Is_Older and read by CmdNew_Click and Sub_Exit;
    ''' MoveFirst_Click also uses it to mean that the position moved.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' The NoName column of the loaded row; S_Save stores Option1.Checked in that column, so
    ''' Option1 corresponds to NoName True.
    ''' </summary>
    Dim LNoName As Boolean
    ''' <summary>
    ''' Id_Number is a ListBox that the shown code never adds to the form; it serves only as an
    ''' ordered list of UUIDs with a current index for navigation.
    ''' </summary>
    Dim LCode As String, LName As String, Id_Number As New ListBox
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' SNoName_N and SNoNameE_N are read back after Read_SCode in Fill_Card to preset the two combo
    ''' boxes; the four price and payment texts are kept from the row and written back unchanged
    ''' unless TSale is empty at save time.
    ''' </summary>
    Dim SNoName_N As String, SNoNameE_N As String, TSale As String, TSaleE As String, TPay As String, TPayE As String

    Private Sub C_Labels()
        ' Every caption comes from the TAccounts01 and LCommand text tables, and EditLabel_Click
        ' runs this method again after a caption is renamed.
        Text = TAccounts01(0) & " ..."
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

        ' Because of this line, every call also resets NewEdit from New_Edit(0).
        NewEdit = New_Edit(0)
    End Sub

    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any assignment that fails, such as an unreadable date or an index outside a list, is
        ' skipped, and its control keeps the reset value set below.
        On Error Resume Next

        ' True also resets the fields that carry over between records (parent code, currency, kind
        ' and the options); CmdNew_Click passes False so that a new record keeps them from the
        ' previous one.
        If MR = True Then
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

        LName = ""
        Note.Text = ""
        SRased.Text = ""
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
        ' In history mode the whole ACC_A table of the history data is read and only its first row
        ' is shown.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM ACC_A Where UUID = '" & Replace(UUID, "'", "''") & "'", "ACC_A", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        End If
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            ' Columns arrive as strings, and VB converts them implicitly to Byte, Long and Boolean
            ' on assignment.
            Mos = DS.Tables("ACC_A").Rows(0).Item("Mos").ToString
            LCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            LName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            ' Assigning SName, SCode and CodeR raises SCode_TextChanged, which sets Mos again from
            ' the parent row, so the caption below can show that value instead of the Mos column.
            SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            NameR.Text = DS.Tables("ACC_A").Rows(0).Item("NameR").ToString
            LNoName = DS.Tables("ACC_A").Rows(0).Item("NoName").ToString
            If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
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

            ' Also kept in the shared tCodeR, which the new-record branch and S_Save fall back on
            ' when they propose a code.
            tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            CodeR.Text = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            KindE.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
            Sol.Text = DS.Tables("ACC_A").Rows(0).Item("Sol").ToString
            Kind.Text = DS.Tables("ACC_A").Rows(0).Item("Kind").ToString
            Money.Text = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
            SNoName.SelectedIndex = Val(DS.Tables("ACC_A").Rows(0).Item("SNoName").ToString)
            SNoNameE.SelectedIndex = Val(DS.Tables("ACC_A").Rows(0).Item("SNoNameE").ToString)
            SDate.Value = DS.Tables("ACC_A").Rows(0).Item("Date").ToString
            SP.Checked = DS.Tables("ACC_A").Rows(0).Item("SP").ToString
            Maden.Text = DS.Tables("ACC_A").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_A").Rows(0).Item("Daen").ToString
            Bak.Text = DS.Tables("ACC_A").Rows(0).Item("Bak").ToString
            Rased.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString
            SRased.Text = DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            Note.Text = DS.Tables("ACC_A").Rows(0).Item("Note").ToString
            Text = TAccounts01(24) & " " & Mos & " / " & DS.Tables("ACC_A").Rows(0).Item("UserName").ToString & " - " &
                   Format(CDate(DS.Tables("ACC_A").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            CodeR.Text = tCodeR
            Mos += 1
            SCode.Text = Read_SCode(tCodeR, SNoName_N, Money.Text, SNoNameE_N, Option1.Checked, "ACC_A")
            SNoName.SelectedIndex = Val(SNoName_N)
            SNoNameE.SelectedIndex = Val(SNoNameE_N)
        End If
        ' Called with True when a record is loaded; CmdNew_Click, navigation and closing call it
        ' with False before they leave a record.
        NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
        DS.Clear()
        ' The control assignments above raise SomethingChanged, so the flag is reset here before
        ' Majed works out the buttons.
        IsChanged = False
        Majed()
    End Sub

    Private Sub Majed()
        ' Save is enabled only after an edit, and then only if NewEdit allows it.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(3) And Not OpenHistory
        ' Move, Customer and Supplier need a stored record; in history mode every button except
        ' Save is disabled.
        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153) And Not OpenHistory
            CmdCustomer.Enabled = Users_EmpChk(51) And Not OpenHistory
            CmdSupplier.Enabled = Users_EmpChk(61) And Not OpenHistory
        Else
            CmdMove.Enabled = False
            CmdCustomer.Enabled = False
            CmdSupplier.Enabled = False
        End If

        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRased.Visible = Users_CheckL(6)
        Bak.Visible = Users_CheckL(6)
        SP.Visible = Users_CheckL(7)
        Kind.Enabled = Users_CheckL(10)
        ' Without Users_CheckL(0), Kind stays locked even when Users_CheckL(10) enabled it above.
        If Users_CheckL(0) = False Then
            Kind.Enabled = False
            SCode.Enabled = False
            CodeR.Enabled = False
        End If
        If NumRec = 0 Then
            CmdImage.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Sets Ok to True when no row has SCode or the first row holding it is the current record, and
    ''' to False otherwise; for example, a new record (NumRec 0) whose code row 17 already uses
    ''' gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count = 0 Then
            Ok = True
        Else
            ' Number comes back as a string and is compared with the Long NumRec through implicit
            ' conversion.
            If DS.Tables("ACC_A").Rows(0).Item("Number").ToString = NumRec Then Ok = True
            If DS.Tables("ACC_A").Rows(0).Item("Number").ToString <> NumRec Then Ok = False

        End If
        DS.Tables("ACC_A").Clear()
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync reports True the save stops at once, before Open_Net, with Ok False.
        If Check_Sync(True) Then
            Ok = False
            Return
        End If
        SCode.Text = SCode.Text.Trim
        ' Every return after this point calls Close_Net, so the connection opened here is closed
        ' on each path.
        Open_Net()
        ' A blank code is proposed from tCodeR when there is no parent, and from CodeR otherwise.
        If SCode.Text = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "", True, "ACC_A")
        ElseIf SCode.Text = "" And CodeR.Text <> "" Then
            SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_A")
        End If
        Dim LCheck As Boolean
        ' LCheck is True when some row names the loaded code as its CodeR, that is when the record
        ' has child accounts; it blocks one option change below and drives the update of the
        ' children.
        Read_To_DataSet("SELECT * FROM ACC_A Where [CodeR] = '" & Replace(LCode, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count = 0 Then LCheck = False Else LCheck = True
        DS.Tables("ACC_A").Clear()

        If SName.Text.Trim = "" Then
            MsgBox(LMessage(48), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
            Close_Net()
            Return
        End If
        If Money.Text = "" Then
            MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle)
            Money.Focus()
            Ok = False
            Close_Net()
            Return
        End If
        If Option2.Checked = True And CodeR.Text = "" Then
            MsgBox(LMessage(50), MsgBoxStyle.Exclamation, STitle)
            SNameR.Focus()
            Ok = False
            Close_Net()
            Return
        End If
        ' SNameR is filled by SCode_TextChanged only for a valid parent; for example, CodeR "12"
        ' with SCode "1205" passes, while SCode "1305" leaves SNameR empty and stops here.
        If CodeR.Text <> "" And SNameR.Text = "" Then
            MsgBox(LMessage(51), MsgBoxStyle.Exclamation, STitle)
            CodeR.Focus()
            Ok = False
            Close_Net()
            Return
        End If
        ' A record loaded as NoName that still has children cannot be switched to Option2.
        If Option2.Checked = True And LCheck And LNoName = True Then
            MsgBox(LMessage(52), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
            Close_Net()
            Return
        End If
        ' A record that was not NoName cannot be switched to Option1 while Maden or Daen is
        ' non-zero.
        If Option1.Checked = True And LNoName = False And (Val(Maden.Text) <> 0 Or Val(Daen.Text) <> 0) Then
            MsgBox(LMessage(53), MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
            Close_Net()
            Return
        End If

        Is_Older()
        If Ok = True Then
            Last_UUID_History = UUID
            History_Check(2, SCode.Text, "", SName.Text)
            ' A record that has never been stored first gets an empty row from Add_Empty_Rec,
            ' whose Number becomes NumRec; the update below then fills that row by UUID.
            If NumRec = 0 Then
                History_Check(1, SCode.Text, "", SName.Text)
                NumRec = Add_Empty_Rec(10, "ACC_A", 0, SCode.Text, "", UUID)
            End If

            ' A KindE code whose lookup found no name is dropped rather than stored.
            If SKindE.Text = "" Then KindE.Text = ""
            If NameR.Text = "" Then NameR.Text = SName.Text.Trim
            ' Option1 forces list type 0, which through SNoNameE_SelectedIndexChanged also hides
            ' the Customer and Supplier buttons.
            If Option1.Checked Then
                SNoNameE.SelectedIndex = 0
            End If
            ' Defaults are chosen only when TSale is empty: type 2 takes the price at position
            ' Users_SupPrice + 1 and any other type takes Users_CusPrice + 1, for example
            ' Users_CusPrice 0 gives UnitPrice1(1); both take payment type 5.
            If TSale = "" And SNoNameE.SelectedIndex = 2 Then
                TSale = UnitPrice1(Users_SupPrice + 1)
                TSaleE = UnitPrice2(Users_SupPrice + 1)
                TPay = PaymentType1(5)
                TPayE = PaymentType2(5)
            ElseIf TSale = "" And SNoNameE.SelectedIndex <> 2 Then
                TSale = UnitPrice1(Users_CusPrice + 1)
                TSaleE = UnitPrice2(Users_CusPrice + 1)
                TPay = PaymentType1(5)
                TPayE = PaymentType2(5)
            End If

            ' One UPDATE keyed by UUID writes every field; Tools is always written as false,
            ' LastDate is set to today, and the two list indexes are stored as quoted text.
            DataUpDate("ACC_A", "[Mos] = " & Mos & ", [Code] = '" & Replace(SCode.Text, "'", "''") & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', [CodeR] = '" & Replace(CodeR.Text.Trim, "'", "''") _
                       & "', [NameR] = '" & Replace(NameR.Text.Trim, "'", "''") & "', [Kind] = '" & Replace(Kind.Text.Trim, "'", "''") _
                       & "', [KindE] = '" & Replace(KindE.Text.Trim, "'", "''") _
                       & "', [NoName] = " & Change_To_String(Option1.Checked) _
                       & ", [SNoName] = '" & SNoName.SelectedIndex _
                       & "', [SNoNameE] = '" & SNoNameE.SelectedIndex _
                       & "', [Sol] = " & Val(Sol.Text) & ", [Bak] = " & Val(Bak.Text) & ", [Money] = '" & Replace(Money.Text.Trim, "'", "''") _
                       & "', [Date] = '" & Format(SDate.Value, S_Date) _
                       & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") _
                       & "', [TPay] = '" & Replace(TPay, "'", "''") _
                       & "', [TPayE] = '" & Replace(TPayE, "'", "''") _
                       & "', [TSale] = '" & Replace(TSale, "'", "''") _
                       & "', [TSaleE] = '" & Replace(TSaleE, "'", "''") _
                       & "', [SP] = " & Change_To_String(SP.Checked) _
                       & ", [Tools] = " & Change_To_String(False) _
                       & ", [UserName] = '" & Replace(Users_UserName, "'", "''") _
                       & "', [LastDate] = '" & Format(Now.Date, S_Date) _
                       & "'", " Where [UUID] = '" & Replace(UUID, "'", "''") & "'", SCode.Text, "", 0, False)
            Dim NewCode As String = Replace(SCode.Text, "'", "''")
            Dim OldCode As String = Replace(LCode, "'", "''")
            ' When an Option1 record with children is saved, every row whose CodeR held the loaded
            ' code is pointed at the current code.
            If Option1.Checked = True And LCheck = True And LCode <> "" Then
                DataUpDate("ACC_A", "[CodeR] = '" & NewCode & "'", " Where [CodeR] = '" & OldCode & "'", LCode, "", 0, False)
            End If
            ' The cascade runs only for a record that already had a code, so a first save, where
            ' LCode is empty, skips it.
            If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                ' These tables hold the code without a name, so they are rewritten only when the
                ' code itself changed.
                If LCode <> SCode.Text Then
                    DataUpDate("ACC_B", "[RMoney] = '" & NewCode & "'", " Where [RMoney] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("ACC_D", "[CodeD] = '" & NewCode & "'", " Where [CodeD] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("ACC_S", "[Code1] = '" & NewCode & "'", " Where [Code1] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("ACC_S", "[Code2] = '" & NewCode & "'", " Where [Code2] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Emp_B", "[Code1] = '" & NewCode & "'", " Where [Code1] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Emp_B", "[Code2] = '" & NewCode & "'", " Where [Code2] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Emp_B", "[Code3] = '" & NewCode & "'", " Where [Code3] = '" & OldCode & "'", "", "", 0, False)

                    ' ACC_T rows are rewritten only when T_UUID is '0' and Num and Amount fall
                    ' inside the listed ranges.
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 111 And [Amount] >= 0 And [Amount] <= 6")
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And (([Num] >= 105 And [Num] <= 114) Or ([Num] >= 218 And [Num] <= 219) Or ([Num] >= 229 And [Num] <= 231)) And [Amount] >= 7 And [Amount] <= 8")
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 107 And [Amount] >= 16 And [Amount] <= 19")
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 23 And [Amount] <= 37")
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And [Num] = 105 And [Amount] >= 39 And [Amount] <= 43")
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And [Num] >= 132 And [Num] <= 134 And [Amount] >= 39 And [Amount] <= 43")
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 106 And [Amount] >= 44 And [Amount] <= 50")
                    UpDateData("ACC_T", "[Note] = '" & NewCode & "'", " Where [Note] = '" & OldCode & "' And T_UUID = '0' And [Num] >= 105 And [Num] <= 109 And [Amount] >= 51 And [Amount] <= 52")
                    DataUpDate("Employee", "[Text04] = '" & NewCode & "'", " Where [Text04] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Employee", "[Text05] = '" & NewCode & "'", " Where [Text05] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Stock_B", "[Color] = '" & NewCode & "'", " Where [Color] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Stock_D", "[CodeA] = '" & NewCode & "'", " Where [CodeA] = '" & OldCode & "'", "", "", 0, False)
                    UpDateData("Constants", "[Code1] = '" & NewCode & "'", " Where [Code1] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code2] = '" & NewCode & "'", " Where [Code2] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code3] = '" & NewCode & "'", " Where [Code3] = '" & OldCode & "'")
                    UpDateData("Constants", "[Name3] = '" & NewCode & "'", " Where [Name3] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code4] = '" & NewCode & "'", " Where [Code4] = '" & OldCode & "'")
                    UpDateData("Constants", "[Name4] = '" & NewCode & "'", " Where [Name4] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code5] = '" & NewCode & "'", " Where [Code5] = '" & OldCode & "'")
                    UpDateData("Constants", "[Name5] = '" & NewCode & "'", " Where [Name5] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code6] = '" & NewCode & "'", " Where [Code6] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code7] = '" & NewCode & "'", " Where [Code7] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code8] = '" & NewCode & "'", " Where [Code8] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code9] = '" & NewCode & "'", " Where [Code9] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code10] = '" & NewCode & "'", " Where [Code10] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code11] = '" & NewCode & "'", " Where [Code11] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code12] = '" & NewCode & "'", " Where [Code12] = '" & OldCode & "'")
                    UpDateData("Constants", "[Code13] = '" & NewCode & "'", " Where [Code13] = '" & OldCode & "'")
                    UpDateData("Constants", "[Stock] = '" & NewCode & "'", " Where [Stock] = '" & OldCode & "'")
                    UpDateData("Constants", "[SGroup] = '" & NewCode & "'", " Where [SGroup] = '" & OldCode & "'")
                End If
                ' These tables store the name next to the code, so both columns are rewritten when
                ' either one changed.
                If LCode <> SCode.Text Or LName <> SName.Text Then
                    DataUpDate("ACC_E", "[Code] = '" & NewCode & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "'", " Where [Code] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("ACC_K", "[Code1] = '" & NewCode & "', [Name1] = '" & Replace(SName.Text.Trim, "'", "''") & "'", " Where [Code1] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("ACC_K", "[Code2] = '" & NewCode & "', [Name2] = '" & Replace(SName.Text.Trim, "'", "''") & "'", " Where [Code2] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("ACC_K", "[Code3] = '" & NewCode & "', [Name3] = '" & Replace(SName.Text.Trim, "'", "''") & "'", " Where [Code3] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Stock_F", "[Code] = '" & NewCode & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "'", " Where [Code] = '" & OldCode & "'", "", "", 0, False)
                    DataUpDate("Stock_L", "[Code] = '" & NewCode & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "'", " Where [Code] = '" & OldCode & "'", "", "", 0, False)
                End If
            End If
            Is_Save(0) = True
            SCode.Focus()
            ' LCode and LName now match the stored row, so the next save compares against them,
            ' and resetting IsChanged disables Save again.
            LCode = SCode.Text
            LName = SName.Text
            IsChanged = False
            Majed()
        Else
            ' Is_Older found the code on another row, so nothing was written, and Ok False keeps
            ' CmdNew_Click and Sub_Exit on this record.
            MsgBox(LMessage(54), MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
            ' On a duplicate code a fresh code is proposed from CodeR.
            SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_A")
        End If

        Close_Net()
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok starts as True so that answering No, or getting no prompt at all, still moves on to a
        ' new record.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' MsgBox returns 2 for Cancel, which stops here, and 6 for Yes, which saves first; a
            ' failed save leaves Ok False and the record stays.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If T_NumRec = 2 Then Return
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If
        If Ok = True Then
            ' The edit on the current record is released, and the empty UUID makes Fill_Card find
            ' no row and prepare a new one that keeps the parent code in tCodeR.
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            NewEdit = True
            tCodeR = CodeR.Text
            UUID = ""
            Fill_Card(False)
            SCode.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        S_Save()
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdMove_Click(sender As Object, e As EventArgs) Handles CmdMove.Click
        Dim CForm As New FrmAAA11
        ' The code is handed over through the shared tCode, and Users_Check(10) chooses between a
        ' modeless and a modal window.
        tCode = SCode.Text
        If Users_Check(10) = True Then
            CForm.Show(Me)
        Else
            CForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If Not NumRec = 0 Then
            Dim CForm As New FrmDocA
            ' The document form receives the code in tTPay and the UUID in T_UUID, with tNoInv
            ' cleared.
            History_Check(184, SCode.Text, "", SName.Text)
            tNoInv = ""
            tTPay = SCode.Text
            T_UUID = UUID
            CForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCustomer_Click(sender As Object, e As EventArgs) Handles CmdCustomer.Click
        If NumRec > 0 Then
            Dim CForm As New FrmANA02
            tCodeR = CodeR.Text
            ' FrmANA02 reads its permission from New_Edit(4), the record from GSearch(1) and
            ' reports a save in Is_Save(4); the edit here is released before the dialog opens.
            New_Edit(4) = Users_EmpChk(52)
            T_UUID = UUID
            Is_Save(4) = False
            GSearch(1) = "SELECT Number FROM [ACC_A] Where [Number] = " & NumRec
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            CForm.ShowDialog(Me)
            ' After a save in the dialog the record is reloaded; otherwise the edit that was
            ' released before the dialog is taken again.
            If Is_Save(4) = True Then
                Fill_Card(True)
            Else
                NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
            End If
        End If
    End Sub

    Private Sub CmdSupplier_Click(sender As Object, e As EventArgs) Handles CmdSupplier.Click
        If NumRec > 0 Then
            Dim CForm As New FrmANA03
            tCodeR = CodeR.Text
            ' Same sequence as CmdCustomer_Click, using slot 5 and GSearch(2) for FrmANA03.
            New_Edit(5) = Users_EmpChk(62)
            T_UUID = UUID
            Is_Save(5) = False
            GSearch(2) = "SELECT Number FROM [ACC_A] Where [Number] = " & NumRec
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            CForm.ShowDialog(Me)
            If Is_Save(5) = True Then
                Fill_Card(True)
            Else
                NewEdit = Check_For_Edit("ACC_A", NumRec, NewEdit, True, Now.Date, "", 0, False, Kind.Text, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unsaved edits with Users_Check(3) set bring up a Yes/No/Cancel prompt: Cancel (2) keeps the
    ''' form open, Yes (6) saves and closes only if the save worked, and No closes without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If (CmdSave.Enabled = True And Users_Check(3) = True) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If Answer = 2 Then
                Return
            Else
                Ok = True
                Cursor = Cursors.WaitCursor

                If Answer = 6 Then S_Save()
                Cursor = Cursors.Default
                SExit = Ok
                ' Close raises Me_FormClosing, which sees SExit True and lets the close go ahead
                ' without asking again.
                If Ok = True Then Close()
            End If
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared first so that the unsaved-edit check always runs for the Exit button.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The text tables and lookup lists are filled before Fill_Card so that the selected
        ' indexes it sets exist.
        Read_TAccounts(1)
        C_Labels()
        Read_SMoney(Money)
        Read_PartName(Kind, "ACC_A", "Kind")
        Read_AccountListType(SNoNameE, False)
        Read_FinalAccount(SNoName, False)
        Read_Text(NameR, "ACC_A", "NameR")
        UUID = T_UUID
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' The change handlers are attached only after the first Fill_Card; later fills still raise
        ' them, which is why Fill_Card resets IsChanged at its end.
        For Each ctrl As Control In GetAllControls(Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is RadioButton Then
                AddHandler CType(ctrl, RadioButton).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close started any other way, such as the window's close box, goes through Sub_Exit and
        ' is cancelled unless SExit became True.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        ' Once the close goes ahead, the edit on the current record is released.
        If SExit = True Then Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change after a load or save runs Majed.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged, CodeR.TextChanged, SName.TextChanged
        On Error Resume Next
        ' This local DS hides the shared field, so this handler, which also fires in the middle of
        ' Fill_Card, cannot clear the rows Fill_Card is still reading.
        Dim DS As New DataSet
        If SCode.Text <> "" And CodeR.Text <> "" Then
            Read_To_DataSet("Select * From [ACC_A] Where [Code] = '" & Replace(CodeR.Text, "'", "''") & "'", "ACC_A", DS)
            Dim SCodeINSCode As String = Mid(SCode.Text, 1, Len(CodeR.Text))
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' A parent is accepted only if it is a NoName account and SCode is longer than
                ' CodeR and starts with it; for example, CodeR "12" whose row has Mos 2, with
                ' SCode "1201", shows the parent name and sets Mos to 3, while SCode "12" falls
                ' back to Mos 1.
                If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = CodeR.Text And
                   DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True And
                   Len(SCode.Text) > Len(CodeR.Text) And SCodeINSCode = CodeR.Text Then
                    SNameR.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    Mos = Val(DS.Tables("ACC_A").Rows(0).Item("Mos").ToString) + 1
                    Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    SNameR.Text = ""
                    Mos = 1
                    Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                SNameR.Text = ""
                Mos = 1
                Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            DS.Clear()
        Else
            SNameR.Text = ""
            Mos = 1
            Text = TAccounts01(24) & " " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub

    Private Sub KindE_TextChanged(sender As Object, e As EventArgs) Handles KindE.TextChanged
        On Error Resume Next

        If KindE.Text <> "" Then
            ' The NoName filter is a bare False for database type 1 and a quoted 'False' for the
            ' others.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(KindE.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(KindE.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                SKindE.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                SKindE.Text = ""
            End If
            ' Only the ACC_B table is cleared, so ACC_A rows that Fill_Card is reading while it
            ' sets KindE stay in place.
            DS.Tables("ACC_B").Clear()
        Else
            SKindE.Text = ""
        End If
    End Sub

    Private Sub Sol_TextChanged(sender As Object, e As EventArgs) Handles Sol.TextChanged
        On Error Resume Next
        ' The sign of Sol selects the balance text: positive gives BalanceType1(2) and negative
        ' gives BalanceType1(3).
        If Val(Sol.Text) > 0 Then
            NoSol.Text = BalanceType1(2)
        ElseIf Val(Sol.Text) < 0 Then
            NoSol.Text = BalanceType1(3)
        Else
            NoSol.Text = ""
        End If
        ' For example, Maden 500, Daen 200, Sol 300 and Rased 100 give Bak 200, while Maden 200
        ' with Daen 500 gives 400; when Maden equals Daen, Rased non-zero and Sol non-zero, no
        ' branch matches and Bak keeps its value.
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

    Private Sub SNoNameE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SNoNameE.SelectedIndexChanged
        ' Index 0 hides both buttons, 1 shows Customer and 2 shows Supplier; any other index
        ' leaves them as they are.
        If SNoNameE.SelectedIndex = 0 Then
            CmdCustomer.Visible = False
            CmdSupplier.Visible = False
        ElseIf SNoNameE.SelectedIndex = 1 Then
            CmdCustomer.Visible = True
            CmdSupplier.Visible = False
        ElseIf SNoNameE.SelectedIndex = 2 Then
            CmdCustomer.Visible = False
            CmdSupplier.Visible = True
        End If
    End Sub

    Private Sub KindE_KeyDown(sender As Object, e As KeyEventArgs) Handles KindE.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And OpenHistory = False Then
            Dim CForm As New FrmALA04
            tCode = KindE.Text
            tName = SKindE.Text
            Dim Result As Integer = CForm.ShowDialog(Me)
            If Result = 1 Or Result = 6 Then
                KindE.Text = CForm.DG(1, CForm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The list is built only when the form was opened for an existing record together with a
        ' search query; otherwise the navigation panel is hidden.
        If UUID <> "" And GSearch(0) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(0), "ACC_A", DS)
            ' The UUIDs are kept in query order because sorting is off, and FindString selects the
            ' first entry that starts with the current UUID.
            Id_Number.Items.AddRange(DS.Tables("ACC_A").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, the third of ten entries shows "3  Of  10", and an empty list shows "0  Of
        ' 0".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click, MoveNext.Click, MoveLast.Click, MoveFirst.Click
        Ok = False
        ' One handler serves all four buttons and tells them apart by Name; First and Last always
        ' reload the record, while Previous and Next do so only inside the bounds of the list.
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' The edit on the record being left is released before the UUID at the new position is
            ' loaded.
            Check_For_Edit("ACC_A", NumRec, NewEdit, False, Now.Date, "", 0, False, Kind.Text, True)
            ShowPosition()
            NewEdit = New_Edit(0)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

#Region "ContextMenuStrip1"
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label24.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            ' The clicked label's Tag gives the index into TAccounts01 that EditLabel_Click
            ' renames, and the menu opens at the mouse position.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim sFName = TAccounts01(T_NumRec)
        sFName = InputBox(LMessage(36), STitle, sFName)
        ' A blank answer, which is also what InputBox returns on Cancel, changes nothing.
        If sFName.Trim <> "" Then
            Data_POS_UpDate("Accounts", "[Note" & xLang & "] = '" & Replace(sFName.Trim, "'", "''") & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            ' List rows are found by the old caption text, so this has to run before TAccounts01
            ' takes the new text on the next line.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(sFName.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(sFName.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(sFName.Trim, "'", "''") & "'", " Where [Table_Number] = 1 And [Field_Caption1] = '" & Replace(TAccounts01(T_NumRec), "'", "''") & "'")
            TAccounts01(T_NumRec) = sFName.Trim
            C_Labels()
        End If
    End Sub
#End Region


End Class
