' Drives an invoice editing form: a header of account, customer, payment, currency, discount and
' contract fields, and a line grid DG1 whose totals are recalculated by SumNumbers. Me_Load copies
' the record keys out of shared variables, fills the lists, card and lines, and only then wires
' the change-tracking handlers. The TextChanged lookups on the account fields (ACC_A) and the
' customer fields (ACC_B) feed each other through NumCode and NCustomer. The dano flag gates every
' recalculation, so handlers fire but compute nothing until it is set. Closing goes through
' Sub_Exit and is cancelled unless SExit ends up True.
Imports Microsoft.VisualBasic.ControlChars
Imports System.Windows.Forms.DataGridView
Imports System.Drawing.Printing

Partial Public Class FrmVELLANO63
    Inherits System.Windows.Forms.Form

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F9 act only while the matching button is enabled, so the shortcut cannot trigger
        ' a button the form has disabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG1.CurrentCell IsNot Nothing Then
            ' Scanning starts at the next column of the current row. For example, with the current
            ' cell at column 3 of row 5, it checks row 5 from column 4 to the end, then row 6 from
            ' column 0, and so on.
            Dim i As Integer = DG1.CurrentCell.ColumnIndex + 1
            Dim i3 As Integer = DG1.CurrentRow.Index
            For i2 As Integer = i3 To DG1.RowCount - 1
                For i = i To DG1.ColumnCount - 1
                    If DG1.Columns(i).Visible = True Then
                        ' InStr returns the 1-based position or 0, and it tests FormattedValue, so
                        ' a number matches only as it is displayed in the grid.
                        Ok = InStr(DG1.Rows(i2).Cells(i).FormattedValue, SFind) <> 0
                        If Ok = True Then
                            DG1.CurrentCell = DG1.Rows(i2).Cells(i)
                            DG1.Rows(i2).Cells(i).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                ' Resets the column so every row after the first is scanned from column 0.
                i = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) = True Then
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' dano is cleared before anything is filled, so the Audit, TSaleE2, Discount, SolH and
        ' ContType handlers skip their recalculation while loading.
        dano = False
        ' The shared values are copied into form fields before Read_Sum_Rec, which needs NoInv and
        ' CodeInv. ContractNo_KeyDown later overwrites tNoInv and tCodeInv.
        NoInv = tNoInv 'الرقم الرئيسي للفاتورة
        CodeInv = tCodeInv 'الرقم الضمني للفاتورة
        UUID = T_UUID 'الرقم الفريد
        SFind = "" 'البحث
        Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec) 'قراءة متغير عن الفاتورة
        Auto_Size() 'تحديد حجم العناصر حسب حجم الشاشة
        Read_PartName(TPayE, "Stock_F", "TPayE") 'قراءة جهة الدفع
        Read_TPay(TPay, True) 'قراءة شروط الدفع
        Read_ContNoInv(ArNoInvContract, ContType, CodeInvContract) 'قراءة قوائم العقود
        Read_FSalesMan(SalesMan, CodeInv) 'قراءة المناديب
        Read_Money(SMoney, LSolM) 'قراءة العملات
        Fill_Card(True) 'تعبئة العناصر
        FillDataSetAndView() 'قراءة الحركات
        ShowPosition() 'اظهار الملاحظات
        'التأكد من العناصر المطلوبة
        For Each c As Control In GetAllControls(Controls)
            If TypeOf c Is TextBox Then
                ' SomethingChanged takes no parameters. VB's relaxed delegate conversion lets it
                ' handle events that have any signature.
                AddHandler DirectCast(c, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is ComboBox Then
                AddHandler DirectCast(c, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(c, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is CheckBox Then
                AddHandler DirectCast(c, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is DateTimePicker Then
                AddHandler DirectCast(c, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' A control whose AccessibleName is "K" also gets Field_KeyDown, whatever its type, so
            ' a TextBox can carry both sets of handlers.
            If c.AccessibleName = "K" Then
                AddHandler c.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Sub_Exit runs only when SExit is still False. Whatever SExit holds afterwards decides
        ' whether the close goes ahead.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        ' Check_For_Edit runs only on an accepted close. It receives the same arguments used when
        ' switching records in NumInv_KeyDown.
        If SExit = True Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' IsChanged latches to True, so Majed runs once on the first edit rather than on every
        ' keystroke.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub Audit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        ' Each row is recalculated with the current Audit and TSaleE2 states, then the totals are
        ' rebuilt once at the end.
        If dano = True Then
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, False, 5) 'حساب الكمية أو السعر شامل الضريبة باضافة قيمة أو انتقاص قيمة
            Next
            SumNumbers(1, False)
        End If
    End Sub

    Private Sub TSaleE2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSaleE2.CheckedChanged
        If dano = True Then
            ' Unlike the Audit handler, this one also resizes the grid and calls Majed before
            ' recalculating the rows.
            DG_Size()
            Majed()
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, False, 5) 'حساب الكمية أو السعر شامل الضريبة باضافة قيمة أو انتقاص قيمة
            Next
            SumNumbers(1, False)
        End If
    End Sub

    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        ' With Resume Next, an error on one step lets the rest of the handler continue.
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a Boolean literal, while the other type compares
            ' it with the string 'False'. Doubling single quotes keeps the typed code inside the
            ' SQL literal.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' NumCode is set before CCode is written on the next lines. Because of this,
                ' CCode_TextChanged sees an account already chosen and does not push its RMoney
                ' back into SCode.
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' Each of these assignments fires its own handler. Discount recalculates the
                ' discount amount, and CCode loads the customer. SalesMan and CCode are
                ' overwritten only when the account row holds a value.
                If Sum_Rec.Check(5) = True Then TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                Discount.Text = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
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

    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup by name runs only while the code is empty. Writing SCode below fires
        ' SCode_TextChanged, which reloads the rest of the account and rewrites SName with the
        ' stored name.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        ' The customer lookup mirrors the account lookup, but it uses ACC_B and NCustomer.
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' The customer's RMoney is copied into SCode only if no account has been resolved
                ' yet. That assignment then triggers the full account lookup.
                If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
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

    Private Sub Customer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Runs only while CCode is empty. Writing CCode then fires CCode_TextChanged, which
        ' completes the customer fields.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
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

    Private Sub TPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        ' Indices 7 to 10 put 28, 45, 60 or 90 in PayTime. Any other index leaves PayTime as it
        ' was.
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
        ' MSolM keeps the rate shown before the switch. LSolM is a parallel list indexed like
        ' SMoney, so both must be filled in the same order by Read_Money.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub Discount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        ' For example, a Total of 200 with a Discount of 5 gives SolH = 10, rounded to
        ' Users_Digits places with Math.Round's default banker's rounding. A zero or blank
        ' discount changes nothing.
        If Val(Discount.Text) > 0 And dano = True Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano = True Then
            ' A negative value moves the percentage into SolOther. dano is dropped while SolH is
            ' zeroed so SumNumbers does not run on the half-updated state. For example, -5 on 200
            ' gives SolOther = 10.
            dano = False
            SolH.Text = 0
            dano = True
            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    Private Sub SolH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        ' Shared by SolH and SolOther, so each change to either amount rebuilds the totals.
        If dano = True Then SumNumbers(1, False)
    End Sub

    Private Sub ContType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContType.SelectedIndexChanged
        ' The three contract lists stay aligned by index. The chosen contract is cleared only
        ' after loading, so a saved record keeps its contract.
        ArNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano = True Then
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
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            ' The prompt reuses SFind, so a cancelled prompt also clears the F11 search text.
            SFind = InputBox(LMessage(164), STitle, SFind)
            If SFind <> "" Then
                ' The number is looked up only among records that share this form's NoInv.
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & SFind.Replace("'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' The current record goes through Check_For_Edit before UUID is replaced and
                    ' Fill_Card reloads the card for the found record.
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
                    UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    DS.Clear()
                    NewEdit = New_Edit(19)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Sum_Rec.TableType = 0 And OpenHistory = False Then
            Dim DGr As New FrmALE01
            ' The current code and name reach the picker through the shared tCode and tName.
            tCode = SCode.Text : tName = SName.Text
            i = DGr.ShowDialog(Me)
            ' The values 1 and 6 are DialogResult.OK and DialogResult.Yes. Copying column 1 into
            ' SCode fires SCode_TextChanged, which loads the account.
            If i = 1 Or i = 6 Then SCode.Text = DGr.DG(1, DGr.DG.CurrentRow.Index).Value
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            DGr.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) = True And Sum_Rec.TableType = 1 And OpenHistory = False Then
            Dim DGr As New FrmALE02
            tCode = SCode.Text : tName = SName.Text
            i = DGr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = DGr.DG(1, DGr.DG.CurrentRow.Index).Value
            DGr.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) = True And Sum_Rec.TableType = 2 And OpenHistory = False Then
            Dim DGr As New FrmALE03
            tCode = SCode.Text : tName = SName.Text
            i = DGr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = DGr.DG(1, DGr.DG.CurrentRow.Index).Value
            DGr.Dispose()
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only once an account has been resolved. Otherwise Enter acts like F4 and
        ' opens the picker.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) = True And Sum_Rec.TableType = 0 And OpenHistory = False Then
            Dim DGr As New FrmALE01
            tCode = SCode.Text : tName = SName.Text
            i = DGr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = DGr.DG(1, DGr.DG.CurrentRow.Index).Value
            DGr.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) = True And Sum_Rec.TableType = 1 And OpenHistory = False Then
            Dim DGr As New FrmALE02
            tCode = SCode.Text : tName = SName.Text
            i = DGr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = DGr.DG(1, DGr.DG.CurrentRow.Index).Value
            DGr.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) = True And Sum_Rec.TableType = 2 And OpenHistory = False Then
            Dim DGr As New FrmALE03
            tCode = SCode.Text : tName = SName.Text
            i = DGr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = DGr.DG(1, DGr.DG.CurrentRow.Index).Value
            DGr.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Shared by both customer fields. The picked code always goes into CCode, whose handler fills
    ''' Customer.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And OpenHistory = False Then
            Dim DGr As New FrmALE04
            tCode = CCode.Text : tName = Customer.Text
            i = DGr.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = DGr.DG(1, DGr.DG.CurrentRow.Index).Value
            DGr.Dispose()
        End If
    End Sub

    Private Sub ContractNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) = True And OpenHistory = False Then
            Dim DGr As New FrmSLE80
            gStr = ContractNo.Text : tCode = "" : tName = "" : tGroup = "" : tCodeR = ""
            ' The picker's parameters go into the same shared tNoInv and tCodeInv that Me_Load
            ' read, and 51 is subtracted from the code. For example, "53" becomes 2.
            tNoInv = ArNoInvContract.Text : tCodeInv = CInt(Val(CodeInvContract.Text) - 51)
            DGr.Tag = CoD
            If DGr.ShowDialog(Me) = DialogResult.OK Then
                ' Column 0 of the picked row supplies CoUUID, and column 2 supplies the displayed
                ' contract number.
                CoUUID = DGr.DG(0, DGr.DG.CurrentRow.Index).Value
                ContractNo.Text = DGr.DG(2, DGr.DG.CurrentRow.Index).Value
                ' When the picker reports a LastDataBase, GeneralConnection(DataName, False) is
                ' called and that text is kept in CoD. Otherwise CoD is cleared.
                If DGr.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    GeneralConnection(DataName, False)
                    CoD = DGr.LastDataBase.Text
                End If
            End If
            DGr.Dispose()
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Enter commits the overlay's text into the cell recorded in LastCol and LastRow, then
            ' moves on. A CCell result of -1 means moving to the next row at the column given by
            ' CCell(DG1, -1).
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the overlay without calling PSetCellValue, so the typed text is
                ' discarded.
                bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            Case Keys.Up
                ' Up and Down commit first, then resend the arrow key so the grid moves its
                ' selection.
                PSetCellValue(LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Works like the Text1 editor, but arrow keys are not intercepted and are left to the
            ' combo box.
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' All grid shortcuts are ignored while the grid has no rows.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the row above. It needs a current row past the first
                ' and marks the form as changed.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value : SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                ' F4 on column 1, 2 or 4 fills the overlay combo from the matching Stock_G field,
                ' shows it through Activation_Item(1) and preselects the cell's current value.
                Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1) : ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "Stock_G", "Type") : Activation_Item(1) : ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_S6(DG1)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste rebuild the totals only when the helper reports success.
                If Cmd_Cut_S6(DG1) = True Then SumNumbers(1, False) : SomethingChanged()
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_S6(DG1, False) = True Then SumNumbers(1, False) : SomethingChanged()
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row without asking, then rebuilds the totals.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : SumNumbers(1, False) : SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own move down a row, so Enter moves along
                ' the row using CCell instead.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets the grid process the change of current cell before the handler
                ' returns.
                Application.DoEvents()
            End If
        End If
    End Sub

End Class
