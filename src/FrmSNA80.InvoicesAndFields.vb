' Drives an invoice-style editing form: it looks up accounts and customers, keeps totals and the
' due date current, and opens child entry dialogs from two document-type lists. Me_Load copies
' values staged in shared variables into the form, loads the record, then wires every input
' control to SomethingChanged so the first edit is flagged. The dano flag gates the recalculation
' handlers, so they do nothing until it is set. Code, name and customer fields cascade: a handler
' that fills one box fires that box's own TextChanged handler, which then queries the database
' again. Closing goes through Sub_Exit and the SExit flag, which together decide between save,
' discard and cancel.
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    Private Sub OCmdNew_Click(sender As Object, e As EventArgs) Handles OCmdNew.Click
        ' Errors are ignored, so a CInt overflow on a huge code leaves tCodeInv unchanged and the
        ' routing below still runs on the Val result.
        On Error Resume Next
        ' The selected type and number are staged in the same shared variables that Me_Load reads,
        ' before a child dialog is opened.
        tNoInv = ArONoInv.Text
        tCodeInv = CInt(Val(OLCodeInv.Text))
        ' Codes below 27 go to FrmSNA50 and the rest to FrmSNA63. For example, 12 opens FrmSNA50
        ' and 27 opens FrmSNA63. Empty or non-numeric text gives Val 0, so it also opens FrmSNA50.
        If Val(OLCodeInv.Text) < 27 Then
            Dim FR As New FrmSNA50
            FR.CoUUID = UUID
            ' The save flag is reset before the modal dialog opens, so the check after ShowDialog
            ' only sees a save made in this dialog.
            Is_Save(17) = False
            New_Edit(17) = True
            FR.Tag = NumRec
            T_UUID = ""
            FR.AccessibleName = NumInv.Text
            FR.AccessibleDescription = NoInv
            GSearch(13) = ""
            FR.ShowDialog(Me)
            ' Ref(3) reloads the outgoing list only when the child reported a save.
            If Is_Save(17) Then Ref(3)
        Else
            Dim FR As New FrmSNA63
            FR.CoUUID = UUID
            Is_Save(19) = False
            New_Edit(19) = True
            FR.Tag = NumRec
            T_UUID = ""
            FR.AccessibleName = NumInv.Text
            FR.AccessibleDescription = NoInv
            GSearch(19) = ""
            FR.ShowDialog(Me)
            If Is_Save(19) Then Ref(3)
        End If
    End Sub

    Private Sub OCmdXls_Click(sender As Object, e As EventArgs) Handles OCmdXls.Click
        ' Each export button passes its own grid to the shared exporter before showing it.
        ExpExcelA.DG = DG3
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub OCmdPrint_Click(sender As Object, e As EventArgs) Handles OCmdPrint.Click
        ' Header and Footer are shared values set just before Print_DataGridView runs, so they
        ' must be assigned first.
        Header = "* " & TInvoices11(45) & " *"
        Footer = ""
        Call ClassPrinterA.Print_DataGridView(DG3)
    End Sub

    Private Sub ICmdNew_Click(sender As Object, e As EventArgs) Handles ICmdNew.Click
        On Error Resume Next
        tNoInv = ArINoInv.Text
        tCodeInv = CInt(Val(ILCodeInv.Text))
        ' Routing by type code: 1 or 3 goes to FrmSNA11, 0 or 2 to FrmSNA12, 4 to 6 to FrmSNA13,
        ' and 23 to 26 to FrmSNA61. Everything else, such as 7 to 22, 27 and above, or negatives,
        ' goes to FrmSNA70. For example, code 10 opens FrmSNA70, and blank text (Val 0) opens
        ' FrmSNA12.
        If Val(ILCodeInv.Text) = 1 Or Val(ILCodeInv.Text) = 3 Then
            Dim FR As New FrmSNA11
            FR.CoUUID = UUID
            Is_Save(9) = False
            New_Edit(9) = True
            FR.Tag = NumRec
            T_UUID = ""
            FR.AccessibleName = NumInv.Text
            FR.AccessibleDescription = NoInv
            GSearch(5) = ""
            FR.ShowDialog(Me)
            ' Ref(4) reloads the incoming list, in the same way that Ref(3) does for the outgoing
            ' buttons.
            If Is_Save(9) Then Ref(4)
        ElseIf Val(ILCodeInv.Text) = 0 Or Val(ILCodeInv.Text) = 2 Then
            Dim FR As New FrmSNA12
            FR.CoUUID = UUID
            Is_Save(8) = False
            New_Edit(8) = True
            FR.Tag = NumRec
            T_UUID = ""
            FR.AccessibleName = NumInv.Text
            FR.AccessibleDescription = NoInv
            GSearch(6) = ""
            FR.ShowDialog(Me)
            If Is_Save(8) Then Ref(4)
        ElseIf Val(ILCodeInv.Text) >= 4 And Val(ILCodeInv.Text) <= 6 Then
            Dim FR As New FrmSNA13
            FR.CoUUID = UUID
            Is_Save(7) = False
            New_Edit(7) = True
            FR.Tag = NumRec
            T_UUID = ""
            FR.AccessibleName = NumInv.Text
            FR.AccessibleDescription = NoInv
            GSearch(7) = ""
            FR.ShowDialog(Me)
            If Is_Save(7) Then Ref(4)
        ElseIf Val(ILCodeInv.Text) >= 23 And Val(ILCodeInv.Text) <= 26 Then
            Dim FR As New FrmSNA61
            FR.CoUUID = UUID
            Is_Save(13) = False
            New_Edit(13) = True
            FR.Tag = NumRec
            T_UUID = ""
            FR.AccessibleName = NumInv.Text
            FR.AccessibleDescription = NoInv
            GSearch(18) = ""
            FR.ShowDialog(Me)
            If Is_Save(13) Then Ref(4)
        Else
            Dim FR As New FrmSNA70
            FR.CoUUID = UUID
            Is_Save(31) = False
            New_Edit(31) = True
            FR.Tag = NumRec
            T_UUID = ""
            FR.AccessibleName = NumInv.Text
            FR.AccessibleDescription = NoInv
            GSearch(20) = ""
            FR.ShowDialog(Me)
            If Is_Save(31) Then Ref(4)
        End If
    End Sub

    Private Sub ICmdXls_Click(sender As Object, e As EventArgs) Handles ICmdXls.Click
        ExpExcelA.DG = DG4
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub ICmdPrint_Click(sender As Object, e As EventArgs) Handles ICmdPrint.Click
        ' The three print buttons differ only in their grid and in the TInvoices11 entry used for
        ' the title: 45, 46 or 47.
        Header = "* " & TInvoices11(46) & " *"
        Footer = ""
        Call ClassPrinterA.Print_DataGridView(DG4)
    End Sub

    Private Sub I_CmdXls_Click(sender As Object, e As EventArgs) Handles I_CmdXls.Click
        ExpExcelA.DG = DG5
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub I_CmdPrint_Click(sender As Object, e As EventArgs) Handles I_CmdPrint.Click
        Header = "* " & TInvoices11(47) & " *"
        Footer = ""
        Call ClassPrinterA.Print_DataGridView(DG5)
    End Sub

    Private Sub Sub_Exit()
        ' A prompt appears only when saving is still possible and the user passes Users_Check(3).
        ' Otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim bt As Integer
            bt = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' MsgBox returns 2 for Cancel, 6 for Yes and 7 for No. Cancel leaves SExit untouched
            ' and the form open.
            If bt = 2 Then Exit Sub
            ' Ok starts as True, so answering No closes without saving. After Yes, the form closes
            ' only if Ok is still True once S_Save returns.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If bt = 6 Then Call S_Save(False)
            Me.Cursor = Cursors.Default
            ' SExit records the outcome for Me_FormClosing, which cancels the close when it is
            ' False.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so that Sub_Exit, not the closing event, decides whether the form
        ' really closes.
        SExit = False
        Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG1.CurrentCell IsNot Nothing Then
            Dim Fr, Fc As Integer
            ' The search starts one column to the right of the current cell. For example, from row
            ' 2, column 3, it checks row 2 from column 4 onward, then rows 3 and later from column
            ' 0. It does not wrap back to the top.
            Fc = DG1.CurrentCell.ColumnIndex + 1
            For Fr = DG1.CurrentRow.Index To DG1.RowCount - 1
                For Fc = Fc To DG1.ColumnCount - 1
                    If DG1.Columns(Fc).Visible Then
                        ' A match is any visible cell whose formatted text contains SFind.
                        Ok = InStr(CStr(DG1.Rows(Fr).Cells(Fc).FormattedValue), SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(Fr).Cells(Fc)
                            DG1.Rows(Fr).Cells(Fc).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                ' After the first row, each later row is scanned from its first column.
                Fc = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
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

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' dano is cleared so that the recalculation and refresh handlers stay idle while the
        ' record is being loaded.
        dano = False
        ' These values are staged in shared variables by whoever opens this form, in the same way
        ' OCmdNew stages them for its child dialogs.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        Read_Con_Rec(0, NoInv, CodeInv, Con_Rec)
        Read_ProductStatus(SSend, False)
        Call Auto_Size()
        Read_TSale(TSale, False)
        Read_TPay(TPay, True)
        Read_PartName(SalesMan, "Stock_L", "SalesMan")
        Call Read_SNoInv()
        Read_Money(SMoney, LSolM)
        ' Fill_Card runs before the change handlers below are attached, so filling the card does
        ' not trigger SomethingChanged through them.
        Call Fill_Card(True)
        Call FillDataSetAndView()
        Call ShowPosition()
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                ' Lambdas are used because SomethingChanged takes no arguments. Every text, combo,
                ' check and date control reports its edits the same way.
                AddHandler DirectCast(Ctrl, TextBox).TextChanged, New EventHandler(Sub() SomethingChanged())
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctrl, ComboBox).TextChanged, New EventHandler(Sub() SomethingChanged())
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, New EventHandler(Sub() SomethingChanged())
            ElseIf TypeOf Ctrl Is CheckBox Then
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, New EventHandler(Sub() SomethingChanged())
            ElseIf TypeOf Ctrl Is DateTimePicker Then
                AddHandler DirectCast(Ctrl, DateTimePicker).ValueChanged, New EventHandler(Sub() SomethingChanged())
            End If
            ' Only controls whose AccessibleName is "K" get the extra key handler.
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not start from Sub_Exit, such as the window's close box, is routed
        ' through the save prompt first.
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
        ' Check_For_Edit runs only when the close is going ahead.
        If SExit Then Call Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, CStr(Me.Tag), 12, True, SalesMan.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change calls Majed. Later edits are ignored until IsChanged is cleared
        ' somewhere else.
        If Not IsChanged Then
            IsChanged = True
            Call Majed()
        End If
    End Sub

    Private Sub InvAudit_CheckedChanged(sender As Object, e As EventArgs) Handles InvAudit.CheckedChanged
        If dano Then
            Dim I As Integer
            ' Each DG1 row is recomputed with the new audit state, and then both totals (1 and 2)
            ' are summed again.
            For I = 0 To DG1.RowCount - 1
                Call Collect_Numbers(DG1, InvAudit.Checked, 0, I, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
            Next
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a boolean literal, while other database types
            ' compare it with the text 'False'. Doubling single quotes keeps the code inside the
            ' SQL string literal.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' When several rows match, the first row wins.
                tNumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ' Setting SName fires SName_TextChanged, but that handler does nothing because
                ' SCode is no longer empty, so the two handlers do not loop.
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' Default sale and payment types are copied from the account only when the grid
                ' type and its matching option allow it.
                If DG1_Type = 1 Then
                    If Inv_Rec.Check(6) Then
                        TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
                        TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
                    End If
                ElseIf DG1_Type = 2 Then
                    If Sum_Rec.Check(5) Then TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
                End If
                ' A non-empty KindE fills CCode, which then runs the customer lookup in
                ' CCode_TextChanged.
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
        ' When Con_Rec.Check(4) is set, a code change after the form has been edited also calls
        ' Ins_To_Flex2.
        If Con_Rec.Check(4) And IsChanged Then Call Ins_To_Flex2(0, "", "", SDate.Value)
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' A reverse lookup by name runs only while no code is entered. Writing SCode then fires
        ' SCode_TextChanged, which rewrites the name from the same record.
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

    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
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
                ' The customer's RMoney fills the account code only when no account has been
                ' resolved yet, so a chosen account is not overwritten.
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
        If Con_Rec.Check(4) And IsChanged Then Call Ins_To_Flex2(0, "", "", SDate.Value)
    End Sub

    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' This mirrors SName_TextChanged for customers: the name fills the code only when the code
        ' box is empty.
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

    Private Sub ONoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ONoInv.SelectedIndexChanged
        ' The three combos are kept aligned by index, so ArONoInv and OLCodeInv supply OCmdNew
        ' with the number and code that match the visible choice.
        ArONoInv.SelectedIndex = ONoInv.SelectedIndex
        OLCodeInv.SelectedIndex = ONoInv.SelectedIndex
        If dano Then Call Ref(3)
    End Sub

    Private Sub INoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles INoInv.SelectedIndexChanged
        ArINoInv.SelectedIndex = INoInv.SelectedIndex
        ILCodeInv.SelectedIndex = INoInv.SelectedIndex
        If dano Then Call Ref(4)
    End Sub

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The old SolM value is captured before SolM is changed below. Assigning SolM then fires
        ' SolM_TextChanged, which recomputes total 2.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then Call SumNumbers(2, False)
    End Sub

    Private Sub NumCode_TextChanged(sender As Object, e As EventArgs) Handles NumCode.TextChanged
        ' The due date is the document date plus NumCode days, shown as dd/MM/yyyy. For example,
        ' NumCode 30 puts it 30 days after SDate. Blank text counts as 0, so the due date equals
        ' SDate.
        DueDate.Text = Format(DateAdd("D", Val(NumCode.Text), SDate.Value), "dd/MM/yyyy")
        ' Dark green means the due date is still in the future. On or before today it turns red.
        If DateAdd("D", Val(NumCode.Text), (SDate.Value)) > Now.Date Then
            DueDate.ForeColor = Color.DarkGreen
        Else
            DueDate.ForeColor = Color.Red
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving is allowed only for records in edit mode whose date passes the quarter check. The
        ' due date is recomputed the same way as in NumCode_TextChanged.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
        DueDate.Text = Format(DateAdd("D", Val(NumCode.Text), SDate.Value), "dd/MM/yyyy")
        If DateAdd("D", Val(NumCode.Text), (SDate.Value)) > Now.Date Then
            DueDate.ForeColor = Color.DarkGreen
        Else
            DueDate.ForeColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Both the SolH and Discount boxes recompute totals 1 and 2, but only after loading has
    ''' finished.
    ''' </summary>
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, Discount.TextChanged
        If dano Then
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            ' Enter is turned into Tab so that focus moves on to the next field.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            ' F4 jumps to another record of the same NoInv by its number. The text entered here
            ' also becomes the F11 search text.
            SFind = InputBox(LMessage(175), STitle, SFind)
            If SFind = "" Then Exit Sub
            Read_To_DataSet("Select [UUID] From [Stock_L] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_L", DS)
            If DS.Tables("Stock_L").Rows.Count > 0 Then
                ' Check_For_Edit runs on the record being left, before UUID switches to the found
                ' one and the card is refilled.
                Call Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, CStr(Me.Tag), 12, True, SalesMan.Text, True)
                UUID = DS.Tables("Stock_L").Rows(0).Item("UUID").ToString
                DS.Clear()
                NewEdit = New_Edit(33)
                Call Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Con_Rec.TableType = 0 And OpenHistory = False Then
            Dim ALA03 As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = ALA03.ShowDialog(Me)
            ' A result of 1 (OK) or 6 (Yes) copies column 1 of the picker's current row into
            ' SCode, which triggers the account lookup.
            If i = 1 Or i = 6 Then SCode.Text = ALA03.DG.Item(1, ALA03.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Con_Rec.TableType = 1 And OpenHistory = False Then
            Dim ALA03 As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = ALA03.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = ALA03.DG.Item(1, ALA03.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Con_Rec.TableType = 2 And OpenHistory = False Then
            Dim ALA03 As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = ALA03.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = ALA03.DG.Item(1, ALA03.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when the name has resolved to an account. An unresolved name opens
        ' the picker, just as F4 does.
        If e.KeyCode = Keys.Return And tNumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or ((e.KeyCode = Keys.Return And tNumCode = ""))) And Users_CheckL(1) And Con_Rec.TableType = 0 And OpenHistory = False Then
            Dim ALA03 As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = ALA03.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = ALA03.DG.Item(1, ALA03.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or ((e.KeyCode = Keys.Return And tNumCode = ""))) And Users_EmpChk(51) And Con_Rec.TableType = 1 And OpenHistory = False Then
            Dim ALA03 As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = ALA03.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = ALA03.DG.Item(1, ALA03.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or ((e.KeyCode = Keys.Return And tNumCode = ""))) And Users_EmpChk(61) And Con_Rec.TableType = 2 And OpenHistory = False Then
            Dim ALA03 As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = ALA03.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = ALA03.DG.Item(1, ALA03.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' This handler serves both the customer code box and the customer name box. F4 opens the
    ''' customer picker if Users_EmpChk(71) allows it.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And OpenHistory = False Then
            Dim ALA04 As New FrmALA04
            tCode = CCode.Text
            tName = Customer.Text
            i = ALA04.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = ALA04.DG.Item(1, ALA04.DG.CurrentRow.Index).Value
        End If
    End Sub

End Class
