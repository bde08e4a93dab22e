' Drives an invoice-style entry form: toolbar buttons, keyboard shortcuts and header fields that
' load, search, print, save and close a Stock_F record and its line grid DG1. Values pass to child
' dialogs through shared variables (T_UUID, tNoInv, tTPay, tSolOther and similar) set just before
' ShowDialog and read back afterwards. Header lookups chain: typing a code fills the name and
' related fields, and typing a name fills the code only while the code is empty. The dano flag
' stays False during loading so recalculation handlers do nothing until the form is ready.
' IsChanged and SExit track unsaved edits and whether closing may go ahead.
Partial Public Class FrmVELLANO12
    Inherits Form

    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFields.Click
        ' Inv_Rec goes to FrmFixedE through Temp_Inv_Rec and is only taken back from Temp_Inv_Rec
        ' when the dialog reports PassGo.
        Temp_Inv_Rec = Inv_Rec
        FrmFixedE.Tag = "A"
        T_NumRec = 108
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Inv_Rec = Temp_Inv_Rec
            ' Column 10 is always turned off and given zero width after the dialog, whatever the
            ' user picked for it.
            Inv_Rec.Items(10) = False
            Inv_Rec.ItemsWidth(10) = 0
            ' The loop stops at Count - 2, so the last ItemsSerial entry is not written. Each
            ' column dk is stored in the ACC_T row whose Num is dk + 120 (column 0 is row 120,
            ' column 3 is row 123), with NumDoc as "width*serial" and Note as "old text|new text".
            For dk = 0 To Inv_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Replace(CStr(Inv_Rec.ItemsWidth(dk)), "'", "''") & "*" & Replace(CStr(Inv_Rec.ItemsSerial(dk)), "'", "''") & "', [Note] = '" & Replace(Inv_Rec.OItemsText(dk), "'", "''") & "|" & Replace(Inv_Rec.ItemsText(dk), "'", "''") & "'",
                           " Where [T_UUID] = '0' And [Num] = " & dk + 120 & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' The grid is rebuilt from the saved layout, and then the first row's focusable cell
            ' is selected so editing can start again.
            Get_Fields()
            DG_Size(1)
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' After an ascending sort on column 3, the rows whose column 3 is blank sit at the top,
        ' where the next loop can strip them.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For dk = 0 To DG1.RowCount - 1
            ' Only row 0 is checked each time. Blank rows are removed from the top until the first
            ' non-blank one, and the loop never runs more times than the starting row count.
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) Else Exit For
        Next
        With DG1
            ' Fifty empty rows are appended so there is room for new lines, and the totals are
            ' then recalculated.
            .RowCount += 50
        End With
        SumNumbers(1, False)
        SomethingChanged()
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPrint.Click
        ' If ACC_A has no row for SCode, EmailTo and NumbersTo are left empty and printing
        ' still runs.
        On Error Resume Next
        ' All five tables go into the form's shared DS, which the report reads. DS is cleared
        ' after printing so the next print starts empty.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & UUID & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("EMail").ToString, "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("Phone3").ToString, "")}
        ' With On Error Resume Next, a failed query or print is skipped silently and DS is still
        ' cleared.
        ClassReportE.Print_Crystal(DS, 270, True)
        DS.Clear()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        ' Ok starts True so a new card opens when nothing is saved. It is read again after S_Save,
        ' which decides whether the new card is opened.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec is reused to hold the MsgBox result: 2 is Cancel and leaves everything as
            ' it is, 6 is Yes and saves first, and No goes on without saving.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        If Ok Then
            ' Check_For_Edit runs on the record being left before UUID is cleared and a blank card
            ' is filled.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 4, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Inv_Rec.Check(0))
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Cd As New FrmQNE1
        T_UUID = UUID
        GSearch(8) = ""
        ' FrmQNE1 reads its settings from these shared slots, so they must be set before the form
        ' is shown. Users_Check(10) selects a modeless window instead of a modal one.
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Cd.Show(Me)
        Else
            Cd.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExp.Click
        ' The extra-charges dialogs need a saved record, so nothing happens while NumRec is 0.
        If NumRec <> 0 Then
            Dim Cd As New FrmSME06
            History_Check(127, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            T_UUID = UUID
            tTPay = NumInv.Text
            Cd.STable = "Stock_F"
            Cd.TNew_Edit = NewEdit
            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)
            Cd.ShowDialog(Me)
            ' The dialog may change tSolOther. Writing it back to SolOther fires SolH_TextChanged,
            ' which recalculates both totals.
            SolOther.Text = tSolOther
        End If
    End Sub

    Private Sub CmdExp1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExp1.Click
        If NumRec <> 0 Then
            Dim Cd As New FrmSME07
            History_Check(136, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            T_UUID = UUID
            tTPay = NumInv.Text
            Cd.STable = "Stock_F"
            ' FrmSME07 receives the RMoney10 state through its Tag, and the currency values travel
            ' in tMoney and tSolM.
            Cd.Tag = RMoney10.Checked
            Cd.TNew_Edit = NewEdit
            tMoney = SMoney.Text
            tSolM = Val(SolM.Text)
            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)
            Cd.ShowDialog(Me)
            SolOther.Text = tSolOther
        End If
    End Sub

    Private Sub CmdImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdImage.Click
        If NumRec <> 0 Then
            Dim Cd As New FrmDocE
            History_Check(117, NumInv.Text, Inv_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            tNoInv = NoInv
            tTPay = NumInv.Text
            T_UUID = UUID
            Cd.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Asks to save only when saving is possible and Users_Check(3) allows the prompt. Cancel (2)
    ''' leaves the form open and SExit unchanged.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Res As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Res = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Res = 6 Then S_Save(False)
            Me.Cursor = Cursors.Default
            ' SExit records whether closing may go ahead. Me.Close then raises FormClosing, which
            ' sees SExit True and does not ask a second time.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        ' SExit is reset so the prompt in Sub_Exit always runs for the Exit button, even if an
        ' earlier close attempt was cancelled.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim Cd As New FrmSME12
            ' F1 opens FrmSME12 on the same record. Afterwards Temp_Inv_Rec is taken back and the
            ' grid is refilled whether or not anything changed.
            Temp_Inv_Rec = Inv_Rec
            Cd.SType = 1
            Cd.ShowDialog(Me)
            Inv_Rec = Temp_Inv_Rec
            Ins_To_Flex2()
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F10 And Me.CmdSave.Enabled = True Then
            Me.CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And Me.CmdNew.Enabled = True Then
            Me.CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            If DG1.CurrentCell Is Nothing Then Exit Sub
            ' The F11 search continues with the column right after the current cell, so pressing
            ' F11 again finds the next match instead of the same cell.
            Dim idC As Integer = DG1.CurrentCell.ColumnIndex + 1
            For idR = DG1.CurrentRow.Index To DG1.RowCount - 1
                ' idC carries over from the previous row and is reset to 0 after each row. For
                ' example, starting at row 2, column 4, the search covers row 2 from column 5,
                ' then row 3 onward from column 0. It stops at the last row and does not wrap back
                ' to the top.
                For idC = idC To DG1.ColumnCount - 1
                    If DG1.Columns(idC).Visible Then
                        ' Only visible columns are searched, using their displayed FormattedValue,
                        ' and the search is case-sensitive through InStr. The text in SFind is the
                        ' same text last entered with F4 in NumInv.
                        Ok = InStr(DG1.Rows(idR).Cells(idC).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(idR).Cells(idC)
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                idC = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            Me.CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            ' Pressing Alt underlines these labels when Users_CheckL(0) allows it. Nothing here
            ' removes the underline again.
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' dano stays False while the form loads, so the recalculation handlers guarded by it skip
        ' all work until loading is done.
        dano = False
        ' The caller supplies the record to open through tNoInv, tCodeInv and T_UUID. Inv_Rec is
        ' read first, before the lists and card that depend on it are filled.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        Auto_Size()
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ProductStatus(SSend, False)
        Read_Money(SMoney, LSolM)
        Read_ContNoInv(ArNoInvContract, ContType, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_TSale(TSale, False)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Change-tracking handlers are attached only after Fill_Card, so filling the card at load
        ' does not mark the record as changed through them.
        For Each ctrl As Control In GetAllControls(Me.Controls)

            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Controls marked with AccessibleName "K" also get Field_KeyDown, whatever their type.
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, New KeyEventHandler(AddressOf Field_KeyDown)
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the window frame or code goes through the same save prompt as the Exit
        ' button, unless Sub_Exit already allowed it.
        If SExit = False Then Sub_Exit()
        ' The close is cancelled unless SExit is True. Check_For_Edit on the record runs only when
        ' the form really closes.
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 4, True, TPayE.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change after IsChanged was cleared calls Majed. Later edits just find the
        ' flag already set.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SDate.ValueChanged
        ' Saving is allowed only for a date that Check_For_Quarter does not reject and only when
        ' NewEdit is True. The flag is set directly here, so Majed is not called from this
        ' handler.
        CmdSave.Enabled = (Not Check_For_Quarter(SDate.Value) And NewEdit)
        IsChanged = True
    End Sub

    Private Sub Audit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Audit.CheckedChanged
        If dano Then
            ' Each grid row is recalculated again with the current Audit and TSaleE2 states before
            ' the two summary passes run.
            For dk = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, dk, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub TSaleE1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TSaleE1.CheckedChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub TSaleE2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TSaleE2.CheckedChanged
        If dano Then
            ' The grid layout depends on TSaleE2, so it is resized before the rows are
            ' recalculated.
            DG_Size(1)
            Majed()
            For dk = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, dk, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a boolean literal, while other database types
            ' compare it with the text 'False'. The same split appears in every lookup below.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' A local DS is used here, so the form's shared DS is not touched. With On Error
            ' Resume Next, a failed query falls through without changing the fields.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                ' Setting SName fires SName_TextChanged, but that handler does nothing while SCode
                ' is filled, so the two do not loop.
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                If Inv_Rec.Check(6) Then
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSaleE").ToString
                    TPay.Text = DS.Tables("ACC_A").Rows(0)("TPayE").ToString
                End If
                ' Setting Discount fires Discount_TextChanged, which recalculates SolH or SolOther
                ' from the new percentage.
                Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString
                If DS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                ' CCode_TextChanged fills SCode from RMoney only while NumCode is empty, and
                ' NumCode was just set above, so this assignment cannot overwrite SCode.
                If DS.Tables("ACC_A").Rows(0)("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0)("KindE").ToString
                ' SolD is forced to 0 when the account matches the payment-type account CodeD or
                ' Inv_Rec.Code4.
                If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = "0"
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup by name runs only while the code is empty. Filling SCode then fires
        ' SCode_TextChanged, which loads the rest of the account fields.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' The customer's RMoney value becomes the account code only when no account is
                ' selected yet.
                If DS.Tables("ACC_B").Rows(0)("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = DS.Tables("ACC_B").Rows(0)("RMoney").ToString
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub Customer_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' This works like SName_TextChanged: a name fills CCode only when CCode is blank, and
        ' CCode_TextChanged then completes the fields.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub TPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TPay.SelectedIndexChanged
        On Error Resume Next
        If dano Then
            ' Index 0, or any entry whose text starts with a number, copies SolNet into SolD.
            ' Indexes 7 to 10 instead set PayTime to 28, 45, 60 and 90.
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            ElseIf TPay.SelectedIndex = 7 Then
                PayTime.Text = 28
            ElseIf TPay.SelectedIndex = 8 Then
                PayTime.Text = 45
            ElseIf TPay.SelectedIndex = 9 Then
                PayTime.Text = 60
            ElseIf TPay.SelectedIndex = 10 Then
                PayTime.Text = 90
            End If
        End If
        ' CodeD and NameD are cleared before every lookup, so a non-numeric TPay entry leaves them
        ' empty.
        CodeD = ""
        NameD = ""
        ' Val reads only the leading number of the entry. For example, an entry "120 ..." looks up
        ' ACC_A code '120'.
        If Val(TPay.Text) <> 0 Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DS.Tables("ACC_A").Rows(0)("Code").ToString
                NameD = DS.Tables("ACC_A").Rows(0)("Name").ToString
            End If
            DS.Clear()
        End If
        ' This runs even while loading, so SolD is zeroed for a matching account before dano is
        ' set.
        If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = "0"
        If dano And Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the rate shown before the currency changed. LSolM is a parallel list indexed
        ' like SMoney, and it supplies the new rate.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Changing SolM fires SolM_TextChanged, which reruns the second total once loading is
        ' done.
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers(2, False)
    End Sub

    Private Sub Discount_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Discount.TextChanged
        If Val(Discount.Text) > 0 And dano Then
            ' A positive discount is a percentage of Total. For example, Total 250 and Discount 10
            ' give SolH 25, rounded to Users_Digits places.
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            ' dano is dropped while SolH is zeroed so that the SolH handler does not recalculate
            ' twice. The recalculation happens once, when SolOther changes.
            dano = False
            SolH.Text = "0"
            dano = True
            ' A negative discount is added as an extra charge. For example, Total 500 and Discount
            ' -4 give SolOther 20.
            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves SolH, SolOther and SolD, because any of them changes both totals.
    ''' </summary>
    Private Sub SolH_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged, SolD.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub ContType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ContType.SelectedIndexChanged
        ' The three contract lists are kept at the same index so each contract type lines up with
        ' its matching entries.
        ArNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano Then
            ' Changing the contract type by hand clears the chosen contract. This is skipped
            ' during loading so the saved contract stays in place.
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            ' Enter moves to the next field, the same as Tab.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Not OpenHistory Then
            ' The previous search text is offered as the default. The same SFind value is used
            ' later by F11 to search the grid.
            SFind = InputBox(LMessage(151), STitle, SFind)
            If SFind <> "" Then
                ' The search is limited to documents of the current NoInv type and uses the form's
                ' shared DS.
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' The record being left is passed to Check_For_Edit before UUID switches to
                    ' the document that was found.
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 4, True, TPayE.Text, True)
                    UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                    DS.Clear()
                    ' Edit permission for the loaded document comes from New_Edit(8), not from the
                    ' current NewEdit value.
                    NewEdit = New_Edit(8)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub

End Class
