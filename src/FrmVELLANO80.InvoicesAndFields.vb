' Runs part of a form that lists outgoing and incoming invoices alongside an editable record. It
' opens editor dialogs from numeric codes, exports and prints three grids, and manages exit with a
' save prompt. It tracks changes on every input control and fills paired code and name fields from
' the ACC_A and ACC_B tables. Before each dialog opens, shared slots (tNoInv, tCodeInv, T_UUID,
' Is_Save, New_Edit, GSearch) are set, and Is_Save is read afterwards to decide on a refresh.
' Me_Load copies those same slots into this form's own NoInv, CodeInv and UUID. The dano flag,
' cleared at the start of loading, makes the recalculation handlers skip their work until it is
' set again.
Imports ACCOUNT.MdlConnection
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the editor dialog for a new outgoing document of the type selected in OLCodeInv, then
    ''' refreshes list 3 if that dialog reports a save.
    ''' </summary>
    Private Sub OCmdNew_Click(sender As Object, e As EventArgs) Handles OCmdNew.Click
        On Error Resume Next
        ' The selected document number and code go into shared variables before the dialog is
        ' created.
        tNoInv = ArONoInv.Text
        tCodeInv = Val(OLCodeInv.Text)
        ' Val of empty or non-numeric text is 0, so such codes open FrmVELLANO50. Codes of 27 and
        ' above open FrmVELLANO63.
        If Val(OLCodeInv.Text) < 27 Then
            Dim NewFrm As New FrmVELLANO50
            NewFrm.CoUUID = UUID
            ' Is_Save(17) is reset first so a True left by an earlier dialog cannot trigger the
            ' refresh below. New_Edit(17) marks the dialog as opening a new record.
            Is_Save(17) = False
            New_Edit(17) = True
            NewFrm.Tag = NumRec
            ' T_UUID is the shared slot that Me_Load copies into UUID, and it is emptied before
            ' the dialog opens.
            T_UUID = ""
            NewFrm.AccessibleName = NumInv.Text
            NewFrm.AccessibleDescription = NoInv
            GSearch(13) = ""
            NewFrm.ShowDialog(Me)
            ' The refresh runs only when the dialog set Is_Save(17) during its lifetime. Closing
            ' without saving leaves the list as it was.
            If Is_Save(17) Then Ref(3)

        Else
            Dim NewFrm As New FrmVELLANO63
            NewFrm.CoUUID = UUID
            ' Is_Save(19), New_Edit(19) and GSearch(19) are the slots for FrmVELLANO63, separate
            ' from those used by FrmVELLANO50 above.
            Is_Save(19) = False
            New_Edit(19) = True
            NewFrm.Tag = NumRec
            T_UUID = ""
            NewFrm.AccessibleName = NumInv.Text
            NewFrm.AccessibleDescription = NoInv
            GSearch(19) = ""
            NewFrm.ShowDialog(Me)
            If Is_Save(19) Then Ref(3)
        End If
    End Sub
    ''' <summary>
    ''' The export dialog reads the grid from its DG property, so DG3 must be assigned before
    ''' ShowDialog.
    ''' </summary>
    Private Sub OCmdXls_Click(sender As Object, e As EventArgs) Handles OCmdXls.Click
        ExpExcelE.DG = DG3
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub OCmdPrint_Click(sender As Object, e As EventArgs) Handles OCmdPrint.Click
        ' Header and Footer are shared print settings: the title comes from entry 45 of
        ' TInvoices11 wrapped in asterisks, and Footer is emptied so text from an earlier print is
        ' not reused.
        Header = "* " & TInvoices11(45) & " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG3)
    End Sub
    '******************************************************************************************
    Private Sub ICmdNew_Click(sender As Object, e As EventArgs) Handles ICmdNew.Click
        ' Counterpart of OCmdNew_Click for incoming documents. It chooses among five dialogs by
        ' the code in ILCodeInv, each with its own Is_Save, New_Edit and GSearch slots, and
        ' refreshes list 4 after a save.
        On Error Resume Next
        tNoInv = ArINoInv.Text
        tCodeInv = Val(ILCodeInv.Text)
        ' Val reads the leading number. Empty text is 0 and goes to FrmVELLANO12. A value like 3.5
        ' matches no exact test and falls to FrmVELLANO70, as do 7 to 22 and anything above 26.
        If Val(ILCodeInv.Text) = 1 Or Val(ILCodeInv.Text) = 3 Then
            Dim NewFrm As New FrmVELLANO11
            NewFrm.CoUUID = UUID
            ' Codes 1 and 3 use slot 9 of Is_Save and New_Edit, and slot 5 of GSearch.
            Is_Save(9) = False
            New_Edit(9) = True
            NewFrm.Tag = NumRec
            T_UUID = ""
            NewFrm.AccessibleName = NumInv.Text
            NewFrm.AccessibleDescription = NoInv
            GSearch(5) = ""
            NewFrm.ShowDialog(Me)
            If Is_Save(9) Then Ref(4)
        ElseIf Val(ILCodeInv.Text) = 0 Or Val(ILCodeInv.Text) = 2 Then
            Dim NewFrm As New FrmVELLANO12
            NewFrm.CoUUID = UUID
            ' Codes 0 and 2 use slot 8, and slot 6 of GSearch.
            Is_Save(8) = False
            New_Edit(8) = True
            NewFrm.Tag = NumRec
            T_UUID = ""
            NewFrm.AccessibleName = NumInv.Text
            NewFrm.AccessibleDescription = NoInv
            GSearch(6) = ""
            NewFrm.ShowDialog(Me)
            If Is_Save(8) Then Ref(4)
        ElseIf Val(ILCodeInv.Text) >= 4 And Val(ILCodeInv.Text) <= 6 Then
            Dim NewFrm As New FrmVELLANO13
            NewFrm.CoUUID = UUID
            Is_Save(7) = False
            New_Edit(7) = True
            NewFrm.Tag = NumRec
            T_UUID = ""
            NewFrm.AccessibleName = NumInv.Text
            NewFrm.AccessibleDescription = NoInv
            GSearch(7) = ""
            NewFrm.ShowDialog(Me)
            If Is_Save(7) Then Ref(4)
        ElseIf Val(ILCodeInv.Text) >= 23 And Val(ILCodeInv.Text) <= 26 Then
            Dim NewFrm As New FrmVELLANO61
            NewFrm.CoUUID = UUID
            Is_Save(13) = False
            New_Edit(13) = True
            NewFrm.Tag = NumRec
            T_UUID = ""
            NewFrm.AccessibleName = NumInv.Text
            NewFrm.AccessibleDescription = NoInv
            GSearch(18) = ""
            NewFrm.ShowDialog(Me)
            If Is_Save(13) Then Ref(4)
        Else
            Dim NewFrm As New FrmVELLANO70
            NewFrm.CoUUID = UUID
            ' Slot 31 of Is_Save and New_Edit pairs with slot 20 of GSearch. The slot numbers do
            ' not follow a single pattern across the branches.
            Is_Save(31) = False
            New_Edit(31) = True
            NewFrm.Tag = NumRec
            T_UUID = ""
            NewFrm.AccessibleName = NumInv.Text
            NewFrm.AccessibleDescription = NoInv
            GSearch(20) = ""
            NewFrm.ShowDialog(Me)
            If Is_Save(31) Then Ref(4)
        End If
    End Sub
    Private Sub ICmdXls_Click(sender As Object, e As EventArgs) Handles ICmdXls.Click
        ' Same export as OCmdXls_Click, but for the incoming list grid DG4.
        ExpExcelE.DG = DG4
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub ICmdPrint_Click(sender As Object, e As EventArgs) Handles ICmdPrint.Click
        Header = "* " & TInvoices11(46) & " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG4)
    End Sub
    Private Sub I_CmdXls_Click(sender As Object, e As EventArgs) Handles I_CmdXls.Click
        ' DG5 gets its own export and print buttons with title entry 47.
        ExpExcelE.DG = DG5
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub I_CmdPrint_Click(sender As Object, e As EventArgs) Handles I_CmdPrint.Click
        Header = "* " & TInvoices11(47) & " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG5)
    End Sub
    '******************************************************************************************
    Private Sub Sub_Exit()
        ' Prompts only when saving is possible and Users_Check(3) allows it. Otherwise the form
        ' closes directly with SExit set to True.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Msg = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            ' Cancel returns without touching SExit, so a close started from FormClosing is then
            ' cancelled there.
            If Msg = vbCancel Then Exit Sub
            ' Ok is preset to True, so answering No closes without saving. On Yes, S_Save runs and
            ' the final value of Ok decides whether the form closes.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Msg = vbYes Then S_Save(False)
            Me.Cursor = Cursors.Default
            ' SExit records the outcome so that the FormClosing raised by Me.Close below does not
            ' prompt a second time.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Clearing SExit makes the button take the same prompt path as closing the window.
        SExit = False
        Sub_Exit()
    End Sub
    '*******************************************************************************************
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Form-level shortcuts: F10 saves, F9 starts a new record, F11 finds the next match of
        ' SFind in DG1, F12 exits, and Alt underlines the labels when Users_CheckL(0) allows it.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG1.CurrentCell IsNot Nothing Then
            ' The search starts one column right of the current cell. For example, from row 2,
            ' column 3 it checks columns 4 onward of row 2, then every column from 0 in rows 3 and
            ' later.
            Dim SColNo = DG1.CurrentCell.ColumnIndex + 1
            For i As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For c As Integer = SColNo To DG1.ColumnCount - 1
                    ' Hidden columns are skipped, so a match can only land on a cell the user can
                    ' see.
                    If DG1.Columns(c).Visible = False Then Continue For
                    ' InStr returns the 1-based position of the match or 0, so any hit makes Ok
                    ' true.
                    Ok = InStr(DG1.Rows(i).Cells(c).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(i).Cells(c)
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                ' Every row after the first is scanned from column 0. The search stops at the last
                ' row and does not wrap, so with no later match the current cell stays put.
                SColNo = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            ' Each label receives a new underlined Font built from its current one. Nothing in
            ' this file turns the underline off again.
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label3.Font = New Font(Label3.Font, FontStyle.Underline)
            Label8.Font = New Font(Label8.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub
    '*******************************************************************************************
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' dano is cleared before any field is filled, so handlers such as SolH_TextChanged and
        ' InvAudit_CheckedChanged skip their totals while loading.
        dano = False
        ' The values the opener placed in the shared slots are copied first, because Read_Con_Rec
        ' and the loaders after it use NoInv and CodeInv.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""

        Read_Con_Rec(0, NoInv, CodeInv, Con_Rec)
        Read_ProductStatus(SSend, False)
        Auto_Size()
        Read_TSale(TSale, False)
        Read_TPay(TPay, True)
        Read_PartName(SalesMan, "Stock_L", "SalesMan")
        Read_SNoInv()
        Read_Money(SMoney, LSolM)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' Change handlers are attached only after Fill_Card and FillDataSetAndView have filled the
        ' controls, so that initial loading does not reach SomethingChanged through them.
        For Each c As Control In GetAllControls(Me.Controls)
            If TypeOf (c) Is TextBox Then
                AddHandler c.KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                ' The lambdas ignore their arguments, and any edit on any hooked control has the
                ' same effect. Combo boxes are hooked on both TextChanged and
                ' SelectedIndexChanged.
                AddHandler DirectCast(c, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf (c) Is ComboBox Then
                AddHandler c.KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler DirectCast(c, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(c, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf (c) Is CheckBox Then
                AddHandler DirectCast(c, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf (c) Is DateTimePicker Then
                AddHandler DirectCast(c, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            ' Controls tagged with AccessibleName "K" also get Field_KeyDown, whatever their type.
            If c.AccessibleName = "K" Then AddHandler c.KeyDown, New KeyEventHandler(AddressOf Field_KeyDown)
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the window frame arrives with SExit False and runs the prompt. A close
        ' started by Sub_Exit arrives with SExit already True and skips it.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        ' Check_For_Edit runs only once the close is confirmed, with the same arguments
        ' NumInv_KeyDown uses before switching records.
        If SExit Then Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, Me.Tag, 12, True, SalesMan.Text, True)
    End Sub
    '*******************************************************************************************
    Private Sub SomethingChanged()
        ' Only the first change calls Majed. Later edits do nothing here until IsChanged is
        ' cleared outside this file.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    '*******************************************************************************************
    Private Sub InvAudit_CheckedChanged(sender As Object, e As EventArgs) Handles InvAudit.CheckedChanged
        ' Each row of DG1 is recomputed by Collect_Numbers with the new check state before both
        ' totals are redone. With an empty grid only the totals run.
        If dano Then
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, InvAudit.Checked, 0, i, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    '*******************************************************************************************
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        ' Resolves the typed code to an ACC_A account, skipping rows whose NoName flag is set. The
        ' account's UUID goes into tNumCode and its name into SName.
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a boolean literal, while other database types
            ' compare it with the text 'False'.
            If DatabaseType = 1 Then
                ' Replace doubles each single quote so the text stays inside the SQL literal, for
                ' example A'1 becomes 'A''1'.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' When several rows match, the first row is used.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tNumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' For DG1_Type 1, both TSale and TPay are taken from the account when
                ' Inv_Rec.Check(6) is set. For type 2, only TPay is taken, and only when
                ' Sum_Rec.Check(5) is set.
                If DG1_Type = 1 Then
                    If Inv_Rec.Check(6) Then
                        TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSaleE").ToString
                        TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                    End If
                ElseIf DG1_Type = 2 Then
                    If Sum_Rec.Check(5) Then TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                End If
                ' Writing CCode raises CCode_TextChanged, which runs the ACC_B lookup in turn.
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
            Else
                SName.Text = ""
                tNumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = ""
            tNumCode = ""
        End If
        ' Ins_To_Flex2 runs only after the form is marked changed, and only when Con_Rec.Check(4)
        ' is enabled.
        If Con_Rec.Check(4) And IsChanged Then Ins_To_Flex2(0, "", "", SDate.Value)
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' Reverse lookup by name, used only while SCode is empty. Writing SCode re-enters
        ' SCode_TextChanged, which writes the stored name back into SName; with SCode now filled,
        ' this handler does not look up again.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tNumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                tNumCode = ""
            End If
            DS.Clear()
        End If
    End Sub
    '******************************************************************************************
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        ' Resolves CCode to an ACC_B account the same way SCode_TextChanged resolves ACC_A,
        ' filling NCustomer and Customer.
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' The account's RMoney value is copied into SCode only when no ACC_A account is
                ' resolved yet, so an existing choice is not overwritten.
                If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And tNumCode = "" Then SCode.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Con_Rec.Check(4) And IsChanged Then Ins_To_Flex2(0, "", "", SDate.Value)
    End Sub
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Mirrors SName_TextChanged for ACC_B: it works only while CCode is empty, and writing
        ' CCode triggers the full lookup.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Clear()
        End If
    End Sub
    '******************************************************************************************
    Private Sub ONoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ONoInv.SelectedIndexChanged
        ' ONoInv, ArONoInv and OLCodeInv are parallel lists kept at the same index. OCmdNew_Click
        ' reads the other two, so their order must match ONoInv.
        ArONoInv.SelectedIndex = ONoInv.SelectedIndex
        OLCodeInv.SelectedIndex = ONoInv.SelectedIndex
        If dano Then Ref(3)
    End Sub
    Private Sub INoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles INoInv.SelectedIndexChanged
        ' Same pairing for the incoming lists, which ICmdNew_Click reads.
        ArINoInv.SelectedIndex = INoInv.SelectedIndex
        ILCodeInv.SelectedIndex = INoInv.SelectedIndex
        If dano Then Ref(4)
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the SolM value from before the currency change. The parallel list LSolM then
        ' supplies the new value, and writing it raises SolM_TextChanged.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers(2, False)
    End Sub
    '*******************************************************************************************
    Private Sub NumCode_TextChanged(sender As Object, e As EventArgs) Handles NumCode.TextChanged
        ' The due date is SDate plus NumCode days, so a document date plus 30 gives a date 30 days
        ' later. Non-numeric NumCode counts as 0 days, giving SDate itself.
        DueDate.Text = Format(DateAdd("D", Val(NumCode.Text), SDate.Value), "dd/MM/yyyy")
        ' Green only when the due date is strictly after today. A date due today shows red.
        If DateAdd("D", Val(NumCode.Text), SDate.Value) > Now.Date Then
            DueDate.ForeColor = Color.DarkGreen
        Else
            DueDate.ForeColor = Color.Red
        End If
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving is allowed only when Check_For_Quarter rejects the date and the record is
        ' editable.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        ' IsChanged is set directly, so this path does not call Majed.
        IsChanged = True
        DueDate.Text = Format(DateAdd("D", Val(NumCode.Text), SDate.Value), "dd/MM/yyyy")
        If DateAdd("D", Val(NumCode.Text), SDate.Value) > Now.Date Then
            DueDate.ForeColor = Color.DarkGreen
        Else
            DueDate.ForeColor = Color.Red
        End If
    End Sub
    '*******************************************************************************************
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, Discount.TextChanged
        ' Shared by SolH and Discount. Both totals are recomputed once loading has set dano.
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    '******************************************************************************************
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control by sending a Tab keystroke.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Not OpenHistory Then
            ' The text entered here is also stored in SFind, so it becomes the search text for F11
            ' in DG1.
            SFind = InputBox(LMessage(175), STitle, SFind)
            If SFind <> "" Then
                ' Searches only documents with the same NoInv as this form. DS here is not
                ' declared locally, unlike the lookups above.
                Read_To_DataSet("Select [UUID] From [Stock_L] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    ' Check_For_Edit is called for the record being left before UUID changes to
                    ' the found one. New_Edit(33) then decides whether the loaded record can be
                    ' edited.
                    Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, Me.Tag, 12, True, SalesMan.Text, True)
                    UUID = DS.Tables("Stock_L").Rows(0).Item("UUID").ToString
                    DS.Clear()
                    NewEdit = New_Edit(33)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Con_Rec.TableType = 0 And Not OpenHistory Then
            ' The chooser depends on Con_Rec.TableType: 0, 1 and 2 open FrmALE01, FrmALE02 and
            ' FrmALE03, each behind its own permission check.
            Dim NewChForm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = NewChForm.ShowDialog(Me)
            ' Results 1 and 6 are DialogResult.OK and Yes. The value in column 1 of the selected
            ' row goes into SCode, which triggers the lookup.
            If i = 1 Or i = 6 Then SCode.Text = NewChForm.DG.Item(1, NewChForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Con_Rec.TableType = 1 And Not OpenHistory Then
            Dim NewChForm As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = NewChForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = NewChForm.DG.Item(1, NewChForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Con_Rec.TableType = 2 And Not OpenHistory Then
            Dim NewChForm As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = NewChForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = NewChForm.DG.Item(1, NewChForm.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when an account is already resolved.
        If e.KeyCode = Keys.Enter And tNumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And tNumCode = "") And Users_CheckL(1) And Con_Rec.TableType = 0 And Not OpenHistory Then
            Dim NewChForm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = NewChForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = NewChForm.DG.Item(1, NewChForm.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And tNumCode = "") And Users_EmpChk(51) And Con_Rec.TableType = 1 And Not OpenHistory Then
            Dim NewChForm As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = NewChForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = NewChForm.DG.Item(1, NewChForm.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And tNumCode = "") And Users_EmpChk(61) And Con_Rec.TableType = 2 And Not OpenHistory Then
            Dim NewChForm As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = NewChForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = NewChForm.DG.Item(1, NewChForm.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Shared by CCode and Customer. F4 opens the ACC_B chooser when Users_EmpChk(71) allows it,
    ''' and the chosen code goes into CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim NewChForm As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = NewChForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = NewChForm.DG.Item(1, NewChForm.DG.CurrentRow.Index).Value
        End If
    End Sub

End Class
