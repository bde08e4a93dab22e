' Event handlers for this form do three things: recompute amounts when payment, currency or total
' fields change, open lookup and edit dialogs from F4 keys and right-click menus, and step through
' a list of record UUIDs. Lookups pass their inputs through shared globals such as tCode, tName
' and T_UUID, and read the chosen row back from the dialog after it closes. MenuType is set by the
' label right-click handlers and later read by EditAC_Click and MoveAC_Click. FillDataSetAndView
' fills Id_Number, which the move buttons then walk, reloading the card with Fill_Card each time.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports MySql.Data.MySqlClient
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module08

Partial Public Class FrmVELLANO70
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With dano set, index 0 or a numeric TPay copies SolNet into SolD, and indexes 7 to 10 set
    ''' PayTime to 28, 45, 60 or 90. Any other index leaves both fields alone. The numeric TPay
    ''' value is then looked up as a code in ACC_A, and SolD is zeroed when SCode equals the found
    ''' code or Hor_Rec.Code4.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        ' A failing query or conversion skips to the next statement, so Collect is still reached.
        On Error Resume Next
        If dano Then
            ' Val reads the leading digits, so a text such as "1203 Cash" gives 1203 and takes
            ' this branch, while a text that starts with letters gives 0.
            If (TPay.SelectedIndex = 0) Or (Val(TPay.Text) <> 0) Then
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
        ' These are cleared first, so a non-numeric TPay or a missing row leaves both empty. With
        ' CodeD empty, the later comparison zeroes SolD only when SCode is also empty.
        CodeD = ""
        NameD = ""
        If Val(TPay.Text) <> 0 Then
            Dim DT As New DataSet
            ' Both queries are identical except that NoName is compared with an unquoted False
            ' when DatabaseType is 1 and with the quoted string 'False' otherwise.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DT)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DT)
            End If
            If DT.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DT.Tables("ACC_A").Rows(0).Item("Code").ToString
                NameD = DT.Tables("ACC_A").Rows(0).Item("Name").ToString
            End If
            DT.Clear()
        End If
        ' Setting SolD raises SolD_TextChanged, which can run Ins_To_Flex2 and SumNumbers before
        ' Collect runs here.
        If (SCode.Text = CodeD) Or (SCode.Text = Hor_Rec.Code4) Then SolD.Text = 0
        Collect()
    End Sub
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the value SolM had before the currency change. SolM.Text is then taken from
        ' LSolM at the same index as SMoney, so the two lists must stay in the same order.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Changing SolM fires SolM_TextChanged, so SumNumbers can run here and again below when
        ' Hor_Rec.Check(6) is set.
        SolM.Text = LSolM.Text
        If dano And Hor_Rec.Check(6) Then
            Ins_To_Flex2()
            SumNumbers()
        End If
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers()
    End Sub
    ''' <summary>
    ''' Any edit to any of these six fields reruns Collect.
    ''' </summary>
    Private Sub Total_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Total.TextChanged, Discount.TextChanged, MVAT.TextChanged, SolH.TextChanged, SolOther.TextChanged,
            Payment.TextChanged
        Collect()
    End Sub
    Private Sub SolD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolD.TextChanged
        If dano And Hor_Rec.Check(6) Then
            Ins_To_Flex2()
            SumNumbers()
        End If
    End Sub
    Private Sub ContType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles ContType.SelectedIndexChanged
        ' Both parallel lists follow ContType by index. When dano is set, the stored contract
        ' values are also cleared, so a contract chosen under the previous type is not kept.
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
    ''' F4 prompts for a number, defaulting to the last search, and finds the Stock_F row with that
    ''' NumInv under the current NoInv. Apostrophes are doubled inside the SQL literal. On a match,
    ''' Check_For_Edit handles the record being left before UUID is replaced and Fill_Card reloads.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) _
            Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            SFind = InputBox(LMessage(151), STitle, SFind)
            If SFind <> "" Then
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" &
                                NoInv & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
                    UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    ' The clear after the match and the clear below together empty DS on both the
                    ' match and no-match paths.
                    DS.Clear()
                    NewEdit = New_Edit(31)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the contract picker only for a contract type above index 0, with permission 81 and
    ''' outside history mode.
    ''' </summary>
    Private Sub ContractNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And OpenHistory = False Then
            Dim DG As New FrmSLE80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""
            tNoInv = ArNoInvContract.Text
            ' tCodeInv is the CodeInvContract value minus 51, so a value of 53 passes 2.
            tCodeInv = Val(CodeInvContract.Text) - 51
            DG.Tag = CoD
            If DG.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' Column 0 of the dialog's current row gives CoUUID and column 2 gives the
                ' contract number shown.
                CoUUID = DG.DG(0, DG.DG.CurrentRow.Index).Value
                ContractNo.Text = DG.DG(2, DG.DG.CurrentRow.Index).Value
                ' When the dialog reports a database name, GeneralConnection(DataName, False) runs
                ' before that name is stored in CoD. An empty name clears CoD instead.
                If DG.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    GeneralConnection(DataName, False)
                    CoD = DG.LastDataBase.Text
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' F4 picks the lookup form from Hor_Rec.TableType (0, 1 or 2), each gated by its own
    ''' permission. Results 1 and 6 (OK and Yes) copy column 1 of the selected row into SCode.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) _
            Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Hor_Rec.TableType = 0 And OpenHistory = False Then
            Dim Fr As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Hor_Rec.TableType = 1 And OpenHistory = False Then
            Dim Fr As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Hor_Rec.TableType = 2 And OpenHistory = False Then
            Dim Fr As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next field only once NumCode is set. With NumCode empty, Enter acts like
    ''' F4 and opens the lookup matching TableType, seeded with the typed name.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) _
            Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Hor_Rec.TableType = 0 And OpenHistory = False Then
            Dim Fr As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) And Hor_Rec.TableType = 1 And OpenHistory = False Then
            Dim Fr As New FrmALE02
            tCode = SCode.Text
            tName = SName.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) And Hor_Rec.TableType = 2 And OpenHistory = False Then
            Dim Fr As New FrmALE03
            tCode = SCode.Text
            tName = SName.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' This handler is shared by CCode and Customer, and the chosen code always goes into CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And OpenHistory = False Then
            Dim Fr As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as SCode_KeyDown, but there is only one lookup form and no TableType branch.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then
            Dim Fr As New FrmALE01
            tCode = Code1.Text
            tName = Name1.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' As in SName_KeyDown, but NumCode1 decides whether Enter moves on or searches.
    ''' </summary>
    Private Sub Name1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Name1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode1 <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode1 = "")) And Users_CheckL(1) And OpenHistory = False Then
            Dim Fr As New FrmALE01
            tCode = Code1.Text
            tName = Name1.Text
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' A right-click adapts the shared popup to Hor_Rec.TableType: captions come from TInvoices10
    ''' 41 to 46 and enable state from the matching permission. MenuType, T_UUID and tCode are what
    ''' EditAC_Click, MoveAC_Click and the forms they open rely on.
    ''' </summary>
    Private Sub Label11_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Hor_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TInvoices10(41)
                MoveAC.Text = TInvoices10(42)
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
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    ''' <summary>
    ''' This is the customer variant of the shared popup, using MenuType 3, captions 47 and 48, and
    ''' NCustomer as T_UUID.
    ''' </summary>
    Private Sub Label9_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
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
    ''' <summary>
    ''' Each MenuType opens its own edit form after resetting that form's GSearch slot and Is_Save
    ''' flag. New_Edit is set from the same permission that enabled the menu item. The slots are:
    ''' type 0 uses 0/0/0, 1 uses 4/1/4, 2 uses 5/2/5, and 3 uses 1/3/1. Users_Check(10) chooses a
    ''' modeless Show over a modal ShowDialog.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim Fr As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then
                Fr.Show(Me)
            Else
                Fr.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim Fr As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then
                Fr.Show(Me)
            Else
                Fr.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim Fr As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then
                Fr.Show(Me)
            Else
                Fr.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim Fr As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then
                Fr.Show(Me)
            Else
                Fr.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Types 0 to 2 share one form and type 3 uses another, with the same modeless or modal rule as
    ''' EditAC_Click.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim Fr As New FrmAAE11
            If Users_Check(10) Then
                Fr.Show(Me)
            Else
                Fr.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim Fr As New FrmAAE12
            If Users_Check(10) Then
                Fr.Show(Me)
            Else
                Fr.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub Label21_Click(sender As Object, e As System.EventArgs) Handles Label21.Click
        ' Prints for the currently loaded UUID with 0 as the second argument.
        Print_Invoice_Payment(UUID, 0)
    End Sub

    Private Sub Label40_Click(sender As Object, e As System.EventArgs) Handles Label40.Click
        ' Opens only when NumQ is nonzero and outside history mode, after setting the globals that
        ' FrmMoneyE reads, with its Tag set to ACC_D.
        If NumQ <> 0 And OpenHistory = False Then
            Dim FrS As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Hor_Rec.Shortcut2
            T_UUID = UUID
            tTPay = LNumInv
            FrS.Tag = "ACC_D"
            FrS.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Fills Id_Number with the UUID column of the stored query in GSearch(20), then selects the
    ''' current record. Sorting is switched off so the list keeps the query's row order, which the
    ''' move buttons follow. Without a current UUID or a stored query, the navigation panel is
    ''' hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(20) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(20), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix and returns -1 when no item starts with UUID, which
            ' leaves nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' Index 2 of 10 items shows "3  Of  10", and with no selection (index -1) it shows "0  Of
        ' 10".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) + "  Of  " + CStr(Id_Number.Items.Count)
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons and dispatches on the sender's Name at run time. Ok
    ''' gates the reload so a move that did not happen changes nothing.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            ' First (when the list has entries) and Last always reload, even when already there.
            ' Previous and Next reload only when a move actually happens.
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' The record being left is passed to Check_For_Edit before UUID is taken from the new
            ' selection and the card reloads.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(31)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label18.MouseDown, Label17.MouseDown, Label15.MouseDown, Label12.MouseDown,
        Label10.MouseDown, Label8.MouseDown, Label7.MouseDown, Label24.MouseDown, Label21.MouseDown, Label20.MouseDown, Label19.MouseDown, Label2.MouseDown, Label1.MouseDown
        ' A right-click stores the label's Tag as T_NumRec, which EditLabel_Click uses as the
        ' TInvoices10 index to rename.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    ''' <summary>
    ''' A blank or cancelled InputBox leaves everything unchanged. Otherwise the trimmed caption,
    ''' with apostrophes doubled, is written to the Note column for the current language in Invoices
    ''' row 10 at NumP T_NumRec.
    ''' </summary>
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim LabelText As String = TInvoices10(T_NumRec)
        LabelText = InputBox(LMessage(36), STitle, LabelText)
        If LabelText.Trim <> "" Then
            Dim SqlText As String = LabelText.Trim.Replace("'", "''")
            ' The old caption must be read before TInvoices10 is overwritten, because the List
            ' update finds rows by that old text.
            Dim OldText As String = Replace(TInvoices10(T_NumRec), "'", "''")
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SqlText & "'", " Where [Number] = 10 And [NumP] = " & CStr(T_NumRec))
            ' CodeInv 35 or 37 renames matching captions in List table 133, and every other
            ' CodeInv renames them in table 134.
            If CodeInv = 35 Or CodeInv = 37 Then
                Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlText & "', [Field_Caption2] = '" & SqlText & "', [Def_Field_Caption2] = '" & SqlText & "'", " Where [Table_Number] = 133 And [Field_Caption1] = '" & OldText & "'")
            Else
                Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlText & "', [Field_Caption2] = '" & SqlText & "', [Def_Field_Caption2] = '" & SqlText & "'", " Where [Table_Number] = 134 And [Field_Caption1] = '" & OldText & "'")
            End If
            ' The in-memory caption changes only after both database updates, and C_Labels then
            ' redraws the labels from it.
            TInvoices10(T_NumRec) = LabelText.Trim
            C_Labels()
        End If
    End Sub
End Class
