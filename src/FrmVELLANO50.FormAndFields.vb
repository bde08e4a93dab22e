' Partial form class for a record-entry screen for "Stock_F" records. It handles loading, the
' exit-and-save prompt, keyboard shortcuts, account and customer lookups against ACC_A and ACC_B,
' discount arithmetic and the grid's overlay cell editor. Me_Load copies the shared globals
' tNoInv, tCodeInv and T_UUID into form state, reads Order_Rec settings and fills the lists before
' loading the record. Many handlers do nothing while dano is False, and dano is False at the start
' of Me_Load. Child dialogs exchange values through shared globals such as tNoInv, tTPay, T_UUID,
' tCode, tName and tSolM, which are set before each ShowDialog call.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Management
Imports ACCOUNT.JsonData
Imports ACCOUNT.GlobalVariables
Imports ACCOUNT.MdlConnection
Imports CrystalDecisions.CrystalReports.Engine
Imports ACCOUNT.SqlMdlConnection
Imports ACCOUNT.ExtendedFunctions
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

#Region "Sub"

    ''' <summary>
    ''' Does nothing without a current record. Otherwise it logs history entry 130 and passes the
    ''' record's identity to FrmSME06 through globals. After the modal dialog closes, tSolM is
    ''' written back to SolOther, so the dialog can change that amount. When dano is True, that
    ''' change also recalculates totals through SolH_TextChanged.
    ''' </summary>
    Private Sub CmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExp.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmS As New FrmSME06
        Call History_Check(130, NumInv.Text, Order_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        FrmS.STable = "Stock_F"
        FrmS.TNew_Edit = NewEdit
        T_UUID = UUID
        ' Val turns non-numeric text into 0, so the dialog receives 0 rather than an error.
        tSolM = Val(SolOther.Text)
        FrmS.ShowDialog(Me)
        SolOther.Text = tSolM
    End Sub

    ''' <summary>
    ''' Works the same way as CmdExp_Click, but logs history entry 121, opens FrmDocE and writes
    ''' nothing back afterwards.
    ''' </summary>
    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmS As New FrmDocE
        Call History_Check(121, NumInv.Text, Order_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        FrmS.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Sets SExit, which tells FormClosing whether closing may proceed. The prompt appears only
    ''' when there is something to save and Users_Check(3) allows it; otherwise the form closes at
    ''' once.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Response As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' A MsgBox result of 2 is Cancel: the form stays open and SExit keeps its current
            ' value.
            If Response = 2 Then Exit Sub
            ' Ok is preset True so that answering No (7) closes the form without saving. Answering
            ' Yes (6) runs S_Save, which can leave Ok False and so keep the form open.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Response = 6 Then Call S_Save(False)
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' SExit is reset so that Sub_Exit decides. If Sub_Exit closes the form, FormClosing then sees
    ''' SExit True and does not prompt again.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False
        Call Sub_Exit()
    End Sub

    ''' <summary>
    ''' F10 saves, F9 creates a new record, F11 finds the next match, F12 exits and Alt underlines
    ''' the labels. The save and new keys work only while their buttons are enabled.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
            Exit Sub
        End If
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
            Exit Sub
        End If
    
        ' Find-next for the last SFind text, which is set by the F4 prompt in NumInv. The search
        ' starts one cell right of the current cell and scans forward through visible columns
        ' only. It does not wrap around. For example, from row 2 column 3 it checks row 2 from
        ' column 4 on, then row 3 from column 0.
        If e.KeyCode = Keys.F11 Then
            If SFind = "" Then Exit Sub
            Dim NRow As Integer = DG1.CurrentRow.Index
            Dim NCol As Integer = DG1.CurrentCell.ColumnIndex + 1
            For X As Integer = NRow To DG1.RowCount - 1
                For Y As Integer = NCol To DG1.ColumnCount - 1
                    If Not DG1.Columns(Y).Visible Then Continue For
                    ' InStr returns the match position, or 0 when there is none. Assigning it to
                    ' Ok makes any nonzero position count as found.
                    Ok = InStr(DG1.Rows(X).Cells(Y).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(X).Cells(Y)
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                ' Only the first scanned row starts past the current cell. Every later row is
                ' scanned from column 0.
                NCol = 0
            Next
            Exit Sub
        End If
        If e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
            Exit Sub
        End If

        ' Keys.Menu is the Alt key. The underlines appear only when Users_CheckL(0) allows it.
        If e.KeyCode = Keys.Menu And Users_CheckL(0) Then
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

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        dano = False
        NoInv = tNoInv

        CodeInv = tCodeInv

        UUID = T_UUID

        SFind = ""
        ' Order_Rec must be read first, because the fill routines and many handlers read its
        ' Check, TableType, Stock and SGroup values.
        Call Read_Order_Rec(0, NoInv, CodeInv, Order_Rec)
        Call Auto_Size()
        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Read_TPay(TPay, True)
        Call Read_ProductStatus(SSend, False)
        Call Read_Money(SMoney, LSolM)
        Call Read_ContNoInv(ArNoInvContract, ContType, CodeInvContract)
        Call Read_FSalesMan(SalesMan, CodeInv)
        Call Read_TSale(TSale, False)
        ' The record is loaded before the AddHandler loop below runs, so text set while loading
        ' does not reach SomethingChanged. Handlers declared with Handles still fire, but most of
        ' them are gated by dano.
        Call Fill_Card(True)
        Call FillDataSetAndView()
        Call ShowPosition()

        ' Wires every TextBox, ComboBox, CheckBox and DateTimePicker to SomethingChanged. Text
        ' boxes and combo boxes also get Field_KeyPress. Any control whose AccessibleName is "K"
        ' also gets Field_KeyDown.
        For Each Ctl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctl Is TextBox Then
                AddHandler CType(Ctl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctl Is ComboBox Then
                AddHandler CType(Ctl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(Ctl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctl Is CheckBox Then
                AddHandler CType(Ctl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctl Is DateTimePicker Then
                AddHandler CType(Ctl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If Ctl.AccessibleName = "K" Then AddHandler Ctl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    ''' <summary>
    ''' Closing by any route other than CmdExit (for example the title-bar button) reaches this
    ''' handler with SExit False, so the save prompt still runs. Closing is cancelled unless
    ''' Sub_Exit set SExit. Only an accepted close runs Check_For_Edit on the current record.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 10, True, TPayE.Text, True)
    End Sub

#End Region

#Region "Input"

    ''' <summary>
    ''' Calls Majed once, on the first edit. Later edits do nothing until IsChanged is cleared
    ''' again.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Call Majed()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes every grid row with the new Audit flag. The inverse of TSaleE2 and
    ''' Order_Rec.Check(11) are also passed in, then SumNumbers refreshes the totals.
    ''' </summary>
    Private Sub Audit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        If Not dano Then Exit Sub
        For X As Integer = 0 To DG1.RowCount - 1
            Call Collect_Numbers(DG1, Audit.Checked, 0, X, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
        Next
        Call SumNumbers(1, False)
    End Sub

    ''' <summary>
    ''' Behaves like Audit_CheckedChanged, but also resizes the grid and calls Majed before
    ''' recomputing the rows.
    ''' </summary>
    Private Sub TSaleE2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSaleE2.CheckedChanged
        If Not dano Then Exit Sub

        Call DG_Size()
        Call Majed()
        For X As Integer = 0 To DG1.RowCount - 1
            Call Collect_Numbers(DG1, Audit.Checked, 0, X, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
        Next
        Call SumNumbers(1, False)
    End Sub

    ''' <summary>
    ''' Looks up the account code in ACC_A. With DatabaseType 1 the NoName column is compared with
    ''' the boolean literal False; otherwise it is compared with the string 'False'. Single quotes
    ''' are doubled so that they cannot end the literal. Any runtime error skips to the next
    ''' statement, because of On Error Resume Next.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
               
                ' Setting SName here also raises SName_TextChanged, but that handler returns at
                ' once because SCode is not empty.
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                ' The sale type and payment type are copied from the account only when
                ' Order_Rec.Check(17) is set.
                If Order_Rec.Check(17) Then
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSaleE").ToString
                    TPay.Text = DS.Tables("ACC_A").Rows(0)("TPayE").ToString
                End If
                ' Setting Discount raises Discount_TextChanged, which recomputes SolH or SolOther
                ' when dano is True.
                Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString

                ' Sales man and customer code are overwritten only when the account supplies a
                ' value. Setting CCode starts the ACC_B lookup in CCode_TextChanged.
                If DS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                If DS.Tables("ACC_A").Rows(0)("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0)("KindE").ToString
            Else
                SName.Text = ""
                NumCode = ""
               
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
    End Sub

   

    ''' <summary>
    ''' Reverse lookup by name, used only while no code has been typed. Setting SCode then raises
    ''' SCode_TextChanged, which fills the remaining account fields.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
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

    ''' <summary>
    ''' Looks up the customer code in ACC_B and sets NCustomer. If no account is resolved yet and
    ''' the customer row carries an RMoney value, that value is written into SCode, which chains
    ''' into the ACC_A lookup.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                If DS.Tables("ACC_B").Rows(0)("RMoney").ToString <> "" And NumCode = "" Then
                    SCode.Text = DS.Tables("ACC_B").Rows(0)("RMoney").ToString
               
                End If
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
    End Sub

    ''' <summary>
    ''' Reverse lookup by customer name, used only while CCode is empty. Setting CCode then runs the
    ''' full customer lookup.
    ''' </summary>
    Private Sub Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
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

    Private Sub TPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        ' Only list indices 7 to 10 fill PayTime, with 28, 45, 60 and 90 respectively; any other
        ' index leaves PayTime unchanged. For example, choosing index 9 puts 60 in PayTime.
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

    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the previous SolM value before it is replaced. LSolM runs parallel to SMoney
        ' by index, so picking the Nth entry in SMoney copies the Nth LSolM value into SolM.
        ' Read_Money fills both lists during load.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        ' A positive discount sets SolH to Total × Discount / 100, rounded to Users_Digits
        ' decimals. For example, Total 250 with Discount 10 gives 25. A discount of zero changes
        ' nothing.
        If Val(Discount.Text) > 0 And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            ' dano is turned off while SolH is zeroed so that SolH_TextChanged skips its
            ' recalculation. The assignment to SolOther that follows does trigger SumNumbers. For
            ' example, Total 200 with Discount -5 gives SolOther 10.
            dano = 0
            SolH.Text = 0
            dano = 1
            SolOther.Text = Math.Round((Val(Total.Text) * Math.Abs(Val(Discount.Text))) / 100, Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' Shared by SolH and SolOther, so changing either amount refreshes the totals once the form is
    ''' ready.
    ''' </summary>
    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        If dano Then Call SumNumbers(1, False)
    End Sub

    Private Sub ContType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContType.SelectedIndexChanged
        ' ArNoInvContract and CodeInvContract run parallel to ContType by index. When dano is
        ' True, the chosen contract is cleared, because it was picked under the previous type.
        ArNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""

        End If

    End Sub

    ''' <summary>
    ''' Enter moves to the next field. F4 asks for an invoice number, pre-filled with the last
    ''' search, and finds it in Stock_F within the same NoInv. It uses the form-level DS. An empty
    ''' answer does nothing.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And Not OpenHistory Then
            SFind = InputBox(LMessage(164), STitle, SFind)
            If SFind = "" Then Exit Sub
            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & SFind.Replace("'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Check_For_Edit runs on the current record before UUID is replaced, just as it
                ' does when the form closes. Only then is the found record loaded as an edit
                ' through New_Edit(17) and Fill_Card.
                Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 10, True, TPayE.Text, True)
                UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                DS.Clear()
                NewEdit = New_Edit(17)
                Call Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the account lookup that matches Order_Rec.TableType: 0, 1 or 2, each behind its own
    ''' permission. tCode and tName pass the current text to the dialog. A dialog result of 1 or 6
    ''' (OK or Yes) writes column 1 of the selected row into SCode, which runs the ACC_A lookup.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Order_Rec.TableType = 0 And Not OpenHistory Then
            Dim FrmS As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = FrmS.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmS.DG.Item(1, FrmS.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And Users_EmpChk(51) And Order_Rec.TableType = 1 And Not OpenHistory Then
            Dim FrmS As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = FrmS.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmS.DG.Item(1, FrmS.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And Users_EmpChk(61) And Order_Rec.TableType = 2 And Not OpenHistory Then
            Dim FrmS As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = FrmS.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmS.DG.Item(1, FrmS.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on only after the name has resolved to an account. With NumCode still empty,
    ''' Enter opens the same lookup dialog as F4.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Order_Rec.TableType = 0 And Not OpenHistory Then
            Dim FrmS As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = FrmS.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmS.DG.Item(1, FrmS.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) And Order_Rec.TableType = 1 And Not OpenHistory Then
            Dim FrmS As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = FrmS.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmS.DG.Item(1, FrmS.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) And Order_Rec.TableType = 2 And Not OpenHistory Then
            Dim FrmS As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = FrmS.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmS.DG.Item(1, FrmS.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Handles key presses in both the customer code box and the customer name box. The FrmALE04
    ''' result always goes into CCode, so the name is then filled by CCode_TextChanged.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim FrmS As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = FrmS.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = FrmS.DG.Item(1, FrmS.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
    End Sub

    Private Sub ContractNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        ' Works only after a contract type other than index 0 is chosen. The dialog receives the
        ' current contract text in gStr, cleared code and name filters, and the contract list's
        ' NoInv. Its code is CodeInvContract minus 51, so a stored 53 is passed as 2. CoD goes
        ' into the dialog's Tag.
        If e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And Not OpenHistory Then
            Dim FrmS As New FrmSLE80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""
            tNoInv = ArNoInvContract.Text
            tCodeInv = Val(CodeInvContract.Text) - 51
            FrmS.Tag = CoD
            If FrmS.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Column 0 of the chosen row gives CoUUID and column 2 gives the contract number.
                CoUUID = FrmS.DG.Item(0, FrmS.DG.CurrentRow.Index).Value
                ContractNo.Text = FrmS.DG.Item(2, FrmS.DG.CurrentRow.Index).Value
                ' An empty LastDataBase clears CoD. Otherwise GeneralConnection is called with
                ' DataName before CoD records the database that the dialog reports.
                If FrmS.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    Call GeneralConnection(DataName, False)
                    CoD = FrmS.LastDataBase.Text
                End If
            End If
            
        End If
    End Sub

    ''' <summary>
    ''' Enter also seeds row 0 of the grid with the default stock and group from Order_Rec. A cell
    ''' that is Nothing compares equal to "" in Visual Basic, so a new row is filled too.
    ''' </summary>
    Private Sub PayTime_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Order_Rec.Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Order_Rec.SGroup
        End If
    End Sub

#End Region

#Region "DataGrid"

    ''' <summary>
    ''' Text1 is the overlay editor for grid cells. In column 4, unless Users_Check(23) is set,
    ''' typing the first character starts Timer1. The timer delays the check so that more characters
    ''' can be typed first.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) Then
            If Text1.Text <> "" Then
                If Text1.Text.Length = 1 Then
                    Timer1.Enabled = True

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs once per start: the timer turns itself off, then checks whatever Text1 holds by then
    ''' against column 4 of the current row.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Call Check_Wafa(Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter

                ' Enter commits the edit to the cell at LastCol and LastRow. CCell returns the
                ' next column to visit, or -1 at the end of a row. In that case focus moves to the
                ' first column of the next row, and that row's columns 0 and 1 are copied from the
                ' row above when empty. Column 1 is copied only when Order_Rec.SGroup is set.
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Order_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value

                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If

            ' Escape hides the editor without calling PSetCellValue, so the typed text is
            ' discarded.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()


            Case Keys.Up
                ' Up and Down commit the edit first, then return focus to the grid before sending
                ' the arrow key so that the grid moves to the neighbouring row.
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")


            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")


        End Select
    End Sub

#End Region

End Class
