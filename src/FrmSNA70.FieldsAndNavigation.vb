' Handles the fields, lookups and record navigation on the invoice form. Changes to payment type,
' currency, contract type and the amount fields re-run the form's totals, and the `dano` flag
' decides whether recalculation happens. F4 lookups pass search values through shared fields such
' as `tCode` and `tName`, open a selection dialog, and copy the chosen row's column back into the
' field. A right-click on a label sets `MenuType` (0 to 2 from `Hor_Rec.TableType` on `Label11`, 3
' on `Label9`) for the popup menu handlers to read. Navigation and the F4 invoice search call
' `Check_For_Edit` on the card still shown before replacing `UUID` and calling `Fill_Card`.
Imports ns = SDKNETFrameWorkLib
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports ACCOUNT.Zatca.Helper
Imports System.Text.Json
Imports System.Net.Http
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.Web
Imports UblLarsen.Ubl2
Imports Zatca.EInvoice.SDK

Partial Public Class FrmSNA70
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When `dano` is set, index 0 or a payment text whose leading digits give a non-zero number
    ''' copies `SolNet` into `SolD`. Indexes 7 to 10 put 28, 45, 60 or 90 into `PayTime`, and any
    ''' other index leaves it alone. For example, index 9 with non-numeric text gives `PayTime` 60.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        ' Any failure, such as a missing table, moves on to the next statement, so `CodeD` and
        ' `NameD` can stay empty.
        On Error Resume Next
        If dano Then
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            Else
                If TPay.SelectedIndex = 7 Then
                    PayTime.Text = 28
                ElseIf TPay.SelectedIndex = 8 Then
                    PayTime.Text = 45
                ElseIf TPay.SelectedIndex = 9 Then
                    PayTime.Text = 60
                ElseIf TPay.SelectedIndex = 10 Then
                    PayTime.Text = 90
                End If
            End If
        End If
        Majed()
        ' These are cleared first, so a non-numeric payment type leaves them empty. The check
        ' further down can then match only `Hor_Rec.Code4`, or an empty `SCode`.
        CodeD = ""
        NameD = ""
        If Val(TPay.Text) <> 0 Then
            Dim TempDS As New DataSet

            ' The two queries differ only in how `NoName` is written: a bare False when
            ' `DatabaseType` is 1, and the quoted text 'False' otherwise.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", TempDS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", TempDS)
            End If

            ' Only the first matching row is used. With no match, `CodeD` and `NameD` stay empty.
            If TempDS.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = TempDS.Tables("ACC_A").Rows(0)("Code").ToString
                NameD = TempDS.Tables("ACC_A").Rows(0)("Name").ToString
            End If
            TempDS.Clear()
        End If

        ' If the party code is the payment account itself or `Hor_Rec.Code4`, `SolD` is zeroed
        ' before `Collect` runs on the final values.
        If SCode.Text = CodeD Or SCode.Text = Hor_Rec.Code4 Then
            SolD.Text = 0
        End If
        Collect()
    End Sub

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps the rate in use before the change, because `SolM` is overwritten two lines below.
        MSolM = Val(SolM.Text)
        ' `LSolM` is kept in the same order as `SMoney`, so the same index picks the matching
        ' value. Choosing the third currency selects `LSolM` index 2, and that text goes into
        ' `SolM`.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text

        If dano And Hor_Rec.Check(6) Then
            Ins_To_Flex2()
            SumNumbers()
        End If
    End Sub

    ''' <summary>
    ''' Setting `SolM.Text` in the currency handler also fires this, so under `dano` `SumNumbers`
    ''' can run twice for one currency change.
    ''' </summary>
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers()
    End Sub

    ''' <summary>
    ''' One handler covers six amount fields, so a change in any of them re-runs `Collect`.
    ''' </summary>
    Private Sub Total_TextChanged(sender As Object, e As EventArgs) Handles Total.TextChanged, SolOther.TextChanged, SolH.TextChanged, Discount.TextChanged, MVAT.TextChanged, Payment.TextChanged
        Collect()
    End Sub

    Private Sub SolD_TextChanged(sender As Object, e As EventArgs) Handles SolD.TextChanged
        If dano And Hor_Rec.Check(6) Then
            Ins_To_Flex2()
            SumNumbers()
        End If
    End Sub

    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ' Both lists are kept index-aligned with `ContType`, so their `Text` gives the values for
        ' the selected contract type.
        EnNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex

        ' Under `dano`, a new contract type drops the selected contract number and its `CoN`,
        ' `CoD` and `CoUUID`, so a contract of the old type is not kept.
        If dano Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        ' Enter only moves focus by sending a simulated Tab.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Return
        End If

        ' F4 asks for an invoice number, prefilled with the last `SFind`. It looks up that
        ' invoice's `UUID` among `Stock_F` rows with the current `NoInv`, doubling single quotes
        ' in the input. An empty answer, including Cancel, stops here.
        If e.KeyCode = Keys.F4 And Not OpenHistory Then
            SFind = InputBox(LMessage(151), STitle, SFind)
            If SFind = "" Then Return

            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Runs on the card still on screen before `UUID` is replaced, in the same order
                ' the navigation buttons use.
                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)

                UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                ' Clears the shared `DS` before `Fill_Card`. The second `Clear` below covers the
                ' path where nothing was found.
                DS.Clear()
                NewEdit = New_Edit(31)
                Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Return
        End If

        ' The contract lookup needs a `ContType` index above 0 and permission 81. Search values
        ' reach `FrmSLA80` through the shared fields, with the code, name, group and `tCodeR`
        ' cleared.
        If e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And Not OpenHistory Then
            Dim FrmSLA80 As New FrmSLA80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""

            tNoInv = ContType.Text
            ' Subtracts 51 from the aligned `CodeInvContract` value, so 55 becomes 4.
            tCodeInv = Val(CodeInvContract.Text) - 51

            FrmSLA80.Tag = CoD
            If FrmSLA80.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Column 0 of the chosen row gives `CoUUID` and column 2 the shown contract
                ' number.
                CoUUID = FrmSLA80.DG(0, FrmSLA80.DG.CurrentRow.Index).Value
                ContractNo.Text = FrmSLA80.DG(2, FrmSLA80.DG.CurrentRow.Index).Value
                ' An empty `LastDataBase` clears `CoD`. Otherwise `GeneralConnection` is called
                ' with `DataName` before its text is stored in `CoD`.
                If FrmSLA80.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    GeneralConnection(DataName, False)
                    CoD = FrmSLA80.LastDataBase.Text
                End If
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Return
        End If

        ' The lookup form follows `Hor_Rec.TableType`: 0, 1 or 2, each with its own permission
        ' check. If the permission fails, no lookup opens. A dialog result of 1 (OK) or 6 (Yes)
        ' copies column 1 of the current row into `SCode`.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Hor_Rec.TableType = 0 And Not OpenHistory Then
            Dim FrmALA01 As New FrmALA01

            tCode = SCode.Text
            tName = SName.Text
            i = FrmALA01.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmALA01.DG(1, FrmALA01.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Hor_Rec.TableType = 1 And Not OpenHistory Then
            Dim FrmALA02 As New FrmALA02

            tCode = SCode.Text
            tName = SName.Text
            i = FrmALA02.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmALA02.DG(1, FrmALA02.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Hor_Rec.TableType = 2 And Not OpenHistory Then
            Dim FrmALA03 As New FrmALA03

            tCode = SCode.Text
            tName = SName.Text
            i = FrmALA03.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmALA03.DG(1, FrmALA03.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only after a code has been resolved into `NumCode`.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
            Return
        End If

        ' `And` binds tighter than `Or`, so this reads as F4, or Enter with an empty `NumCode`.
        ' Enter on an unresolved name therefore opens the same lookup as F4.
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_CheckL(1) And Hor_Rec.TableType = 0 And Not OpenHistory Then
            Dim FrmALA01 As New FrmALA01

            tCode = SCode.Text
            tName = SName.Text
            i = FrmALA01.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmALA01.DG(1, FrmALA01.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(51) And Hor_Rec.TableType = 1 And Not OpenHistory Then
            Dim FrmALA02 As New FrmALA02

            tCode = SCode.Text
            tName = SName.Text
            i = FrmALA02.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmALA02.DG(1, FrmALA02.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = "") And Users_EmpChk(61) And Hor_Rec.TableType = 2 And Not OpenHistory Then
            Dim FrmALA03 As New FrmALA03

            tCode = SCode.Text
            tName = SName.Text
            i = FrmALA03.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmALA03.DG(1, FrmALA03.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Shared by `CCode` and `Customer`. Either way, the chosen code is written into `CCode`.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Return
        End If

        If e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim FrmALA04 As New FrmALA04

            tCode = CCode.Text
            tName = Customer.Text
            i = FrmALA04.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = FrmALA04.DG(1, FrmALA04.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Code1_KeyDown(sender As Object, e As KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Return
        End If

        ' Works like the type-0 `SCode` lookup, but always uses `FrmALA01` under permission
        ' `Users_CheckL(1)`.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim FrmALA01 As New FrmALA01

            tCode = Code1.Text
            tName = Name1.Text

            i = FrmALA01.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = FrmALA01.DG(1, FrmALA01.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Name1_KeyDown(sender As Object, e As KeyEventArgs) Handles Name1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode1 <> "" Then
            SendKeys.Send("{TAB}")
            Return
        End If

        ' As with `SName`, Enter opens the lookup while `NumCode1` is empty.
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode1 = "") And Users_CheckL(1) And Not OpenHistory Then
            Dim FrmALA01 As New FrmALA01

            tCode = Code1.Text
            tName = Name1.Text
            i = FrmALA01.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = FrmALA01.DG(1, FrmALA01.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' With no resolved code or in history mode the menu is not offered.
        If NumCode = "" Or OpenHistory Then Return

        Dim MnuItem As ToolStripMenuItem
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Each table type sets its own `MenuType`, captions (`TInvoices10` 41 to 46) and edit
            ' permission. For any other `TableType`, the previous `MenuType` and captions stay.
            If Hor_Rec.TableType = 0 Then
                MenuType = 0
                MnuItem = EditAC
                MnuItem.Enabled = Users_CheckL(2)
                MnuItem.Text = TInvoices10(41)

                MnuItem = MoveAC
                MnuItem.Text = TInvoices10(42)
            ElseIf Hor_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TInvoices10(43)
                MoveAC.Text = TInvoices10(44)
            ElseIf Hor_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TInvoices10(45)
                MoveAC.Text = TInvoices10(46)
            End If

            MoveAC.Enabled = Users_CheckL(153)

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' `T_UUID` and `tCode` are set from `NumCode` and `SCode` after the menu is shown.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        ' The customer label sets `MenuType` 3 and takes `T_UUID` from `NCustomer`. It is offered
        ' only when `NCustomer` is not empty.
        If NCustomer = "" Or OpenHistory Then Return

        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices10(47)
            MoveAC.Text = TInvoices10(48)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer

            tCode = CCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next

        ' Each menu type uses its own slots: 0 uses `FrmANA01` with `New_Edit`(0), `GSearch`(0)
        ' and `Is_Save`(0). Type 1 uses `FrmANA02` with slots 4, 1 and 4. Type 2 uses `FrmANA03`
        ' with 5, 2 and 5. Type 3 uses `FrmANA04` with 1, 3 and 1. `Users_Check(10)` chooses a
        ' modeless `Show` over a modal `ShowDialog`.
        If MenuType = 0 Then
            Dim FrmANA01 As New FrmANA01

            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then
                FrmANA01.Show(Me)
            Else
                FrmANA01.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim FrmANA02 As New FrmANA02

            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then
                FrmANA02.Show(Me)
            Else
                FrmANA02.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim FrmANA03 As New FrmANA03

            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then
                FrmANA03.Show(Me)
            Else
                FrmANA03.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FrmANA04 As New FrmANA04

            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then
                FrmANA04.Show(Me)
            Else
                FrmANA04.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' The three account table types share `FrmAAA11`, and customers use `FrmAAA12`.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim FrmAAA11 As New FrmAAA11

            If Users_Check(10) Then FrmAAA11.Show(Me) Else FrmAAA11.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim FrmAAA12 As New FrmAAA12

            If Users_Check(10) Then FrmAAA12.Show(Me) Else FrmAAA12.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        Print_Invoice_Payment(UUID, 0)
    End Sub

    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Only a card with a non-zero `NumQ` outside history mode opens `FrmMoneyA`. Its date,
        ' shortcut, `UUID` and `LNumInv` go through shared fields, with `Tag` set to "ACC_D".
        If NumQ <> 0 And Not OpenHistory Then
            Dim FrmMoneyA As New FrmMoneyA

            F_Date = SDate.Value
            tNoInv = Hor_Rec.Shortcut1
            T_UUID = UUID
            tTPay = LNumInv
            FrmMoneyA.Tag = "ACC_D"
            FrmMoneyA.ShowDialog(Me)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Navigation needs both a loaded `UUID` and the stored query in `GSearch(20)`. Otherwise
        ' the navigation panel is hidden.
        If UUID <> "" And GSearch(20) <> "" Then
            ' Sorting is turned off before the `UUID`s are added, so the list keeps the query's
            ' row order that the navigation buttons step through.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(20), "Stock_F", DS)

            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable.Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' `FindString` selects the first item starting with the current `UUID`, or no item
            ' (-1) if none does.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)

            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, index 4 in a list of 12 shows "5  Of  12". With no selection it shows "0
        ' Of  12".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click

        ' Ok stays False when Previous or Next is already at an end, so no reload happens. First
        ' reloads when the list has entries, and Last always reloads.
        Ok = False

        ' One handler serves all four buttons, told apart by the late-bound `sender.Name`.
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If

        ElseIf sender.Name = "MovePrevious" Then

            ' Previous does nothing at index 0 or with no selection (-1).
            If Not Id_Number.SelectedIndex <= 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If

        ElseIf sender.Name = "MoveNext" Then

            ' Next does nothing on the last item.
            If Not Id_Number.SelectedIndex >= Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If

        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If

        If Ok Then
            ' Runs on the card still shown before `UUID` takes the newly selected list text, which
            ' `Fill_Card` then loads.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(31)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown,
        Label2.MouseDown, Label7.MouseDown, Label8.MouseDown, Label10.MouseDown, Label12.MouseDown,
        Label15.MouseDown, Label24.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown,
        Label20.MouseDown, Label21.MouseDown

        ' With permission `Users_CheckL(0)`, a right-click stores the label's `Tag` as the
        ' `TInvoices10` index that `EditLabel_Click` edits.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim NewValue As String

        ' The prompt starts from the label's current caption.
        NewValue = TInvoices10(T_NumRec)

        NewValue = InputBox(LMessage(36), STitle, NewValue)
        ' A blank answer, including Cancel, leaves the caption unchanged.
        If NewValue.Trim <> "" Then
            Dim SafeValue As String = Replace(NewValue.Trim, "'", "''")
            ' The old caption must be read before `TInvoices10` is updated below, because it
            ' selects the `List` rows to rename.
            Dim OldValue As String = Replace(TInvoices10(T_NumRec), "'", "''")

            ' The caption is stored in the `Note` column for the current `xLang`, on the
            ' `Invoices` row with `Number` 10 and `NumP` equal to the label index.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SafeValue & "'", " Where [Number] = 10 And [NumP] = " & T_NumRec)

            ' Rows in `List` table 33 are renamed for `CodeInv` 35 or 37, and table 34 rows for
            ' any other `CodeInv`. Only rows whose `Field_Caption1` equals the old caption change.
            If CodeInv = 35 Or CodeInv = 37 Then
                Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeValue & "', [Field_Caption2] = '" & SafeValue & "', [Def_Field_Caption2] = '" & SafeValue & "'", " Where [Table_Number] = 33 And [Field_Caption1] = '" & OldValue & "'")
            Else
                Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeValue & "', [Field_Caption2] = '" & SafeValue & "', [Def_Field_Caption2] = '" & SafeValue & "'", " Where [Table_Number] = 34 And [Field_Caption1] = '" & OldValue & "'")
            End If

            TInvoices10(T_NumRec) = NewValue.Trim
            ' The in-memory caption is updated first so that `C_Labels` runs with the new text.
            C_Labels()
        End If
    End Sub

End Class
