' Handles the buttons, shortcut keys and open/close events of an item-entry form built around the
' DG1 grid. Row edits go through a FrmCalc dialog, are written back to DG1, and are followed by
' Sum_Qty or SumNumbers to recompute totals; focus then returns to BBarCode. Closing runs through
' Sub_Exit and the FormClosing handler, which share the SExit and Ok flags: SExit decides whether
' a close may proceed, and Ok carries the result of S_Save. Another record is opened by setting
' tNoInv, tCodeInv or T_UUID and then showing a new form, whose Load handler copies those values
' into its own fields. The dano flag gates the change handlers so they recompute totals only while
' it is True.
Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    Private Sub CmdAddOrder_Click(sender As Object, e As EventArgs) Handles CmdAddOrder.Click
        On Error Resume Next

        With OldDG

            CmdAddOrder.BackColor = Color.Yellow
            ' Appends each DG1 row whose column 2 is non-empty to OldDG, copying cell by cell at
            ' the same column index; rows with an empty column 2 are skipped.
            For Tunis As Integer = 0 To DG1.RowCount - 1
                If DG1.Item(2, Tunis).Value <> "" Then
                    .RowCount += 1
                    For Sa As Integer = 0 To DG1.ColumnCount - 1
                        .Item(Sa, .RowCount - 1).Value = DG1.Item(Sa, Tunis).Value
                    Next
                End If
            Next
            ' The upper bound is read once when the loop starts, so removing row 0 that many times
            ' clears every original row.
            For Tunis As Integer = 0 To DG1.RowCount - 1
                DG1.Rows.RemoveAt(0)
            Next
            ' Adds 50 blank rows so entry can continue on an empty grid.
            DG1.RowCount += 50
            SumNumbers(1, False)
            ' IsNum is one of the conditions Sub_Exit checks before it saves or prompts.
            IsNum = True
        End With
    End Sub

    Private Sub CmdInvList_Click(sender As Object, e As EventArgs) Handles CmdInvList.Click
        Dim T_List As New FrmSME02


        ' The list dialog works on this form's NoInv; the record picked on OK reaches the new form
        ' only through the shared values set below.
        T_List.NoInv = NoInv
        If T_List.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

        Dim Frm_Open As New FrmVELLANO20


        New_Edit(18) = Users_CheckL(102)
        ' The new form reads tNoInv and tCodeInv in its Load handler, which runs at Show, so
        ' setting them after it is constructed still works.
        tNoInv = NoInv
        tCodeInv = CodeInv

        ' Users_Check(10) decides whether the new form opens modeless or modal.
        If Users_Check(10) Then
            Frm_Open.Show(Me)
        Else
            Frm_Open.ShowDialog(Me)
        End If

    End Sub

    Private Sub CmdDraftList_Click(sender As Object, e As EventArgs) Handles CmdDraftList.Click
        Dim T_List As New FrmSME01


        ' Same flow as CmdInvList_Click, but with the FrmSME01 list dialog.
        T_List.NoInv = NoInv
        If T_List.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

        Dim Frm_Open As New FrmVELLANO20


        New_Edit(18) = Users_CheckL(102)
        tNoInv = NoInv
        tCodeInv = CodeInv

        If Users_Check(10) Then
            Frm_Open.Show(Me)
        Else
            Frm_Open.ShowDialog(Me)
        End If

    End Sub

    Private Sub CmdDelOrder_Click(sender As Object, e As EventArgs) Handles CmdDelOrder.Click

        On Error Resume Next

        ' A record that has not been saved has nothing to delete: the form runs Check_For_Edit and
        ' resets itself through Fill_Card as a new entry.
        If NumRec = 0 Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 9, True, TPayE.Text, True)
            NewEdit = True
            Fill_Card()
        Else
            If Check_Sync(True) Then Exit Sub

            ' Confirmation is asked only when Users_Check(1) is true; otherwise the delete goes
            ' ahead as if Yes had been chosen.
            If Users_Check(1) Then
                T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
            Else
                T_NumRec = MsgBoxResult.Yes
            End If

            If T_NumRec = MsgBoxResult.Yes Then

                Me.Cursor = Cursors.WaitCursor

                Open_Net()

                ' The history entry is written before any rows are removed, while the name,
                ' customer and totals are still on screen.
                History_Check(82, NumInv.Text, POS_Rec.Shortcut2, SName.Text & " - " &
                          Customer.Text & " - " & SolNet.Text & " " & SMoney)
                Last_UUID_History = UUID

                'Stock or A/C delete!!
                RemoveItemsAndAccountsBalance(UUID, 0, 0, False)

                ' Doubling single quotes lets the UUID sit inside the quoted SQL literals below.
                Dim SafeUUID As String = Replace(UUID, "'", "''")
                ' Rows go from six tables keyed by this UUID; the match column differs by table:
                ' UUID, H_UUID, I_UUID, or NumInv for Stock_D and Stock_J.
                DataDelete("ACC_D", " Where [UUID] = '" & SafeUUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" & SafeUUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & SafeUUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & SafeUUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & SafeUUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & SafeUUID & "'", LNumInv, NoInv, 0, False)


                Me.Cursor = Cursors.Default
                ' Pairs with Open_Net above.
                Close_Net()

                ' With SExit True, FormClosing allows the close without running Sub_Exit's save
                ' prompt.
                SExit = True
                Close()

            End If
        End If


    End Sub

    Private Sub CmdPrint2_Click(sender As Object, e As EventArgs) Handles CmdPrint2.Click
        tColor = SolD
        tMensure = 0

        Bill_Print(False, True, 1)

        ' Focus returns to the barcode box so the next scan goes straight in.
        BBarCode.Focus()

    End Sub

    Private Sub Sub_Exit()

        ' Silent save path: when POS_Rec.Check(5) is on, a save button is enabled, IsNum is set
        ' and no history view is open, the form saves without asking and closes only if S_Save
        ' left Ok True.
        If POS_Rec.Check(5) And (CmdDraftSave.Enabled = True Or CmdPCash.Enabled = True) And IsNum And Not OpenHistory Then
            S_Save(False)
            ' FormClosing cancels whenever SExit is False, so a failed save keeps the form open.
            SExit = Ok
            If Ok Then
                Close()
            End If
        Else
            ' Prompt path: same conditions, but with Check(5) off and Users_Check(3) on. Cancel
            ' leaves SExit unchanged, Yes saves, and No closes without saving because Ok is forced
            ' True.
            If Not POS_Rec.Check(5) And Users_Check(3) And (CmdDraftSave.Enabled = True Or CmdPCash.Enabled = True) And IsNum And Not OpenHistory Then

                Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
                If Answer = MsgBoxResult.Cancel Then Exit Sub
                Ok = True
                Me.Cursor = Cursors.WaitCursor

                If Answer = MsgBoxResult.Yes Then S_Save(False)

                Me.Cursor = Cursors.Default
                SExit = Ok
                If Ok Then
                    Close()
                End If

            Else
                ' Nothing needs saving, so the form closes at once.
                SExit = True
                Close()
            End If
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Clearing SExit lets Sub_Exit decide; its Close call re-enters FormClosing only after
        ' SExit has been set.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub CmdShift_Click(sender As Object, e As EventArgs) Handles CmdShift.Click
        On Error Resume Next

        If Check_Sync(True) Then Exit Sub

        ' A shift change needs SCode to be set.
        If SCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End If

        Ok = True

        ' For a saved record, the stored Stock_F row must still have this form's CodeInv; if it
        ' does not, Ok becomes False and the form skips the shift, going straight to the close at
        ' the end.
        If UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString <> CodeInv Then
                MsgBox(LMessage(159), MsgBoxStyle.Exclamation, STitle)
                Ok = False
            End If

            ' Clearing DS stops this Stock_F table from staying in the shared dataset.
            DS.Clear()
        End If

        If Ok Then
            If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                NumCode.SelectedIndex = 0
                TSaleE.Text = ""
                ' dano stays False while the settings change, so Audit_CheckedChanged and
                ' SolH_TextChanged do not recompute totals partway through.
                dano = False

                CodeInv = New_Inv_Rec.InvType
                ' Rows are recomputed only when the new flags differ from the current ones; this
                ' must run before POS_Rec is overwritten below, because the comparison uses the
                ' old values.
                If POS_Rec.Check(35) <> New_Inv_Rec.Check(27) Or POS_Rec.Check(38) <> New_Inv_Rec.Check(30) Then
                    For Tunis As Integer = 0 To DG1.RowCount - 1
                        Collect_Numbers(DG1, Audit.Checked, 0, Tunis, New_Inv_Rec.Check(27), New_Inv_Rec.Check(30), 1)
                    Next
                End If
                POS_Rec.Check(37) = New_Inv_Rec.Check(29)
                POS_Rec.Check(30) = New_Inv_Rec.Check(15)
                POS_Rec.Check(35) = New_Inv_Rec.Check(27)
                POS_Rec.Check(28) = New_Inv_Rec.Check(13)
                POS_Rec.Check(38) = New_Inv_Rec.Check(30)

                CodeACC = 17
                tNumCode = 4
                PayTime.Text = 0

                NoInv = New_Inv_Rec.Shortcut1
                NumInv.Text = ""
                NoInvE = New_Inv_Rec.Shortcut2

                Shift4 = True

                Send.Checked = New_Inv_Rec.Check(26)
                Pay = 0

                RMoney10.Checked = New_Inv_Rec.Check(14)

                ' TSaleE becomes two characters: the first is "1" when Check(30) is on, the second
                ' is "0" when Check(35) is on. For example, Check(30) on and Check(35) off gives
                ' "11".
                If POS_Rec.Check(30) Then
                    TSaleE.Text = TSaleE.Text & "1"
                Else
                    TSaleE.Text = TSaleE.Text & "0"
                End If

                If POS_Rec.Check(35) Then
                    TSaleE.Text = TSaleE.Text & "0"
                Else
                    TSaleE.Text = TSaleE.Text & "1"
                End If

                NCustomer = 0
                dano = True
                ' dano is turned back on before saving, and a failed save keeps the form open.
                S_Save(False)
                If Not Ok Then Exit Sub

            Else
                Exit Sub
            End If
        End If

        SExit = True
        Close()

    End Sub

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next

        If DG1.RowCount > 0 Then
            If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then

                Dim Frm As New FrmCalc
                Dim Q1 As Double


                ' The quantity column is 8 or 7 depending on Users_Check(11).
                If Users_Check(11) Then
                    LastCol = 8
                Else
                    LastCol = 7
                End If

                Frm.Label1.Text = ""
                Frm.Label2.Text = ""


                Frm.Text1.Text = DG1.Item(LastCol, DG1.CurrentRow.Index).Value

                If Frm.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then


                Else

                    ' A non-empty Label2 means the dialog asked for a negative value: entering 3
                    ' stores -3.
                    If Frm.Label2.Text = "" Then
                        Text1.Text = Val(Frm.Text1.Text)
                    Else
                        Text1.Text = -Val(Frm.Text1.Text)
                    End If

                    ' Q1 keeps the old quantity so the change can be rolled back.
                    Q1 = Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)

                    ' Negative quantities are refused, and the old value put back, unless
                    ' POS_Rec.Check(24) or Users_CheckL(0) allows them.
                    If Not POS_Rec.Check(24) And Val(Text1.Text) < 0 And Not Users_CheckL(0) Then
                        MsgBox(LMessage(156), MsgBoxStyle.Exclamation, STitle)
                        Text1.Text = Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)
                    End If

                    DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Val(Text1.Text)

                    Sum_Qty(LastCol, DG1.CurrentRow.Index)

                    ' If Check_Qty returns True, the old quantity is restored and totals
                    ' recomputed. This applies to CodeInv 7 when Check(15) is off and column 23 is
                    ' not "X"; otherwise only to CodeInv 8 with Check(23) on.
                    If Not POS_Rec.Check(15) And CodeInv = 7 And DG1.Item(23, DG1.CurrentRow.Index).Value <> "X" Then
                        If Check_Qty(LastCol, DG1.CurrentRow.Index) Then
                            DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Q1
                            Sum_Qty(LastCol, DG1.CurrentRow.Index)
                        End If

                    Else
                        If POS_Rec.Check(23) And CodeInv = 8 Then
                            If Check_Qty(LastCol, DG1.CurrentRow.Index) Then
                                DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Q1
                                Sum_Qty(LastCol, DG1.CurrentRow.Index)
                            End If
                        End If

                    End If


                End If

            End If
        End If

        BBarCode.Focus()

    End Sub

    Private Sub CmdPrice_Click(sender As Object, e As EventArgs) Handles CmdPrice.Click
        On Error Resume Next

        If DG1.RowCount > 0 Then
            If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then

                Dim Frm As New FrmCalc

                Frm.Label1.Text = ""
                Frm.Label2.Text = ""

                ' Price lives in column 11; unlike quantity there is no sign flip and no negative
                ' check.
                Frm.Text1.Text = DG1.Item(11, DG1.CurrentRow.Index).Value

                If Frm.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then

                Else
                    DG1.Item(11, DG1.CurrentRow.Index).Value = Val(Frm.Text1.Text)

                    Sum_Qty(11, DG1.CurrentRow.Index)
                End If

            End If
        End If

        BBarCode.Focus()

    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Documents can be attached only to a saved record.
        If NumRec = 0 Then Exit Sub

        Dim Frm_Open As New FrmDocE


        History_Check(189, NumInv.Text, POS_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney)

        ' FrmDocE receives the record through tNoInv, tTPay and T_UUID.
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID

        Frm_Open.ShowDialog(Me)

    End Sub

    Public Sub ButtonHandler(ByVal sender As Button, ByVal e As EventArgs)

        ' Both button kinds share this handler and are told apart by Name.
        If sender.Name = "btn_Group" Then

            For Each T0 As Button In Panel2.Controls
                ' Each button's Tag holds its normal colour, so every button in the panel is reset
                ' before the chosen one is highlighted.
                T0.BackColor = T0.Tag
            Next

            Read_Items(sender.Text, True)

            GroupBox4.Text = " " & sender.Text & " "
            ' Color2 holds three 3-digit fields at offsets 0, 5 and 10; for example "255, 128,
            ' 000" gives RGB(255, 128, 0).
            sender.BackColor = Color.FromArgb((CType(POS_Rec.Color2.Substring(0, 3), Integer)),
                                              (CType(POS_Rec.Color2.Substring(5, 3), Integer)),
                                              (CType(POS_Rec.Color2.Substring(10, 3), Integer)))
        ElseIf sender.Name = "btn_Item" And NewEdit Then
            For Each T0 As Button In Panel1.Controls
                T0.BackColor = T0.Tag
            Next

            sender.BackColor = Color.Yellow
            BBarCode.Text = ""

            ' Item buttons are used only while NewEdit is True; each button's TabIndex is its
            ' StockAB Number key.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Number] = " & sender.TabIndex, "StockAB", DS)
            Is_Scale = False
            Add_To_DG1("StockAB", -1)

        End If


    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        ' Alt plus a key clicks the first visible, enabled Panel3 button whose tooltip ends in
        ' that character. The range NumPad1 to F11 includes F9 to F11, so Alt with those keys
        ' takes this branch rather than the function-key branch below.
        If e.Alt And (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z Or e.KeyCode >= Keys.NumPad1 And e.KeyCode <= Keys.F11) Then

            For Each T1 As Button In Panel3.Controls
                If Microsoft.VisualBasic.Mid(ToolTip1.GetToolTip(T1), Len(ToolTip1.GetToolTip(T1)), 1) = Chr(e.KeyCode).ToString.ToUpper And T1.Visible And T1.Enabled Then
                    T1.PerformClick()
                    Exit For
                End If
            Next

        ElseIf e.KeyCode = Keys.F1 And SFind <> "" Then

            ' F1 repeats the search for SFind in the formatted text of visible cells. It starts at
            ' the cell to the right of the current one, scans to the grid's end without wrapping,
            ' and resets Cin to 0 after the first row.
            Dim Cin As Integer = DG1.CurrentCell.ColumnIndex + 1
            For Tunis As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For Sa As Integer = Cin To DG1.ColumnCount - 1
                    If DG1.Columns(Sa).Visible = False Then Continue For
                    Ok = InStr(DG1.Rows(Tunis).Cells(Sa).FormattedValue, SFind) <> 0
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(Tunis).Cells(Sa)
                        DG1.Rows(Tunis).Cells(Sa).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                Cin = 0
            Next


        ElseIf e.KeyCode >= Keys.F9 And e.KeyCode <= Keys.F12 Then

            For Each T1 As Button In Panel3.Controls
                If Mid(ToolTip1.GetToolTip(T1), Len(ToolTip1.GetToolTip(T1)), 1) = "9" And e.KeyCode = Keys.F9 And T1.Visible And T1.Enabled Then
                    T1.PerformClick()
                    Exit For
                ElseIf Microsoft.VisualBasic.Mid(ToolTip1.GetToolTip(T1), Len(ToolTip1.GetToolTip(T1)), 1) = "0" And e.KeyCode = Keys.F10 And T1.Visible And T1.Enabled Then
                    T1.PerformClick()
                    Exit For
                ElseIf Microsoft.VisualBasic.Mid(ToolTip1.GetToolTip(T1), Len(ToolTip1.GetToolTip(T1)), 1) = "1" And e.KeyCode = Keys.F11 And T1.Visible And T1.Enabled Then
                    T1.PerformClick()
                    Exit For
                ElseIf Microsoft.VisualBasic.Mid(ToolTip1.GetToolTip(T1), Len(ToolTip1.GetToolTip(T1)), 1) = "2" And e.KeyCode = Keys.F12 And T1.Visible And T1.Enabled Then
                    T1.PerformClick()
                    Exit For
                End If
            Next
        End If

    End Sub


    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        ' Copies the values the opening form stored in tNoInv and tCodeInv into this form's own
        ' fields.
        NoInv = tNoInv
        CodeInv = tCodeInv
        Read_POS_Rec(0, NoInv, CodeInv, POS_Rec)
        Auto_Size()

        ' New_Inv_Rec is read with CodeInv - 2 and POS_Rec.NewNoInv; CmdShift_Click later switches
        ' the form to these settings.
        Read_Inv_Rec(0, POS_Rec.NewNoInv, CodeInv - 2, New_Inv_Rec)

        ' UUID must be set before Fill_Card loads the record.
        UUID = T_UUID
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_ShiftType(NumCode, True, True)
        Read_Groups()
        Read_TSale(TSale, False)
        Read_Ras(SalesMan, 1)

        Fill_Card()
        FillDataSetAndView()

        ' Every nested TextBox and ComboBox gets Field_KeyPress, and any control with
        ' AccessibleName "K" also gets Field_KeyDown.
        For Each ctrl As Control In GetAllControls(Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With POS_Rec.Check(25) on, closing is always allowed and Sub_Exit is skipped.
        If Not POS_Rec.Check(25) Then
            If Not SExit Then Sub_Exit()
        Else
            SExit = True
        End If
        ' Sub_Exit may have set SExit; if it is still False, the close is cancelled.
        e.Cancel = Not SExit
        If SExit Then
            Close_Pole()
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 9, True, TPayE.Text, True)
            ' The second display is reset only when Users_Check(37) is on and more than one screen
            ' exists.
            If Users_Check(37) And Screen.AllScreens.Length > 1 Then Second_Screen.SSet_Size(0)
        End If

    End Sub

    Private Sub Option_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
         Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged

        ' Focus returns to the barcode box after any option change.
        BBarCode.Focus()

    End Sub

    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged


        ' Every row is recomputed with the Audit state and the current flags, and then the grand
        ' totals.
        If dano Then
            For Tunis As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, Tunis, POS_Rec.Check(35), POS_Rec.Check(38), 1)
            Next
            SumNumbers(1, False)
        End If

    End Sub

    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolOther.TextChanged, SolH.TextChanged
        If dano Then SumNumbers(1, False)
    End Sub

    Private Sub NumCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NumCode.SelectedIndexChanged
        ' tNumCode follows the selected index, and CmdShift_Click sets both.
        tNumCode = NumCode.SelectedIndex
    End Sub

End Class
