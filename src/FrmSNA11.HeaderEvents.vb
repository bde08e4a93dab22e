' Handles the load, closing and header-field events of an invoice-style form. On load it reads
' Inv_Rec and the lookup lists, fills the record, then attaches change handlers to every editable
' control. Code and name fields are kept in step by exact-match lookups in ACC_A and ACC_B, and
' writing one field fires the other field's TextChanged handler. The shared flag dano gates most
' recalculation through SumNumbers and Collect_Numbers, and writes made with dano False do not
' recalculate. F4 opens picker dialogs that write a code back, F5 opens FrmAMA01 for the current
' account, and the Text1 overlay commits grid cell edits.
Imports System.Data.SqlClient

Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handlers are attached only after Fill_Card and FillDataSetAndView have filled the fields, so
    ''' the values written during load do not reach SomethingChanged or mark the form as changed.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While dano is False, the value-change handlers below skip their totals recalculation, so
        ' filling the form does not trigger SumNumbers for each field.
        dano = False
        ' The record to open comes from the globals tNoInv, tCodeInv and T_UUID, which the caller
        ' sets before showing the form.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        ' Read_Inv_Rec fills Inv_Rec. Later handlers read its Check flags, Code4, Stock, SGroup
        ' and TableType, so it must be read before the lookups and Fill_Card.
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        Call Auto_Size()
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ProductStatus(SSend, False)
        Call Read_Money(SMoney, LSolM)
        Read_ContNoInv(ContType, EnNoInvContract, CodeInvContract)
        Read_Ras(SalesMan, 1)
        Read_TSale(TSale, False)
        Call Fill_Card(True)
        FillDataSetAndView()
        Call ShowPosition()
        For Each ctrl In GetAllControls(Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler ctrl.KeyPress, AddressOf Field_KeyPress ' ÊãÑíÑ ÇáÍÏË ÈÇáÖÛØ Úáì ÇáÒÑ æÇáÅäÊÑ ãÚ ÇáÊäÞá ÈíäåÇ
                ' A ComboBox gets both TextChanged and SelectedIndexChanged, so typing a value and
                ' picking one from the list both count as a change.
                AddHandler CType(ctrl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler ctrl.KeyPress, AddressOf Field_KeyPress ' ÊãÑíÑ ÇáÍÏË ÈÇáÖÛØ Úáì ÇáÒÑ æÇáÅäÊÑ ãÚ ÇáÊäÞá ÈíäåÇ
                AddHandler CType(ctrl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If

            ' The extra Field_KeyDown handler depends only on AccessibleName being "K" and not on
            ' control type, so it can sit alongside the KeyPress handler above.
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' e.Cancel is read from SExit only after Sub_Exit has run. If SExit is still False at that
        ' point, the close is cancelled and Check_For_Edit is skipped.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 5, True, TPayE.Text, True)
    End Sub
    ''' <summary>
    ''' IsChanged is a latch. Only the first change after it is cleared calls Majed, and later
    ''' changes do nothing until IsChanged is set back to False.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Save is enabled only when NewEdit is True and Check_For_Quarter returns False for the
        ' chosen date. A date that fails either test disables saving immediately.
        CmdSave.Enabled = (Not Check_For_Quarter(SDate.Value)) And NewEdit
        IsChanged = True
    End Sub

    ''' <summary>
    ''' When Audit toggles, every DG1 row is passed again through Collect_Numbers with the new Audit
    ''' state, the inverse of TSaleE2 and Inv_Rec flag 30. Both totals are then recomputed.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If dano Then
            For I As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' TSaleE1 only changes how the totals are summed, so the grid rows are not recollected here.
    ''' </summary>
    Private Sub TSaleE1_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE1.CheckedChanged
        If dano Then
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub TSaleE2_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE2.CheckedChanged
        If dano Then
            ' The grid layout is resized and Majed is called before recollecting, because each
            ' row's Collect_Numbers call depends on the new TSaleE2 state.
            Call DG_Size(1)
            Majed()
            For I As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' Finds the ACC_A row with this exact code, excluding NoName rows. When DatabaseType is 1 the
    ''' NoName test is written as a boolean literal, otherwise as the string 'False'. Only Rows(0)
    ''' is used.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DSTmp As New DataSet
            If DatabaseType = 1 Then
                ' Single quotes typed in the code are doubled so the text stays inside the SQL
                ' string literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DSTmp)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DSTmp)
            End If
            If DSTmp.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSTmp.Tables("ACC_A").Rows(0)("UUID").ToString
                ' Writing SName fires SName_TextChanged, but that handler queries only when SCode
                ' is empty, so this does not loop back into this handler.
                SName.Text = DSTmp.Tables("ACC_A").Rows(0)("Name").ToString
                ' TSale and TPay are copied from the account only when Inv_Rec flag 6 is set.
                ' Setting TPay.Text can fire TPay's own handlers.
                If Inv_Rec.Check(6) Then
                    TSale.Text = DSTmp.Tables("ACC_A").Rows(0)("TSale").ToString
                    TPay.Text = DSTmp.Tables("ACC_A").Rows(0)("TPay").ToString
                End If
                Discount.Text = DSTmp.Tables("ACC_A").Rows(0)("Discount").ToString
                ' KindR and KindE overwrite SalesMan and CCode only when they are not empty.
                ' Setting CCode starts the customer lookup in CCode_TextChanged.
                If DSTmp.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DSTmp.Tables("ACC_A").Rows(0)("KindR").ToString
                If DSTmp.Tables("ACC_A").Rows(0)("KindE").ToString <> "" Then CCode.Text = DSTmp.Tables("ACC_A").Rows(0)("KindE").ToString
                ' SolD is zeroed when the account matches the one found for TPay (CodeD) or
                ' Inv_Rec.Code4. TPay_SelectedIndexChanged applies the same rule, so the result
                ' does not depend on which field changed last.
                If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then
                    SolD.Text = 0
                End If
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DSTmp.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        ' When Inv_Rec flag 13 is set, Ins_To_Flex2 runs after every code change, including when
        ' the code is cleared or not found.
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup runs only while SCode is empty. It writes the found code into SCode,
        ' and SCode_TextChanged then fills the remaining account fields. If several accounts share
        ' the name, the first row returned wins.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DSTmp As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DSTmp)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DSTmp)
            End If
            If DSTmp.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSTmp.Tables("ACC_A").Rows(0)("UUID").ToString
                SCode.Text = DSTmp.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = ""
            End If
            DSTmp.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the ACC_B record by exact code and fills Customer and NCustomer. An empty or
    ''' unmatched code clears both.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DSTmp As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DSTmp)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DSTmp)
            End If
            If DSTmp.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DSTmp.Tables("ACC_B").Rows(0)("UUID").ToString
                Customer.Text = DSTmp.Tables("ACC_B").Rows(0)("Name").ToString
                ' RMoney fills SCode only while NumCode is empty, so a linked account never
                ' overrides one that was already chosen.
                If DSTmp.Tables("ACC_B").Rows(0)("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = DSTmp.Tables("ACC_B").Rows(0)("RMoney").ToString
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DSTmp.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' The reverse lookup mirrors SName_TextChanged: it runs only while CCode is empty and
        ' writes the code back, so CCode_TextChanged completes the customer fields.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DSTmp As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DSTmp)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DSTmp)
            End If
            If DSTmp.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DSTmp.Tables("ACC_B").Rows(0)("UUID").ToString
                CCode.Text = DSTmp.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = ""
            End If
            DSTmp.Clear()
        End If
    End Sub

    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        On Error Resume Next
        If dano Then
            ' This part runs only when dano is True. Index 0, or text whose Val is not zero,
            ' copies SolNet into SolD. Otherwise indices 7 to 10 set PayTime to 28, 45, 60 or 90,
            ' so index 8 with non-numeric text gives 45. Any other index leaves PayTime unchanged.
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            Else
                If TPay.SelectedIndex = 7 Then
                    PayTime.Text = 28
                Else
                    If TPay.SelectedIndex = 8 Then
                        PayTime.Text = 45
                    Else
                        If TPay.SelectedIndex = 9 Then
                            PayTime.Text = 60
                        Else
                            If TPay.SelectedIndex = 10 Then
                                PayTime.Text = 90
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Majed()
        ' CodeD and NameD are cleared and looked up again on every selection, whatever dano is.
        ' Val reads the leading number, so text such as "1203-X" looks up Code 1203.
        CodeD = ""
        NameD = ""
        If Val(TPay.Text) <> 0 Then
            Dim DSTmp As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DSTmp)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DSTmp)
            End If
            If DSTmp.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DSTmp.Tables("ACC_A").Rows(0)("Code").ToString
                NameD = DSTmp.Tables("ACC_A").Rows(0)("Name").ToString
            End If
            DSTmp.Clear()
        End If
        ' Because CodeD is cleared above, a non-numeric TPay together with an empty SCode makes
        ' both sides "", so SolD is set to 0.
        If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then
            SolD.Text = 0
        End If
        If dano And Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the previous SolM value before the switch. LSolM is an index-aligned list,
        ' so currency n shows the nth LSolM entry in SolM, which then recalculates through
        ' SolM_TextChanged.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers(2, False)
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        ' A positive discount is a percentage of Total put into SolH, rounded to Users_Digits; for
        ' example, Total 200 with Discount 5 gives SolH 10. A zero discount changes nothing.
        If (Val(Discount.Text) > 0) And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf (Val(Discount.Text) < 0) And dano Then
            ' For a negative discount, dano is turned off while SolH is cleared so that write does
            ' not recalculate. SolOther then gets the absolute percentage, so -5 on 200 gives 10,
            ' and that write triggers a single recalculation.
            dano = False
            SolH.Text = 0
            dano = True
            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves SolH, SolD and SolOther, since any of them changes both totals.
    ''' </summary>
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged,
                                                                            SolD.TextChanged,
                                                                            SolOther.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ' EnNoInvContract and CodeInvContract are kept index-aligned with ContType. The chosen
        ' contract is reset only when dano is True, so loading a record keeps its contract.
        EnNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            If Not OpenHistory Then
                SFind = InputBox(LMessage(151), STitle, SFind)
                If SFind <> "" Then
                    ' The search is limited to invoices of the current NoInv. Check_For_Edit runs
                    ' on the record still shown before UUID is replaced, then NewEdit is
                    ' recomputed and Fill_Card reloads the form.
                    Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & SFind.Replace("'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 5, True, TPayE.Text, True)
                        UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                        DS.Clear()
                        NewEdit = New_Edit(9)
                        Call Fill_Card(True)
                    End If
                    DS.Clear()
                End If
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Inv_Rec.TableType = 0 Then
            If Not OpenHistory Then
                Dim Tree1 As New FrmALA01
                tCode = SCode.Text
                tName = SName.Text
                i = Tree1.ShowDialog(Me)
                ' Results 1 and 6 are DialogResult OK and Yes. Column 1 of the chosen row becomes
                ' the code, which fires SCode_TextChanged.
                If i = 1 Or i = 6 Then SCode.Text = Tree1.DG.Item(1, Tree1.DG.CurrentRow.Index).Value
                Tree1.Dispose()
            End If
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Inv_Rec.TableType = 1 Then
            If Not OpenHistory Then
                Dim Tree1 As New FrmALA02
                tCode = SCode.Text
                tName = SName.Text
                i = Tree1.ShowDialog(Me)
                If i = 1 Or i = 6 Then SCode.Text = Tree1.DG.Item(1, Tree1.DG.CurrentRow.Index).Value
                Tree1.Dispose()
            End If
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Inv_Rec.TableType = 2 Then
            If Not OpenHistory Then
                Dim Tree1 As New FrmALA03
                tCode = SCode.Text
                tName = SName.Text
                i = Tree1.ShowDialog(Me)
                If i = 1 Or i = 6 Then SCode.Text = Tree1.DG.Item(1, Tree1.DG.CurrentRow.Index).Value
                Tree1.Dispose()
            End If
        ElseIf e.KeyCode = Keys.F5 Then
            If Not OpenHistory Then
                ' FrmAMA01 opens only if the code exists. The globals T_UUID, tTPay and tNoInv are
                ' set first because the dialog is shown right after them.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Dim Frm As New FrmAMA01
                    History_Check(185, SCode.Text, "", SName.Text)
                    tNoInv = ""
                    tTPay = SCode.Text
                    Last_UUID_History = ""
                    T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                    Frm.RegistrationName.Text = SName.Text
                    Frm.Tag = DS.Tables("ACC_A").Rows(0)("Identity").ToString
                    Call Frm.ShowDialog(Me)
                    Frm.Dispose()
                End If
                DS.Tables("ACC_A").Clear()
            End If
        End If
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when the name resolved to an account. With no NumCode, Enter opens
        ' the same picker as F4.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Inv_Rec.TableType = 0 Then
            If Not OpenHistory Then
                Dim Tree1 As New FrmALA01
                tCode = SCode.Text
                tName = SName.Text
                i = Tree1.ShowDialog(Me)
                If i = 1 Or i = 6 Then SCode.Text = Tree1.DG.Item(1, Tree1.DG.CurrentRow.Index).Value
                Tree1.Dispose()
            End If
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) And Inv_Rec.TableType = 1 Then
            If Not OpenHistory Then
                Dim Tree1 As New FrmALA02
                tCode = SCode.Text
                tName = SName.Text
                i = Tree1.ShowDialog(Me)
                If i = 1 Or i = 6 Then SCode.Text = Tree1.DG.Item(1, Tree1.DG.CurrentRow.Index).Value
                Tree1.Dispose()
            End If
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) And Inv_Rec.TableType = 2 Then
            If Not OpenHistory Then
                Dim Tree1 As New FrmALA03
                tCode = SCode.Text
                tName = SName.Text
                i = Tree1.ShowDialog(Me)
                If i = 1 Or i = 6 Then SCode.Text = Tree1.DG.Item(1, Tree1.DG.CurrentRow.Index).Value
                Tree1.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler is shared by CCode and Customer, so F4 and F5 in either field act on CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            If Not OpenHistory Then
                Dim Tree1 As New FrmALA04
                tCode = CCode.Text
                tName = Customer.Text
                i = Tree1.ShowDialog(Me)
                If i = 1 Or i = 6 Then CCode.Text = Tree1.DG.Item(1, Tree1.DG.CurrentRow.Index).Value
                Tree1.Dispose()
            End If
        ElseIf e.KeyCode = Keys.F5 Then
            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    Dim Frm As New FrmAMA01
                    History_Check(187, CCode.Text, "", Customer.Text)
                    tNoInv = ""
                    tTPay = CCode.Text
                    Last_UUID_History = ""
                    T_UUID = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                    Frm.RegistrationName.Text = Customer.Text
                    Frm.Tag = DS.Tables("ACC_B").Rows(0)("Identity").ToString
                    Frm.ShowDialog(Me)
                    Frm.Dispose()
                End If
                DS.Tables("ACC_B").Clear()
            End If
        End If
    End Sub

    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) Then
            If Not OpenHistory Then
                Dim Frm As New FrmSLA80
                gStr = ContractNo.Text
                tCode = ""
                tName = ""
                tGroup = ""
                tCodeR = ""
                tNoInv = ContType.Text
                tCodeInv = Val(CodeInvContract.Text) - 51
                Frm.Tag = CoD
                ' On OK, column 0 gives CoUUID and column 2 the contract number. A non-empty
                ' LastDataBase calls GeneralConnection before storing CoD, and CoD is passed back
                ' in Frm.Tag on the next opening.
                If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    CoUUID = Frm.DG.Item(0, Frm.DG.CurrentRow.Index).Value
                    ContractNo.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
                    If Frm.LastDataBase.Text = "" Then
                        CoD = ""
                    Else
                        GeneralConnection(DataName, False)
                        CoD = Frm.LastDataBase.Text
                    End If
                End If
                Frm.Dispose()
            End If
        End If
    End Sub

    Private Sub PayTime_KeyDown(sender As Object, e As KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' Leaving PayTime with Enter seeds the first grid row with Inv_Rec.Stock and SGroup,
            ' but only in cells that are still empty.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Inv_Rec.Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Inv_Rec.SGroup
        End If
    End Sub

    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' In column 4, without Users_Check(23), the first typed character starts Timer1.
        ' Check_Wafa then runs once, after the timer interval, on whatever Text1 holds at that
        ' moment rather than on each keystroke.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) Then
            If Text1.Text <> "" Then
                If Text1.Text.Length = 1 Then Timer1.Enabled = True
            End If
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is disabled before the check so each start of Timer1 leads to a single
        ' Check_Wafa call.
        Timer1.Enabled = False
        Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the overlay to LastCol and LastRow. CCell gives the next editable
                ' column, or -1 at the row end, which moves to the next row and copies columns 0
                ' and 1 down from the row above into empty cells. Column 1 is copied only when
                ' Inv_Rec.SGroup is set.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the overlay without calling PSetCellValue, so the typed text is
            ' dropped.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key to the grid so the cursor
                ' moves from the committed cell.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

End Class
