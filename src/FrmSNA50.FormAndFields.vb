' Handles the invoice form's side dialogs, keyboard shortcuts, load and close sequence, and the
' lookups that link account and customer codes to their names. Me_Load copies the shared
' t-prefixed values into form fields, reads the record through Read_Order_Rec, fills the lists and
' the card, and only then wires every TextBox, ComboBox, CheckBox and DateTimePicker to
' SomethingChanged. CmdExit, FormClosing and Sub_Exit share the SExit and Ok flags to decide
' whether closing goes ahead. The dano flag gates the handlers that recompute totals, so those
' handlers do nothing while dano is False. Code and name fields look each other up in ACC_A or
' ACC_B, and each handler guards against the other so they do not loop.
Imports Newtonsoft.Json
Imports System.Net.Http.Headers
Imports System.Net.Http
Imports ACCOUNT.MdlConnection
Imports System.Data.SqlClient
Imports Zatca.EInvoice.SDK
Imports UBL = UblLarsen.Ubl2

Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    Private Sub CmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExp.Click
        ' Does nothing while NumRec is zero; otherwise it logs the action and passes the invoice
        ' identity to FrmSMA06 through shared fields.
        If NumRec = 0 Then Exit Sub
        Dim H As New FrmSMA06
        History_Check(130, NumInv.Text, Order_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        H.STable = "Stock_F"
        H.TNew_Edit = NewEdit
        T_UUID = UUID
        ' tSolM carries SolOther's value into the dialog, and whatever the dialog leaves in it is
        ' written back once the modal call returns.
        tSolM = Val(SolOther.Text)
        H.ShowDialog(Me)
        SolOther.Text = tSolM
    End Sub

    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim H As New FrmDocA
        ' Same hand-off as CmdExp, but with history code 121, and FrmDocA gets no table name, edit
        ' mode or amount.
        History_Check(121, NumInv.Text, Order_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        H.ShowDialog(Me)
    End Sub

    Private Sub Sub_Exit()
        ' A prompt appears only when CmdSave is enabled and Users_Check(3) is true; otherwise
        ' SExit is set and the form closes straight away.
        If CmdSave.Enabled And Users_Check(3) Then
            ' The two styles add to 1 + 2 = 3, which is the YesNoCancel value, so the answer
            ' compared below is Yes, No or Cancel.
            Dim result As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            ' Cancel leaves SExit unchanged, so when this runs from FormClosing the close is
            ' cancelled.
            If result = MsgBoxResult.Cancel Then Exit Sub
            ' Ok is preset to True, so a No answer closes without saving, and after a Yes the form
            ' closes only if Ok is still True once S_Save returns.
            Ok = True
            Cursor = Cursors.WaitCursor
            If result = MsgBoxResult.Yes Then S_Save(False)
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Clearing SExit first makes Sub_Exit run its prompt even if an earlier close attempt had
        ' set the flag.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' The F11 search starts one cell to the right of the current cell and scans forward
            ' through the visible columns of each later row.
            Dim C As Integer = DG1.CurrentCell.ColumnIndex + 1
            For R As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                ' The loop reuses C as its own counter, so the first row starts after the current
                ' column and C = 0 below makes each following row start from its first column.
                For C = C To DG1.ColumnCount - 1
                    If DG1.Columns(C).Visible Then
                        ' A match is any visible cell whose formatted text contains SFind as a
                        ' substring; the shared Ok flag is overwritten as a side effect. The
                        ' search stops at the last row and does not wrap.
                        Ok = InStr(DG1.Rows(R).Cells(C).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(R).Cells(C)
                            DG1.Rows(R).Cells(C).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                C = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        ' The shared values set by the caller must be in place before Read_Order_Rec, which reads
        ' the record with NoInv and CodeInv.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        Read_Order_Rec(0, NoInv, CodeInv, Order_Rec)
        Auto_Size()
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ProductStatus(SSend, False)
        Read_Money(SMoney, LSolM)
        Read_ContNoInv(ContType, EnNoInvContract, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_TSale(TSale, False)
        ' The lists must be filled before Fill_Card, FillDataSetAndView and ShowPosition, so the
        ' values loaded into the combo boxes have items to match.
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' Handlers are attached only after the card is filled, so loading the record does not fire
        ' SomethingChanged. Controls marked with AccessibleName "K" also get Field_KeyDown.
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf C Is TextBox Then
                AddHandler CType(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf C Is ComboBox Then
                AddHandler CType(C, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(C, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf C Is CheckBox Then
                AddHandler CType(C, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf C Is DateTimePicker Then
                AddHandler CType(C, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If C.AccessibleName = "K" Then AddHandler C.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close started elsewhere (window button, Alt+F4) still runs the save prompt; Sub_Exit's
        ' own Me.Close re-enters here with SExit already True and skips the prompt.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        ' Runs only when the close goes ahead, with the same arguments that NumInv_KeyDown uses
        ' before it switches records.
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 10, True, TPayE.Text, True)
    End Sub

    ''' <summary>
    ''' Takes no parameters, so VB's relaxed delegate conversion lets it serve as the handler for
    ''' all four event types. IsChanged latches, so Majed runs only on the first change until
    ''' something resets the flag.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub Audit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        ' Each grid row is passed through Collect_Numbers with the new audit state, and SumNumbers
        ' then recalculates the totals once; none of this happens while dano is False.
        If dano Then
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
            Next
            SumNumbers(1, False)
        End If
    End Sub

    Private Sub TSaleE2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSaleE2.CheckedChanged
        If dano Then
            ' Same row-by-row recomputation as Audit, preceded by a grid resize and a Majed call
            ' because the TSaleE2 state changed.
            Call DG_Size()
            Call Majed()
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
            Next
            SumNumbers(1, False)
        End If
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        ' The ACC_A lookup skips rows whose NoName flag is set. When DatabaseType is 1 the flag is
        ' compared with a bare False, otherwise with the string 'False'. Single quotes in the code
        ' are doubled before the text is put into the SQL.
        If SCode.Text <> "" Then
            Dim D As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", D)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", D)
            End If
            If D.Tables("ACC_A").Rows.Count > 0 Then
                ' Only the first matching row is used.
                NumCode = D.Tables("ACC_A").Rows(0).Item("UUID").ToString()
                ' Setting SName fires SName_TextChanged, but that handler does nothing while SCode
                ' is non-empty, so the two handlers do not loop.
                SName.Text = D.Tables("ACC_A").Rows(0).Item("Name").ToString()
                ' TSale and TPay are copied from the account only when Order_Rec.Check(17) is
                ' true. Empty KindR or KindE values leave SalesMan and CCode as they were.
                If Order_Rec.Check(17) Then
                    TSale.Text = D.Tables("ACC_A").Rows(0).Item("TSale").ToString()
                    TPay.Text = D.Tables("ACC_A").Rows(0).Item("TPay").ToString()
                End If
                Discount.Text = D.Tables("ACC_A").Rows(0).Item("Discount").ToString()
                If D.Tables("ACC_A").Rows(0).Item("KindR").ToString() <> "" Then SalesMan.Text = D.Tables("ACC_A").Rows(0).Item("KindR").ToString()
                ' Changing CCode fires CCode_TextChanged; NumCode is already set by then, so that
                ' handler will not write back into SCode.
                If D.Tables("ACC_A").Rows(0).Item("KindE").ToString() <> "" Then CCode.Text = D.Tables("ACC_A").Rows(0).Item("KindE").ToString()
            Else
                SName.Text = ""
                NumCode = ""
            End If
            D.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup by name runs only while no code is entered, so typing a code never
        ' triggers it.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim D As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", D)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", D)
            End If
            If D.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = D.Tables("ACC_A").Rows(0).Item("UUID").ToString()
                ' Setting SCode fires SCode_TextChanged, which reloads the account and rewrites
                ' SName with the stored name.
                SCode.Text = D.Tables("ACC_A").Rows(0).Item("Code").ToString()
            Else
                NumCode = ""
            End If
            D.Clear()
        End If
    End Sub

    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim D As New DataSet
            If DatabaseType = 1 Then
                ' Uses the same NoName filter and quote doubling as SCode_TextChanged, but against
                ' ACC_B for the customer.
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", D)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", D)
            End If
            If D.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = D.Tables("ACC_B").Rows(0).Item("UUID").ToString()
                Customer.Text = D.Tables("ACC_B").Rows(0).Item("Name").ToString()
                ' A non-empty RMoney value on the customer fills SCode only while no account is
                ' resolved (NumCode empty), so an account the user already chose is kept.
                If D.Tables("ACC_B").Rows(0).Item("RMoney").ToString() <> "" And NumCode = "" Then SCode.Text = D.Tables("ACC_B").Rows(0).Item("RMoney").ToString()
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            D.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
    End Sub

    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Same guard as SName_TextChanged: the name lookup runs only when CCode is empty, and
        ' setting CCode then reloads the customer through CCode_TextChanged.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim D As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", D)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", D)
            End If
            If D.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = D.Tables("ACC_B").Rows(0).Item("UUID").ToString()
                CCode.Text = D.Tables("ACC_B").Rows(0).Item("Code").ToString()
            Else
                NCustomer = ""
            End If
            D.Clear()
        End If
    End Sub

    Private Sub TPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        ' Only list positions 7 to 10 set a default PayTime (28, 45, 60 and 90); any other
        ' selection leaves PayTime as it was.
        If TPay.SelectedIndex = 7 Then
            PayTime.Text = 28
        ElseIf TPay.SelectedIndex = 8 Then
            PayTime.Text = 45
        ElseIf TPay.SelectedIndex = 9 Then
            PayTime.Text = 60
        ElseIf TPay.SelectedIndex = 10 Then
            PayTime.Text = 90
        End If
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the previous SolM value before the currency changes. LSolM is kept
        ' index-aligned with SMoney, so picking currency 2 loads rate item 2 into SolM.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        ' A positive discount sets SolH to that percentage of Total, rounded to Users_Digits; for
        ' example, Total 250 with Discount 10 gives SolH 25.
        If Val(Discount.Text) > 0 And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            ' Clearing dano while SolH is zeroed stops SolH_TextChanged from running SumNumbers,
            ' so the totals are recalculated once, when SolOther changes.
            dano = False
            SolH.Text = 0
            dano = True
            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        ' SolH and SolOther share this handler, so a change to either recalculates the totals, but
        ' only while dano is True.
        If dano Then SumNumbers(1, False)
    End Sub

    Private Sub ContType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContType.SelectedIndexChanged
        ' EnNoInvContract and CodeInvContract are parallel lists that stay on the same index as
        ' ContType.
        EnNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        ' The linked contract is cleared only when dano is True, so loading a record keeps its
        ' stored contract.
        If dano Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Not OpenHistory Then
            SFind = InputBox(LMessage(164), STitle, SFind)
            If SFind = "" Then Exit Sub
            ' F4 asks for an invoice number, which is also stored in SFind for the F11 search, and
            ' looks it up within the current NoInv only. Quotes are doubled before the text goes
            ' into the SQL.
            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Check_For_Edit runs on the current record before UUID is replaced and Fill_Card
                ' loads the other record, matching what FormClosing does.
                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 10, True, TPayE.Text, True)
                UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString()
                DS.Clear()
                NewEdit = New_Edit(17)
                Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Order_Rec.TableType = 0 And Not OpenHistory Then
            Dim H As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = H.ShowDialog(Me)
            ' Dialog results 1 and 6 are OK and Yes. Column 1 of the picker's current row goes
            ' into SCode, which then triggers the account lookup.
            If i = 1 Or i = 6 Then SCode.Text = H.DG(1, H.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Order_Rec.TableType = 1 And Not OpenHistory Then
            Dim H As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = H.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = H.DG(1, H.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Order_Rec.TableType = 2 And Not OpenHistory Then
            Dim H As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = H.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = H.DG(1, H.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only after the name has resolved to an account; Enter on an unresolved
        ' name opens the same picker that F4 does.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Order_Rec.TableType = 0 And Not OpenHistory Then
            Dim H As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = H.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = H.DG(1, H.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) And Order_Rec.TableType = 1 And Not OpenHistory Then
            Dim H As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = H.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = H.DG(1, H.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) And Order_Rec.TableType = 2 And Not OpenHistory Then
            Dim H As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = H.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = H.DG(1, H.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Handles both CCode and Customer, so F4 in either field opens FrmALA04 when Users_EmpChk(71)
    ''' is true. The chosen code goes into CCode and triggers the customer lookup.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim H As New FrmALA04
            tCode = CCode.Text
            tName = Customer.Text
            i = H.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = H.DG(1, H.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub ContractNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And Not OpenHistory Then
            Dim H As New FrmSLA80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""
            tNoInv = ContType.Text
            ' The picker receives the CodeInvContract value minus 51; for example, a value of 53
            ' gives 2.
            tCodeInv = CInt(Val(CodeInvContract.Text) - 51)
            H.Tag = CoD
            If H.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' On OK, CoUUID is taken from column 0 and the shown contract number from column 2
                ' of the picker's current row.
                CoUUID = H.DG(0, H.DG.CurrentRow.Index).Value
                ContractNo.Text = H.DG(2, H.DG.CurrentRow.Index).Value
                ' A non-empty LastDataBase text from the picker calls GeneralConnection(DataName,
                ' False) and is then stored in CoD, which H.Tag hands back to the picker on its
                ' next use.
                If H.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    GeneralConnection(DataName, False)
                    CoD = H.LastDataBase.Text
                End If
            End If
        End If
    End Sub

    Private Sub PayTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' After Enter in PayTime, the first grid row's first two cells are filled from
            ' Order_Rec.Stock and Order_Rec.SGroup if they are still empty.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Order_Rec.Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Order_Rec.SGroup
        End If
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' Only column 4 is watched, and only when Users_Check(23) is false. The timer starts on
        ' the first character only, so later keystrokes do not restart it.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is one-shot. Check_Wafa sees whatever Text1 holds when the interval ends, for
        ' column 4 of the current row.
        Timer1.Enabled = False
        Check_Wafa(Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the edit to the cell recorded in LastCol and LastRow, then moves
                ' to the column CCell returns for the current column.
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                ' When CCell returns -1, the cursor moves to the next row at the column given by
                ' CCell(DG1, -1).
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' Empty cells in columns 0 and 1 of the new row are copied from the row above;
                    ' column 1 is copied only when Order_Rec.SGroup is non-empty.
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Order_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed text is
                ' dropped.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()

            Case Keys.Up
                ' Up and Down commit the edit first, then send the arrow key to the focused grid
                ' so it moves to the adjacent row.
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")

            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")

        End Select
    End Sub

End Class
