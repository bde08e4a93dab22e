' Drives the header fields and line grid of a form whose record lives in Stock_F. Function keys
' click the command buttons, search the grid or open picker dialogs. On load the form fills its
' lookup lists and the current record, and only then wires change tracking. Code and name boxes
' look each other up in ACC_A and ACC_B, so filling either box fills its partner and the stored
' UUID, and a customer can in turn supply the account code. The dano flag gates recalculation:
' handlers that touch totals, discount or contract fields do nothing while it is False, and
' closing waits until SExit becomes True.
Imports ACCOUNT.MdlConnection
Partial Public Class FrmSNA63
    Inherits Form

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F10 and F9 click only while the button is enabled, so a key cannot run a command the
        ' form has disabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG1.CurrentCell IsNot Nothing Then
            Dim B As Integer
            B = DG1.CurrentCell.ColumnIndex + 1
            For R = DG1.CurrentRow.Index To DG1.RowCount - 1
                For C = B To DG1.ColumnCount - 1
                    If DG1.Columns(C).Visible = True Then
                        ' InStr gives the 1-based position of SFind in the cell's displayed text,
                        ' or 0 when absent, so numbers are matched as the grid formats them.
                        Ok = InStr(DG1.Rows(R).Cells(C).FormattedValue, SFind)
                        If Ok = True Then
                            DG1.CurrentCell = DG1.Rows(R).Cells(C)
                            DG1.Rows(R).Cells(C).Selected = True
                            DG1.Focus()
                            Return
                        End If
                    End If
                Next
                ' Only the starting row begins after the current column; every later row is
                ' scanned from column 0.
                B = 0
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

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Cleared first so the dano-gated handlers skip their recalculations while the loaders
        ' below fill controls.
        dano = False
        ' The t-prefixed values are read only here, so they must be set before the form is shown.
        NoInv = tNoInv 'لتحديد اي انواع الايصالات
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = "" 'لتنفيذ عملية البحث F11
        ' Sum_Rec is filled before Fill_Card because SCode_TextChanged and the F4 handlers read
        ' Sum_Rec.Check and Sum_Rec.TableType.
        Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec)
        Auto_Size()
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        ' ContType, EnNoInvContract and CodeInvContract are filled together because
        ' ContType_SelectedIndexChanged keeps them aligned by index.
        Read_ContNoInv(ContType, EnNoInvContract, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        ' LSolM must hold one entry per SMoney item, since the currency handler selects it by the
        ' same index.
        Read_Money(SMoney, LSolM)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Handlers are attached only after the record and grid are loaded, so filling the controls
        ' does not run SomethingChanged and mark the form as changed.
        For Each ctrl In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                ' A combo pick can raise both TextChanged and SelectedIndexChanged;
                ' SomethingChanged acts only on the first change, so the double call does no harm.
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Controls tagged "K" through AccessibleName also get the shared Field_KeyDown
            ' handler, alongside any handler bound with Handles.
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown

        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' While SExit stays False, for example when the user backs out of the save prompt, the
        ' close is cancelled and the form stays open.
        If Not SExit Then Sub_Exit() 'يظهر علامة حفظ البيانات
        e.Cancel = Not SExit 'SExit متغير منطقي يتغير الى صح عند الانتهاء من الحفظ او عدم الحفظ
        ' Check_For_Edit runs only once closing is allowed, with the same arguments NumInv's F4
        ' uses before switching records.
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
    End Sub
    ''' <summary>
    ''' This takes no parameters so VB relaxed delegates let it handle several event types and still
    ''' be called directly. Garsarex runs only on the first change, until IsChanged is reset.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True 'لمعرفة حدوث اي تغيير في الاستمارة
            Garsarex()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every grid row through Collect_Numbers, passing the inverse of TSaleE2.Checked,
    ''' then retotals once at the end. It does nothing while dano is False, so the load does not
    ''' recompute.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If dano = True Then
            For R = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, R, Not TSaleE2.Checked, False, 5)
            Next
            SumNumbers(1, False)
        End If
    End Sub

    ''' <summary>
    ''' Same row rebuild as Audit, but the grid is resized and Garsarex runs first.
    ''' </summary>
    Private Sub TSaleE2_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE2.CheckedChanged
        If dano = True Then
            DG_Size()
            Garsarex()
            For R = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, R, Not TSaleE2.Checked, False, 5)
            Next
            SumNumbers(1, False)
        End If
    End Sub
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        ' Any failing statement, such as a query error or a missing column, is skipped and the
        ' next one runs, so the boxes can keep earlier values.
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a Boolean literal; other backends compare it
            ' with the string 'False'. Apostrophes are doubled so a code containing one still
            ' forms a valid literal.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' Only the first matching row is used. Setting SName here does not loop back, because
            ' SName_TextChanged acts only while SCode is empty.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' TPay is copied only when Sum_Rec.Check(5) is True, and KindR and KindE only when
                ' non-empty. Setting CCode runs the customer lookup, which leaves SCode alone
                ' because NumCode is already set.
                If Sum_Rec.Check(5) = True Then TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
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

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup runs only while SCode is empty. A hit fills SCode, which re-runs
        ' SCode_TextChanged and rewrites SName from the same row. A partial name that matches
        ' nothing clears NumCode on each keystroke.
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

    ''' <summary>
    ''' Mirrors SCode_TextChanged for ACC_B, storing the customer's UUID in NCustomer.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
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
                ' The customer's RMoney fills SCode only when no account is resolved yet, so it
                ' never replaces an account the user already chose.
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

    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Mirrors SName_TextChanged; setting CCode then refreshes Customer from the matched row.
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

    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        ' Only indexes 7 to 10 set fixed day counts: 28, 45, 60 and 90. Selecting index 8, for
        ' example, puts 45 in PayTime, and any other index leaves PayTime unchanged.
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

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Must be read before SolM is overwritten below, or the previous exchange value would be
        ' lost.
        MSolM = Val(SolM.Text) 'تخزين اخر قيمة للصرف
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        ' A positive discount is a percentage of Total placed in SolH, rounded to Users_Digits
        ' places. With Total 200 and Discount 5, SolH becomes 10. A zero discount changes nothing.
        If Val(Discount.Text) > 0 And dano = True Then
            SolH.Text = Math.Round((Val(Total.Text) * Val(Discount.Text) / 100), Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano = True Then
            ' For a negative discount, dano is dropped while SolH is zeroed so that
            ' SolH_TextChanged skips that intermediate total. SolOther then takes the absolute
            ' percentage and triggers one recalculation: Discount -5 on Total 200 gives SolH 0 and
            ' SolOther 10.
            dano = False
            SolH.Text = 0
            dano = True
            SolOther.Text = Math.Round((Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100), Users_Digits)
        End If
    End Sub
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        If dano = True Then SumNumbers(1, False)
    End Sub
    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ' The three contract combos stay aligned by index. The chosen contract is cleared only
        ' when dano is True, because it belongs to the previous type.
        EnNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano = True Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            ' The entered text stays in SFind even when no record matches, so a later F11 searches
            ' the grid for it.
            SFind = InputBox(LMessage(164), STitle, SFind)
            If SFind <> "" Then
                ' Only records with the same NoInv as this form are found, and the first match is
                ' used.
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & SFind.Replace("'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' The current record goes through Check_For_Edit before UUID is replaced and
                    ' Fill_Card reloads the form.
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
                    UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    DS.Clear()
                    NewEdit = New_Edit(19)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Sum_Rec.TableType = 0 And OpenHistory = False Then
            Dim f02 As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = f02.ShowDialog(Me)
            ' A result of 1 or 6 (OK or Yes) copies column 1 of the picked row into SCode, which
            ' runs the account lookup.
            If i = 1 Or i = 6 Then SCode.Text = f02.DG.Item(1, f02.DG.CurrentRow.Index).Value
            f02.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) = True And Sum_Rec.TableType = 1 And OpenHistory = False Then
            Dim f02 As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = f02.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = f02.DG.Item(1, f02.DG.CurrentRow.Index).Value
            f02.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) = True And Sum_Rec.TableType = 2 And OpenHistory = False Then
            Dim f02 As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = f02.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = f02.DG.Item(1, f02.DG.CurrentRow.Index).Value
            f02.Dispose()
        End If
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter tabs out only once a name has resolved to an account; otherwise it opens the same
        ' picker as F4, so Enter cannot leave an unmatched name behind.
        If e.KeyCode = Keys.Return And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Return And NumCode = "")) And Users_CheckL(1) = True And Sum_Rec.TableType = 0 And OpenHistory = False Then
            Dim f02 As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = f02.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = f02.DG.Item(1, f02.DG.CurrentRow.Index).Value
            f02.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Return And NumCode = "")) And Users_EmpChk(51) = True And Sum_Rec.TableType = 1 And OpenHistory = False Then
            Dim f02 As New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = f02.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = f02.DG.Item(1, f02.DG.CurrentRow.Index).Value
            f02.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Return And NumCode = "")) And Users_EmpChk(61) = True And Sum_Rec.TableType = 2 And OpenHistory = False Then
            Dim f02 As New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = f02.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = f02.DG.Item(1, f02.DG.CurrentRow.Index).Value
            f02.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Shared by CCode and Customer. The picked code always goes into CCode, whose lookup then
    ''' fills Customer.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And OpenHistory = False Then
            Dim f02 As New FrmALA04
            tCode = CCode.Text
            tName = Customer.Text
            i = f02.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = f02.DG.Item(1, f02.DG.CurrentRow.Index).Value
            f02.Dispose()
        End If
    End Sub

    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) = True And OpenHistory = False Then
            Dim f02 As New FrmSLA80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""
            tNoInv = ContType.Text
            tCodeInv = Val(CodeInvContract.Text) - 51
            f02.Tag = CoD
            If f02.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Column 0 of the picked row becomes CoUUID and column 2 the displayed contract
                ' number. CoD stays empty when the dialog reports no other database.
                CoUUID = f02.DG.Item(0, f02.DG.CurrentRow.Index).Value
                ContractNo.Text = f02.DG.Item(2, f02.DG.CurrentRow.Index).Value
                If f02.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    GeneralConnection(DataName, False) 'لان متغير الاتصال الحالي يصبح COMPANY4 بعد الذهاب لها
                    CoD = f02.LastDataBase.Text
                End If
            End If
            f02.Dispose()
        End If
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        ' Enter commits the editor value to the cell it was opened on (LastCol, LastRow), then
        ' moves to the column CCell returns. When CCell returns -1, it moves to the next row at
        ' the column CCell gives for -1.
        Select Case e.KeyCode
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
                ' Escape hides the editor without writing its value back to the grid.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit first, then pass the arrow key on to the grid so the
                ' selection moves as normal.
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")

        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' Same commit-and-advance as Text1, but arrow keys are not intercepted, so they act on the
        ' combo itself.
        Select Case e.KeyCode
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
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' F2 opens the inline editor on the current cell. F3 copies the value from the same column
        ' in the row above, except on the first row.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "Stock_G", "Type")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_S6(DG1)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste retotal and mark the form changed only when the helper returns
                ' True.
                If Cmd_Cut_S6(DG1) Then
                    SumNumbers(1, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_S6(DG1, False) Then
                    SumNumbers(1, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row at once, with no prompt, and then retotals.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1, False)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own move down, so Enter follows the same
                ' next-editable-column rule as the inline editors.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()

            End If
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' Header clicks arrive with RowIndex -1 and are ignored. Double-clicking columns 1, 2 or 4
        ' opens the same combo editor as F4.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "Stock_G", "Type")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
        End If
    End Sub
End Class
