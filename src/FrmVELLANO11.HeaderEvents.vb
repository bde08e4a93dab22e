' Event handlers for the header of a stock document form. They load the document, fill the lookup
' lists and keep the account, customer, payment and contract fields consistent with each other.
' Text-changed handlers resolve codes and names against ACC_A and ACC_B and keep the matching
' UUIDs in NumCode and NCustomer. Amount handlers recompute the grid and totals through
' Collect_Numbers and SumNumbers only while dano is True. Key handlers use Enter to tab, F4 to
' open picker dialogs and F5 to open a detail form. Text1 is an overlay editor for DG1 cells and
' is committed back through PSetCellValue.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports System.Math
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' dano is cleared first so that values set while the lists and card are filled do not trigger
    ''' the recalculating handlers, which all test dano.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        dano = False
        ' The t-prefixed values are copied into the form's own fields before Inv_Rec is read.
        ' SFind is reset so the F4 search prompt on NumInv starts empty.
        NoInv = tNoInv : CodeInv = tCodeInv : UUID = T_UUID : SFind = ""
        ' Inv_Rec must be read before any handler consults Inv_Rec.Check, Code4, Stock or SGroup.
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        Auto_Size()
        ' Read_Money fills SMoney and LSolM as parallel lists; Money_SelectedIndexChanged relies
        ' on their indexes matching.
        Read_PartName(TPayE, "Stock_F", "TPayE") : Read_TPay(TPay, True) : Read_ProductStatus(SSend, False) : Read_Money(SMoney, LSolM)
        ' The three contract lists are filled together; ContType_SelectedIndexChanged keeps them
        ' on the same index.
        Read_ContNoInv(ArNoInvContract, ContType, CodeInvContract)
        Read_Ras(SalesMan, 1) : Read_TSale(TSale, False) : Fill_Card(True) : FillDataSetAndView() : ShowPosition()

        ' Connect All Controls to "Field_KeyPress" Or "SomethingChanged" ,To Enable Save Button...
        For Each objControl In GetAllControls(Controls)
            ' The handlers are wired only after Fill_Card and FillDataSetAndView have run, so
            ' loading the record does not raise SomethingChanged.
            If TypeOf objControl Is Windows.Forms.TextBox Then
                AddHandler DirectCast(objControl, Windows.Forms.TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(objControl, Windows.Forms.TextBox).TextChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf objControl Is Windows.Forms.ComboBox Then
                AddHandler DirectCast(objControl, Windows.Forms.ComboBox).KeyPress, AddressOf Field_KeyPress
                ' A ComboBox gets both TextChanged and SelectedIndexChanged, but SomethingChanged
                ' only acts on the first change, so the double notification is harmless.
                AddHandler DirectCast(objControl, Windows.Forms.ComboBox).TextChanged, Sub(a, b) SomethingChanged()
                AddHandler DirectCast(objControl, Windows.Forms.ComboBox).SelectedIndexChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf objControl Is Windows.Forms.CheckBox Then
                AddHandler DirectCast(objControl, Windows.Forms.CheckBox).CheckedChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf objControl Is Windows.Forms.DateTimePicker Then
                AddHandler DirectCast(objControl, Windows.Forms.DateTimePicker).ValueChanged, Sub(a, b) SomethingChanged()
            End If
            ' Field_KeyDown is attached to any control whose AccessibleName is "K", whatever its
            ' type, in addition to the handlers above.
            If objControl.AccessibleName = "K" Then AddHandler objControl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    ''' <summary>
    ''' When SExit is not yet set, Sub_Exit runs and may set it. The close is cancelled unless SExit
    ''' is True afterwards, and Check_For_Edit runs only when the close goes ahead.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 5, True, TPayE.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Majed runs only on the first change after IsChanged was cleared.
        If Not IsChanged Then IsChanged = True : Majed()
    End Sub
    ''' <summary>
    ''' Save stays enabled only for a record in edit mode (NewEdit) whose date Check_For_Quarter
    ''' does not reject. IsChanged is set directly here, so Majed is not called.
    ''' </summary>
    Private Sub SDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SDate.ValueChanged
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit : IsChanged = True
    End Sub
    ''' <summary>
    ''' Toggling Audit recollects every grid row; the fifth argument is the inverse of TSaleE2. Both
    ''' totals are then re-summed.
    ''' </summary>
    Private Sub Audit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Audit.CheckedChanged
        If dano Then
            For i2 = 0 To DG1.RowCount - 1 : Collect_Numbers(DG1, Audit.Checked, 0, i2, Not TSaleE2.Checked, Inv_Rec.Check(30), 1) : Next : SumNumbers(1, False) : SumNumbers(2, False)
        End If
    End Sub
    Private Sub TSaleE1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TSaleE1.CheckedChanged
        If dano Then SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    ''' <summary>
    ''' Unlike TSaleE1, this option changes how rows are collected, so the grid is resized and Majed
    ''' runs before each row is recollected.
    ''' </summary>
    Private Sub TSaleE2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TSaleE2.CheckedChanged
        If dano Then
            DG_Size(1) : Majed() : For i2 = 0 To DG1.RowCount - 1 : Collect_Numbers(DG1, Audit.Checked, 0, i2, Not TSaleE2.Checked, Inv_Rec.Check(30), 1) : Next : SumNumbers(1, False) : SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' The account code is looked up in ACC_A, excluding NoName rows. DatabaseType 1 compares with
    ''' a boolean literal; other databases compare with the string 'False'. Single quotes in the
    ''' input are doubled.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' SName is filled while SCode is non-empty, so SName_TextChanged does not query
                ' again, because its guard requires an empty code.
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString : SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' In this single-line If, both the TSale and TPay assignments depend on
                ' Inv_Rec.Check(6).
                If Inv_Rec.Check(6) Then TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSaleE").ToString : TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                Discount.Text = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
                ' SolD is zeroed when the account is the one chosen through TPay (CodeD) or the
                ' invoice's Code4 account.
                If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
            Else
                ' An empty NumCode marks the code as unresolved; SName_KeyDown then opens the
                ' picker on Enter.
                SName.Text = "" : NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = "" : NumCode = ""
        End If
        ' Ins_To_Flex2 runs whether or not the code matched.
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub
    ''' <summary>
    ''' This is the reverse lookup by name and runs only when no code is typed. A match sets SCode,
    ''' which raises SCode_TextChanged and rewrites SName from the same row.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString : SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the SCode lookup against ACC_B for the customer, filling NCustomer and Customer.
    ''' </summary>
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
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString : Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' A customer's RMoney fills SCode only when no account is resolved yet (NumCode is
                ' empty). This cascades into SCode_TextChanged.
                If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Else
                Customer.Text = "" : NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = "" : NCustomer = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub
    ''' <summary>
    ''' Reverse lookup by customer name, run only while CCode is empty. Setting CCode then raises
    ''' CCode_TextChanged.
    ''' </summary>
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString : CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' After loading, index 0 or a numeric TPay text copies SolNet into SolD. Indexes 7 to 10 set
    ''' PayTime to 28, 45, 60 or 90. A numeric text wins over the index checks.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        On Error Resume Next
        If dano Then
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
        End If : Majed() : CodeD = "" : NameD = ""
        ' A numeric TPay text is treated as an ACC_A code. For example, "1203" gives Val 1203 and
        ' the query Code = '1203'. Because Val returns a number, no quote escaping is needed.
        ' CodeD and NameD stay empty when nothing matches.
        If Val(TPay.Text) <> 0 Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DS.Tables("ACC_A").Rows(0).Item("Code").ToString : NameD = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            End If : DS.Clear()
        End If
        ' This repeats the SCode rule, so a newly chosen payment account equal to the current
        ' account also zeroes SolD.
        If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
        If dano And Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The previous SolM value is saved in MSolM before SolM is replaced by the LSolM entry at
        ' the same index as the chosen currency.
        MSolM = Val(SolM.Text) : LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers(2, False)
    End Sub
    ''' <summary>
    ''' A positive discount is a percentage of Total put into SolH. For example, Total 250 and
    ''' Discount 10 give 25, rounded to Users_Digits. A zero discount leaves SolH and SolOther as
    ''' they were.
    ''' </summary>
    Private Sub Discount_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Discount.TextChanged
        If Val(Discount.Text) > 0 And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            ' A negative discount zeroes SolH with dano briefly False, which skips the shared
            ' recalculation. It then puts the absolute percentage into SolOther; for example, -4
            ' on 250 gives 10. That assignment runs with dano True, so the totals are summed once.
            dano = False : SolH.Text = 0 : dano = True : SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub
    ''' <summary>
    ''' This one handler serves SolH, SolOther and SolD, so a change to any of them re-sums both
    ''' totals.
    ''' </summary>
    Private Sub SolH_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged, SolD.TextChanged
        If dano Then SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ' Keeps the two hidden contract lists on the same index as ContType. After loading, a type
        ' change clears the contract already chosen.
        ArNoInvContract.SelectedIndex = ContType.SelectedIndex : CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano Then ContractNo.Text = "" : CoN = 0 : CoD = "" : CoUUID = ""
    End Sub

    ''' <summary>
    ''' Enter tabs. F4 prompts for a document number and searches Stock_F within the same NoInv,
    ''' using the form-level DS.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        If e.KeyCode = Keys.F4 And Not OpenHistory Then
            SFind = InputBox(LMessage(151), STitle, SFind) : If SFind <> "" Then
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS) : If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' Check_For_Edit runs for the current record before UUID is switched and
                    ' Fill_Card reloads the form with the found document.
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 5, True, TPayE.Text, True) : UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString : DS.Clear() : NewEdit = New_Edit(9) : Fill_Card(True)
                End If : DS.Clear()
            End If
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        ' The picker opened depends on Inv_Rec.TableType (0, 1 or 2), and each picker needs its
        ' own permission. Column 1 of the chosen row becomes SCode, which cascades into the
        ' lookup. Result 6 is the Yes dialog result.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Inv_Rec.TableType = 0 And Not OpenHistory Then
            Dim F_ALE01 As New FrmALE01 : tCode = SCode.Text : tName = SName.Text : i = F_ALE01.ShowDialog(Me) : If i = vbOK Or i = 6 Then SCode.Text = F_ALE01.DG.Item(1, F_ALE01.DG.CurrentRow.Index).Value
            F_ALE01.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Inv_Rec.TableType = 1 And Not OpenHistory Then
            Dim F_ALE02 As New FrmALE02 : tCode = SCode.Text : tName = SName.Text : i = F_ALE02.ShowDialog(Me) : If i = vbOK Or i = 6 Then SCode.Text = F_ALE02.DG.Item(1, F_ALE02.DG.CurrentRow.Index).Value
            F_ALE02.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Inv_Rec.TableType = 2 And Not OpenHistory Then
            Dim F_ALE03 As New FrmALE03 : tCode = SCode.Text : tName = SName.Text : i = F_ALE03.ShowDialog(Me) : If i = vbOK Or i = 6 Then SCode.Text = F_ALE03.DG.Item(1, F_ALE03.DG.CurrentRow.Index).Value
            F_ALE03.Dispose()
        ElseIf e.KeyCode = Keys.F5 And Not OpenHistory Then
            ' F5 opens the detail form for the typed code even when the account is marked NoName.
            ' The code, UUID and name are passed through tTPay, T_UUID and History_Check.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS) : If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim MAME01 As New FrmAME01 : History_Check(185, SCode.Text, "", SName.Text) : tNoInv = "" : tTPay = SCode.Text : Last_UUID_History = "" : T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                MAME01.RegistrationName.Text = SName.Text : MAME01.Tag = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString : MAME01.ShowDialog(Me)
                MAME01.Dispose()
            End If : DS.Tables("ACC_A").Clear()
        End If
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then SendKeys.Send("{TAB}") : Exit Sub
        ' And binds tighter than Or here, so the condition reads as F4, or Enter while NumCode is
        ' empty. Enter on an unresolved name therefore opens the picker.
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_CheckL(1) And Inv_Rec.TableType = 0 And Not OpenHistory Then
            Dim F_ALE01 As New FrmALE01 : tCode = SCode.Text : tName = SName.Text : i = F_ALE01.ShowDialog(Me) : If i = vbOK Or i = 6 Then SCode.Text = F_ALE01.DG.Item(1, F_ALE01.DG.CurrentRow.Index).Value
            F_ALE01.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(51) And Inv_Rec.TableType = 1 And Not OpenHistory Then
            Dim F_ALE02 As New FrmALE02 : tCode = SCode.Text : tName = SName.Text : i = F_ALE02.ShowDialog(Me) : If i = vbOK Or i = 6 Then SCode.Text = F_ALE02.DG.Item(1, F_ALE02.DG.CurrentRow.Index).Value
            F_ALE02.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(61) And Inv_Rec.TableType = 2 And Not OpenHistory Then
            Dim F_ALE03 As New FrmALE03 : tCode = SCode.Text : tName = SName.Text : i = F_ALE03.ShowDialog(Me) : If i = vbOK Or i = 6 Then SCode.Text = F_ALE03.DG.Item(1, F_ALE03.DG.CurrentRow.Index).Value
            F_ALE03.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Shared by CCode and Customer. F4 picks a customer through FrmALE04, and F5 opens the same
    ''' detail form as SCode_KeyDown, but with the ACC_B row.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim F_ALE04 As New FrmALE04 : tCode = CCode.Text : tName = Customer.Text : i = F_ALE04.ShowDialog(Me) : If i = vbOK Or i = 6 Then CCode.Text = F_ALE04.DG.Item(1, F_ALE04.DG.CurrentRow.Index).Value
            F_ALE04.Dispose()
        ElseIf e.KeyCode = Keys.F5 And Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS) : If DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim MAME01 As New FrmAME01 : History_Check(187, CCode.Text, "", Customer.Text) : tNoInv = "" : tTPay = CCode.Text : Last_UUID_History = "" : T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                MAME01.RegistrationName.Text = Customer.Text : MAME01.Tag = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString : MAME01.ShowDialog(Me)
                MAME01.Dispose()
            End If : DS.Tables("ACC_B").Clear()
        End If
    End Sub
    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub
        ' F4 works only after a contract type other than the first has been chosen. The picker's
        ' context comes from the paired hidden lists, and CoD is passed through its Tag.
        If e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And Not OpenHistory Then
            Dim F_SLE80 As New FrmSLE80 : gStr = ContractNo.Text : tCode = "" : tName = "" : tGroup = "" : tCodeR = "" : tNoInv = ArNoInvContract.Text : tCodeInv = Val(CodeInvContract.Text) - 51 : F_SLE80.Tag = CoD
            If F_SLE80.ShowDialog(Me) = DialogResult.OK Then
                ' Column 0 of the chosen row is kept as CoUUID; column 2 is shown as the contract
                ' number.
                CoUUID = F_SLE80.DG.Item(0, F_SLE80.DG.CurrentRow.Index).Value : ContractNo.Text = F_SLE80.DG.Item(2, F_SLE80.DG.CurrentRow.Index).Value
                ' An empty LastDataBase clears CoD. Otherwise GeneralConnection runs with
                ' DataName, and CoD records the picker's database.
                If F_SLE80.LastDataBase.Text = "" Then CoD = "" Else GeneralConnection(DataName, False) : CoD = F_SLE80.LastDataBase.Text
            End If
            F_SLE80.Dispose()
        End If
    End Sub
    Private Sub PayTime_KeyDown(sender As Object, e As KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' Leaving PayTime seeds the first grid row's columns 0 and 1 from Inv_Rec.Stock and
            ' SGroup, but only where they are empty.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Inv_Rec.Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Inv_Rec.SGroup
        End If
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' The delayed check applies only to column 4 and is skipped when Users_Check(23) is set.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            ' The timer starts only on the first character, so Check_Wafa runs once after
            ' the delay rather than on every keystroke.
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' The timer disables itself first so it fires only once. Check_Wafa gets whatever text has
        ' been typed by then.
        Timer1.Enabled = False : Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Enter commits the text to the cell it was opened on (LastCol, LastRow). CCell then
            ' gives the next editable column.
            Case Keys.Enter : PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                ' -1 means the row has no further column. The cursor moves to the first column of
                ' the next row, and columns 0 and 1 are copied from the row above when empty;
                ' column 1 only when Inv_Rec.SGroup is set.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1)) : If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without calling PSetCellValue, so the typed text is
            ' discarded.
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            ' Up and Down commit first, then pass the arrow key to the grid to move a row.
            Case Keys.Up : PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

End Class
