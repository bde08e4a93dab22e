' Runs the button, keyboard, load and closing logic of a form whose rows live in the DG1 grid. A
' row counts as filled only when column 2 is not empty. Load takes tNoInv, tCodeInv and T_UUID,
' which the opener sets, and from them reads the POS_Rec and New_Inv_Rec settings that most
' handlers branch on. Closing always goes through Sub_Exit unless SExit is already True, and
' FormClosing cancels the close while SExit stays False. CmdShift moves the open document to the
' type in New_Inv_Rec: it copies that record's flags into POS_Rec and saves through S_Save. The
' dano flag stops the recalculation handlers from running while fields are set in code.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With On Error Resume Next, any failing statement is skipped and the next one runs. OldDG
    ''' must therefore have at least DG1's column count, because the copy loop writes column by
    ''' column using the same index.
    ''' </summary>
    Private Sub CmdAddOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAddOrder.Click
        On Error Resume Next

        Dim OldG As DataGridView = OldDG

        CmdAddOrder.BackColor = Color.Yellow

        ' Appends each filled DG1 row to the end of OldDG, one new row per filled row, in grid
        ' order.
        For Z As Integer = 0 To DG1.RowCount - 1
            If DG1.Item(2, Z).Value <> "" Then

                OldG.RowCount += 1
                For i As Integer = 0 To DG1.ColumnCount - 1
                    OldG.Item(i, OldG.RowCount - 1).Value = DG1.Item(i, Z).Value
                Next
            End If
        Next

        ' RowCount is read once, when the loop starts, and each pass removes whatever row is
        ' currently first. With 3 rows, the loop runs 3 times and removes index 0 each time, which
        ' clears the grid.
        For y As Integer = 0 To DG1.RowCount - 1
            DG1.Rows.RemoveAt(0)
        Next

        ' Gives the emptied grid 50 fresh blank rows before the totals are recalculated.
        DG1.RowCount += 50

        SumNumbers(1, False)
        ' Sub_Exit reads IsNum to decide whether to offer a save on exit.
        IsNum = True

        OldG = Nothing
    End Sub

    ''' <summary>
    ''' When the list dialog returns OK, opens a second instance of this form. The new form's Load
    ''' reads tNoInv and tCodeInv, so both must be set before Show or ShowDialog runs.
    ''' Users_Check(10) chooses between a modeless and a modal window.
    ''' </summary>
    Private Sub CmdInvList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdInvList.Click
        Dim tForm As FrmSMA02 = New FrmSMA02
        tForm.NoInv = NoInv
        If tForm.ShowDialog(Me) = DialogResult.OK Then
            Dim FSNA20 As FrmSNA20 = New FrmSNA20
            New_Edit(18) = Users_CheckL(102)
            tNoInv = NoInv

            tCodeInv = CodeInv

            If Users_Check(10) Then
                FSNA20.Show(Me)
            Else
                FSNA20.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as CmdInvList_Click, but starts from FrmSMA01 instead of FrmSMA02.
    ''' </summary>
    Private Sub CmdDraftList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDraftList.Click
        Dim tForm As FrmSMA01 = New FrmSMA01
        tForm.NoInv = NoInv
        If tForm.ShowDialog(Me) = DialogResult.OK Then
            Dim FSNA20 As FrmSNA20 = New FrmSNA20
            New_Edit(18) = Users_CheckL(102)
            tNoInv = NoInv

            tCodeInv = CodeInv

            If Users_Check(10) Then
                FSNA20.Show(Me)
            Else
                FSNA20.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When NumRec is 0, nothing is deleted and the form is only reset to a fresh card. Otherwise,
    ''' after the Check_Sync gate and the confirmation, every row tied to UUID is removed and the
    ''' form closes.
    ''' </summary>
    Private Sub CmdDelOrder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDelOrder.Click
        On Error Resume Next

        If NumRec = 0 Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Tag), 9, True, TPayE.Text, True)

            NewEdit = True
            Fill_Card()
        Else
            If Check_Sync(True) Then Return
            If Users_Check(1) Then
                ' MsgBox returns 6 for Yes. Users without Users_Check(1) get no prompt, because
                ' T_NumRec is forced to 6.
                T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
            Else
                T_NumRec = 6
            End If

            If T_NumRec = 6 Then
                Cursor = Cursors.WaitCursor

                Open_Net()
                ' The history entry is written first, while the form fields still hold the
                ' record's values.
                History_Check(82, NumInv.Text, POS_Rec.Shortcut1, SName.Text & " - " & Customer.Text & " - " & SolNet.Text & " " & SMoney)
                Last_UUID_History = UUID
                ' Runs before the deletes below, so the rows keyed by UUID still exist when it is
                ' called.
                RemoveItemsAndAccountsBalance(UUID, 0, 0, False)
                ' Each table matches the UUID in its own column: UUID, H_UUID, I_UUID, or NumInv
                ' in Stock_D and Stock_J. The UUID text is concatenated straight into the clause.
                DataDelete("ACC_D", " Where [UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)

                DataDelete("Stock_H", " Where H_UUID = '" & UUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & UUID & "'", LNumInv, NoInv, 0, False)

                DataDelete("Stock_I", " Where I_UUID = '" & UUID & "'", LNumInv, NoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & UUID & "'", LNumInv, NoInv, 0, False)
                Cursor = Cursors.Default
                Close_Net()
                ' SExit is set True so FormClosing accepts the close without calling Sub_Exit
                ' again.
                SExit = True
                Close()
            End If
        End If
    End Sub

    Private Sub CmdPrint2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint2.Click
        ' Bill_Print reads the shared tColor and tMensure, so they are set before the call.
        tColor = CStr(SolD)
        tMensure = CStr(0)
        Bill_Print(False, True, 1)
        BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Has three outcomes. With POS_Rec.Check(5) it saves without asking. With Users_Check(3) it
    ''' asks Yes/No/Cancel. Otherwise it closes without saving. The first two apply only while a
    ''' save button is enabled, IsNum is True and OpenHistory is False. SExit mirrors Ok, so a
    ''' failed save keeps the form open.
    ''' </summary>
    Private Sub Sub_Exit()
        If POS_Rec.Check(5) And (CmdDraftSave.Enabled Or CmdPCash.Enabled) And IsNum And Not OpenHistory Then
            S_Save(False)
            SExit = Ok
            If Ok Then Close()
        ElseIf Not POS_Rec.Check(5) And Users_Check(3) And (CmdDraftSave.Enabled Or CmdPCash.Enabled) And IsNum And Not OpenHistory Then

            ' vbOKCancel (1) plus vbAbortRetryIgnore (2) adds up to 3, which is vbYesNoCancel, and
            ' vbQuestion adds the icon. The result is 2 for Cancel, 6 for Yes and 7 for No.
            Dim Msg As Integer = MsgBox(LMessage(17), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If Msg = 2 Then Exit Sub
            ' Ok is preset to True so that No closes without saving. On Yes, S_Save may set Ok to
            ' False, which keeps the form open.
            Ok = True
            Cursor = Cursors.WaitCursor
            If Msg = 6 Then S_Save(False)
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Clears any earlier approval so that Sub_Exit makes the decision again.
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' Needs a non-empty SCode. For a saved document, the stored CodeInv must still equal the
    ''' form's CodeInv. On a mismatch, Ok becomes False, the conversion is skipped, and the form
    ''' still closes below.
    ''' </summary>
    Private Sub CmdShift_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdShift.Click
        On Error Resume Next

        If Check_Sync(True) Then Return
        If SCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
        Else
            Ok = True

            If UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
                If CDbl(DS.Tables("Stock_F").Rows(0)("CodeInv").ToString()) <> CodeInv Then
                    MsgBox(LMessage(159), MsgBoxStyle.Exclamation, STitle)
                    Ok = False
                End If
                DS.Clear()
            End If
            If Ok Then

                If MsgBox(LMessage(22), MsgBoxStyle.Question + vbYesNo, STitle) = MsgBoxResult.Yes Then

                    ' Setting the index to 0 fires NumCode_SelectedIndexChanged and sets tNumCode
                    ' to 0. The assignment to 4 further down then overrides that.
                    NumCode.SelectedIndex = 0
                    TSaleE.Text = ""

                    ' Holds back the Audit and SolH recalculation handlers while fields change. It
                    ' is set back to True just before the save.
                    dano = False

                    CodeInv = New_Inv_Rec.InvType

                    ' Compares the old POS_Rec flags 35 and 38 with the new ones before they are
                    ' overwritten below. The rows are recalculated only when either flag changes,
                    ' and the new values are used.
                    If POS_Rec.Check(35) <> New_Inv_Rec.Check(27) Or POS_Rec.Check(38) <> New_Inv_Rec.Check(30) Then
                        For I As Integer = 0 To DG1.RowCount - 1
                            Collect_Numbers(DG1, Audit.Checked, 0, I, New_Inv_Rec.Check(27), New_Inv_Rec.Check(30), 1)
                        Next
                    End If

                    ' Copies flags by index pairs, POS_Rec ← New_Inv_Rec: 37←29, 30←15, 35←27,
                    ' 28←13 and 38←30.
                    POS_Rec.Check(37) = New_Inv_Rec.Check(29)

                    POS_Rec.Check(30) = New_Inv_Rec.Check(15)
                    POS_Rec.Check(35) = New_Inv_Rec.Check(27)

                    POS_Rec.Check(28) = New_Inv_Rec.Check(13)
                    POS_Rec.Check(38) = New_Inv_Rec.Check(30)

                    CodeACC = 17

                    tNumCode = 4

                    PayTime.Text = CStr(0)

                    NoInv = New_Inv_Rec.Shortcut1

                    NumInv.Text = ""

                    NoInvE = New_Inv_Rec.Shortcut2

                    Shift4 = True

                    Send.Checked = New_Inv_Rec.Check(26)

                    Pay = CStr(0)

                    RMoney10.Checked = New_Inv_Rec.Check(14)

                    ' Builds TSaleE, which was emptied earlier, as two characters. The first is
                    ' "1" when Check(30) is set. The second is "1" when Check(35) is clear. For
                    ' example, Check(30) True and Check(35) False gives "11".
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

                    ' Saves the document under the new type, with NumInv cleared and NoInv and
                    ' NoInvE taken from New_Inv_Rec. If S_Save clears Ok, the form stays open.
                    S_Save(False)
                    If Not Ok Then Exit Sub
                Else
                    Exit Sub
                End If
            End If
            SExit = True
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Edits the current row's quantity through FrmCalc. Column 8 is used when Users_Check(11) is
    ''' set, otherwise column 7. A non-empty Label2 means the value is negated.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdQty.Click
        On Error Resume Next

        If DG1.RowCount > 0 Then
            If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then

                Dim F As New FrmCalc

                If Users_Check(11) Then
                    LastCol = 8
                Else
                    LastCol = 7
                End If

                F.Label1.Text = ""
                F.Label2.Text = ""

                F.Text1.Text = DG1.Item(LastCol, DG1.CurrentRow.Index).Value

                If F.ShowDialog(Me) = DialogResult.OK Then
                    If F.Label2.Text = "" Then
                        ' Val reads the leading numeric part, so "12abc" gives 12 and "" gives 0.
                        Text1.Text = Microsoft.VisualBasic.Val(F.Text1.Text)
                    Else
                        Text1.Text = -Microsoft.VisualBasic.Val(F.Text1.Text)
                    End If

                    ' Keeps the old quantity so that the checks below can roll the row back.
                    Dim SolA As Double = Microsoft.VisualBasic.Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)

                    ' A negative quantity is refused unless POS_Rec.Check(24) or Users_CheckL(0)
                    ' allows it. The grid value is then put back.
                    If Not POS_Rec.Check(24) And Microsoft.VisualBasic.Val(Text1.Text) < 0 And Not Users_CheckL(0) Then
                        MsgBox(LMessage(156), MsgBoxStyle.Exclamation, STitle)
                        Text1.Text = Microsoft.VisualBasic.Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)
                    End If

                    DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Microsoft.VisualBasic.Val(Text1.Text)

                    Sum_Qty(LastCol, DG1.CurrentRow.Index)

                    ' For CodeInv 7 (with Check(15) off and column 23 not "X") or CodeInv 8 (with
                    ' Check(23) on), a True result from Check_Qty restores SolA and recalculates
                    ' the row.
                    If Not POS_Rec.Check(15) And CodeInv = 7 And DG1.Item(23, DG1.CurrentRow.Index).Value <> "X" Then
                        If Check_Qty(LastCol, DG1.CurrentRow.Index) Then
                            DG1.Item(LastCol, DG1.CurrentRow.Index).Value = SolA
                            Sum_Qty(LastCol, DG1.CurrentRow.Index)
                        End If
                    ElseIf POS_Rec.Check(23) And CodeInv = 8 Then
                        If Check_Qty(LastCol, DG1.CurrentRow.Index) Then
                            DG1.Item(LastCol, DG1.CurrentRow.Index).Value = SolA
                            Sum_Qty(LastCol, DG1.CurrentRow.Index)
                        End If
                    End If
                End If

            End If

        End If
        BBarCode.Focus()

    End Sub

    ''' <summary>
    ''' Edits price column 11 through FrmCalc. Unlike the quantity edit, there is no sign or
    ''' negativity check.
    ''' </summary>
    Private Sub CmdPrice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        On Error Resume Next

        If DG1.RowCount > 0 Then
            If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then

                Dim F As New FrmCalc
                F.Label1.Text = ""
                F.Label2.Text = ""

                F.Text1.Text = DG1.Item(11, DG1.CurrentRow.Index).Value

                If F.ShowDialog(Me) = DialogResult.OK Then
                    DG1.Item(11, DG1.CurrentRow.Index).Value = Microsoft.VisualBasic.Val(F.Text1.Text)

                    Sum_Qty(11, DG1.CurrentRow.Index)

                End If

            End If

        End If
        BBarCode.Focus()
    End Sub

    Private Sub CmdImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        ' Only works for a saved record. The shared tNoInv, tTPay and T_UUID must be set before
        ' FrmDocA opens.
        If NumRec <> 0 Then

            Dim tDocA As New FrmDocA

            History_Check(189, NumInv.Text, POS_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney)

            tNoInv = NoInv
            tTPay = NumInv.Text
            T_UUID = UUID

            tDocA.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Chooses its path by the button's Name. Each button's Tag holds its normal BackColor, which
    ''' is restored before the clicked button is highlighted. Item buttons respond only while
    ''' NewEdit is True.
    ''' </summary>
    Public Sub ButtonHandler(sender As System.Windows.Forms.Button, e As System.EventArgs)
        If sender.Name = "btn_Group" Then
            For Each Comp As Button In Panel2.Controls
                Comp.BackColor = Comp.Tag
            Next
            Read_Items(sender.Text, True)
            GroupBox4.Text = " " & sender.Text & " "
            ' Reads R, G and B from characters 0–2, 5–7 and 10–12 of Color2. For example, "255,
            ' 128, 000" gives 255, 128 and 0.
            sender.BackColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
        ElseIf sender.Name = "btn_Item" And NewEdit Then
            For Each Comp As Button In Panel1.Controls
                Comp.BackColor = Comp.Tag
            Next
            sender.BackColor = Color.Yellow

            BBarCode.Text = ""
            ' The button's TabIndex is used as the StockAB Number of the item added to DG1.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Number] = " & sender.TabIndex, "StockAB", DS)
            Is_Scale = False
            Add_To_DG1("StockAB", -1)
        End If
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next

        ' Alt plus a letter clicks the first visible, enabled Panel3 button whose tooltip ends
        ' with that letter in upper case.
        If e.Alt And (e.KeyCode >= Asc("A") And e.KeyCode <= Asc("Z") Or e.KeyCode >= Asc("a") And e.KeyCode <= Asc("z")) Then
            For Each Comp As Button In Panel3.Controls
                If Mid(ToolTip1.GetToolTip(Comp), Len(ToolTip1.GetToolTip(Comp)), 1) = Chr(e.KeyCode).ToString.ToUpper And Comp.Visible And Comp.Enabled Then
                    Comp.PerformClick()
                    Exit For

                End If

            Next
        ElseIf e.KeyCode = Keys.F1 And SFind <> "" Then
            Dim I As Integer = DG1.CurrentCell.ColumnIndex + 1
            For Z As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For I = I To DG1.ColumnCount - 1
                    If DG1.Columns(I).Visible Then
                        Ok = InStr(DG1.Rows(Z).Cells(I).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(Z).Cells(I)
                            DG1.Rows(Z).Cells(I).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next I
                I = 0
            Next Z
        ElseIf e.KeyCode >= Asc("x") And e.KeyCode <= Asc("{") Then
            For Each Comp As Button In Panel3.Controls
                If Mid(ToolTip1.GetToolTip(Comp), Len(ToolTip1.GetToolTip(Comp)), 1) = "9" And e.KeyCode = Keys.F9 And Comp.Visible And Comp.Enabled Then
                    Comp.PerformClick()
                    Exit For
                ElseIf Mid(ToolTip1.GetToolTip(Comp), Len(ToolTip1.GetToolTip(Comp)), 1) = "0" And e.KeyCode = Keys.F10 And Comp.Visible And Comp.Enabled Then
                    Comp.PerformClick()
                    Exit For

                ElseIf Mid(ToolTip1.GetToolTip(Comp), Len(ToolTip1.GetToolTip(Comp)), 1) = "1" And e.KeyCode = Keys.F11 And Comp.Visible And Comp.Enabled Then
                    Comp.PerformClick()
                    Exit For

                ElseIf Mid(ToolTip1.GetToolTip(Comp), Len(ToolTip1.GetToolTip(Comp)), 1) = "2" And e.KeyCode = Keys.F12 And Comp.Visible And Comp.Enabled Then
                    Comp.PerformClick()
                    Exit For
                End If
            Next
        End If

    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Reads the values the opener left in tNoInv, tCodeInv and T_UUID. New_Inv_Rec is loaded
        ' for POS_Rec.NewNoInv and CodeInv - 2, and CmdShift uses it.
        dano = False
        NoInv = tNoInv
        CodeInv = tCodeInv


        Read_POS_Rec(0, NoInv, CodeInv, POS_Rec)

        Auto_Size()

        Read_Inv_Rec(0, POS_Rec.NewNoInv, CodeInv - 2, New_Inv_Rec)
        UUID = T_UUID

        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_ShiftType(NumCode, True, True)
        Read_Groups()

        Read_TSale(TSale, False)
        Read_Ras(SalesMan, 1)

        Fill_Card()
        FillDataSetAndView()


        ' Every TextBox and ComboBox gets Field_KeyPress. Only controls whose AccessibleName is
        ' "K" also get Field_KeyDown.
        For Each ctrlLoop As Control In GetAllControls(Me.Controls)
            If TypeOf ctrlLoop Is TextBox Then
                AddHandler CType(ctrlLoop, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf ctrlLoop Is ComboBox Then
                AddHandler CType(ctrlLoop, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
            If ctrlLoop.AccessibleName = "K" Then AddHandler ctrlLoop.KeyDown, AddressOf Field_KeyDown
        Next

    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When POS_Rec.Check(25) is set, the form closes without Sub_Exit.
        If Not POS_Rec.Check(25) Then
            If Not SExit Then Sub_Exit()
        Else
            SExit = True
        End If
        e.Cancel = Not SExit
        ' The cleanup runs only when the close goes ahead. The second screen is reset only when
        ' Users_Check(37) is set and more than one screen exists.
        If SExit Then
            Close_Pole()
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Tag), 9, True, TPayE.Text, True)

            If Users_Check(37) And Screen.AllScreens.Length > 1 Then
                Second_Screen.SSet_Size(0)
            End If
        End If
    End Sub

    Private Sub Option_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option3.CheckedChanged, Option2.CheckedChanged, Option1.CheckedChanged
        BBarCode.Focus()
    End Sub

    Private Sub Audit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        ' Recalculates every row with the current POS_Rec flags 35 and 38, then the totals, but
        ' only while dano is True.
        If dano Then
            For I As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, I, POS_Rec.Check(35), POS_Rec.Check(38), 1)
            Next
            SumNumbers(1, False)
        End If
    End Sub

    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        If dano Then
            SumNumbers(1, False)
        End If
    End Sub

    Private Sub NumCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NumCode.SelectedIndexChanged
        ' CmdShift overwrites tNumCode after setting the index, so the order of those two steps
        ' matters.
        tNumCode = NumCode.SelectedIndex
    End Sub
End Class
