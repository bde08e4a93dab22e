' Runs the command buttons, keyboard shortcuts, load and close handling, and account lookups of
' the FrmSNA61 entry form. Buttons open helper dialogs and pass context to them through shared
' fields such as T_UUID, tNoInv and Temp_Sum_Rec, copying values back after a modal dialog closes.
' Edits to wired controls route through SomethingChanged, which sets IsChanged once and calls
' Majed. Saving goes through S_Save, and callers check the shared Ok flag afterwards. Closing is
' gated by SExit, so the user is asked about unsaved changes at most once per close.
#Region "Imports"
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports ACCOUNT.MdlConnection

#End Region
Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each apostrophe so the value can sit inside a single-quoted SQL literal, e.g. it's
    ''' becomes it''s; Nothing becomes an empty string so the concatenation cannot fail on null.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Imports rows from the FrmExcelA dialog into DG1 only when it returns Yes. Source columns are
    ''' matched to grid columns in on-screen order rather than by index, so hidden columns are
    ''' skipped. On Error Resume Next lets the loop carry on past any cell that raises an error.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Frm As FrmExcelA = New FrmExcelA()
        If Frm.ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then Return

        Cursor = Cursors.WaitCursor
        ' With rows present, insertion starts after the current row: if the current row is 4,
        ' imported rows land at 5, 6 and so on. On an empty grid the first row goes to 0 and the
        ' index stays 0, so the next one goes to 1.
        If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
        Dim L As Integer = Frm.DG.RowCount
        For k As Integer = 0 To L - 1 'Copy all
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
            Else
                i += 1
                DG1.Rows.Insert(i)
            End If
            ' The source column counter restarts at 0 for each imported row.
            j = 0
            ' For each display position, the inner loop finds the column shown there. If it is
            ' visible, it takes the next source column and the counter advances; if it is hidden,
            ' the position is skipped.
            For DisplayIndex As Integer = 0 To DG1.ColumnCount - 1
                For c As Integer = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(c).DisplayIndex = DisplayIndex And DG1.Columns(c).Visible = True Then
                        DG1.Item(c, i).Value = Frm.DG.Item(j, k).Value.ToString
                        j += 1
                        Exit For
                    End If
                Next
            Next
            ' DoEvents keeps the form repainting during a long import.
            Application.DoEvents()
        Next
        ' Both sums are recomputed once, after all rows are in, and the record is then marked as
        ' changed.
        SumNumbers(1, False) : SumNumbers(2, False)
        Cursor = Cursors.Default
        SomethingChanged()
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' Hands the grid itself to ExpExcelA before showing it modally.
        ExpExcelA.DG = DG1
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' The layout is edited on the working copy in Temp_Sum_Rec. It is taken back into Sum_Rec
        ' only if FrmFixedA sets PassGo.
        Temp_Sum_Rec = Sum_Rec
        FrmFixedA.Tag = "G"
        T_NumRec = 28
        FrmFixedA.ShowDialog(Me)
        If Not PassGo Then Return
        Sum_Rec = Temp_Sum_Rec
        ' Each entry except the last is written to its own ACC_T row keyed by Num = i + 114 (i = 0
        ' gives 114, i = 2 gives 116), NumK = Rec_Number and Amount = CodeInv. NumDoc stores width
        ' and serial joined by '*'. Note stores the two texts joined by '|', each escaped.
        For i As Integer = 0 To Sum_Rec.ItemsSerial.Count - 2
            UpDateData("ACC_T", "[NumDoc] = '" & Sum_Rec.ItemsWidth(i) & "*" & Sum_Rec.ItemsSerial(i) & "', [Note] = '" & SqlText(Sum_Rec.ItemsText(i)) & "|" & SqlText(Sum_Rec.OItemsText(i)) & "'", " Where [T_UUID] = '0' And [Num] = " & i + 114 & " And [NumK] = " & Sum_Rec.Rec_Number & " And [Amount] = " & CodeInv)
        Next
        ' Rebuilds the columns and sizes, then puts the current cell in row 0 at the column CCell
        ' returns.
        Get_Fields() : DG_Size(1) : If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
    End Sub
    Private Sub CmdRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' Sorts by column 0. It then removes rows from the top while the first cell of row 0 is
        ' empty or Nothing, stopping at the first filled one.
        DG1.Sort(DG1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' Always tests row 0, because each removal shifts the next row up. The loop count caps
        ' removals at the starting row count.
        For i As Integer = 0 To DG1.RowCount - 1
            If DG1.Item(0, 0).Value = "" Or DG1.Item(0, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        ' Appends 50 blank rows for further entry.
        DG1.RowCount += 50
        SumNumbers(1, False) : SomethingChanged()
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        ' Loads both party records, this record's Stock_F_G rows and all of ACC_Y into DS for the
        ' report.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SqlText(SCode.Text) & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & SqlText(CCode.Text) & "'", "ACC_B", DS)

        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & UUID & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        ' Email and phone come from the first ACC_A row; with no match both become empty strings.
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("EMail").ToString, "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString, "")}
        ' CodeInv 24 or 26 builds a QR code from the header, the date, the current time and the
        ' totals, then prints report 91. CodeInv 23 or 25 prints report 93. Any other value prints
        ' nothing.
        If CodeInv = 24 Or CodeInv = 26 Then
            Create_BarCode(Users_Title1, Users_VAT_No, "", "", "", Format(SDate.Value, "yyyy/MM/dd"), Now.ToString("HH:mm:ss"), NumInv.Text, SolNet.Text, Total.Text, Sum_Rec.VAT, MVAT.Text, True, True, QRCode.Text)
            ClassReportA.Print_Crystal(DS, 91, True)
            DS.Clear()
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            ClassReportA.Print_Crystal(DS, 93, True)
            DS.Clear()
        End If
    End Sub
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is set first and checked after the optional save, so a save that leaves Ok False
        ' keeps the current record on screen.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' T_NumRec is reused here to hold the Yes/No/Cancel answer. Cancel aborts, Yes saves
            ' first, and No discards the changes.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save(False)
        End If
        If Ok = True Then
            ' Check_For_Edit runs against the current record before the state is reset for a new
            ' one.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
            NewEdit = True : UUID = ""
            ' Fill_Card receives the negation of Sum_Rec.Check(0).
            NumInv.Focus() : Fill_Card(Not Sum_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As FrmQNA1 = New FrmQNA1()
        ' The UUID is handed over through T_UUID. The dialog opens modeless when Users_Check(10)
        ' is set and modal otherwise.
        T_UUID = UUID : GSearch(8) = "" : New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub
    Private Sub CmdExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExp.Click
        ' Needs a loaded record; NumRec 0 means there is nothing to act on.
        If NumRec = 0 Then Return
        Dim Frm As FrmSMA06 = New FrmSMA06()
        History_Check(131, NumInv.Text, Sum_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID : tTPay = NumInv.Text : Frm.STable = "Stock_F" : Frm.TNew_Edit = NewEdit
        ' tSolOther is seeded from SolOther and written back after the modal dialog, so any change
        ' the dialog makes to it shows on the form.
        tNoInv = NoInv : tSolOther = Val(SolOther.Text) : Frm.ShowDialog(Me) : SolOther.Text = tSolOther
    End Sub
    Private Sub CmdExp1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Return
        Dim Frm As FrmSMA07 = New FrmSMA07()
        History_Check(139, NumInv.Text, Sum_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        ' The RMoney10 state reaches FrmSMA07 through its Tag. SMoney and SolM also travel through
        ' the shared fields.
        T_UUID = UUID : tTPay = NumInv.Text : Frm.STable = "Stock_F" : Frm.Tag = RMoney10.Checked : Frm.TNew_Edit = NewEdit
        tMoney = SMoney.Text : tSolM = Val(SolM.Text) : tNoInv = NoInv : tSolOther = Val(SolOther.Text) : Frm.ShowDialog(Me) : SolOther.Text = tSolOther
    End Sub
    Private Sub CmdPart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPart.Click
        Ok = True
        ' Pending changes are saved first, and the handler stops if the save left Ok False.
        If CmdSave.Enabled Then S_Save(False)
        If Ok = False Then Return
        ' Ok is then reset to False, so only a payment dialog that reports IsSave lets the handler
        ' continue. TPay index 2 opens FrmSMA09, index 3 opens FrmSMA10, and any other index ends
        ' here.
        Temp_Sum_Rec = Sum_Rec : Ok = False : T_UUID = UUID : tNoInv = NoInv : tCodeInv = CodeInv
        If TPay.SelectedIndex = 2 Then
            Dim Frm As FrmSMA09 = New FrmSMA09() : Frm.NewEdit = NewEdit : Frm.ShowDialog(Me) : Ok = Frm.IsSave
        ElseIf TPay.SelectedIndex = 3 Then
            Dim Frm As FrmSMA10 = New FrmSMA10() : Frm.NewEdit = NewEdit : Frm.ShowDialog(Me) : Ok = Frm.IsSave
        End If
        If Ok = False Then Return
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            ' Balance is net minus paid, rounded to Users_Digits places; e.g. 150 - 37.456 with 2
            ' digits gives 112.54.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        End If
        ' IsChanged is cleared after SolPay and Balance are refilled, so the reloaded values do
        ' not count as unsaved edits.
        DS.Clear() : IsChanged = False : Majed()
    End Sub
    Private Sub CmdImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Return
        Dim Frm As FrmDocA = New FrmDocA()
        History_Check(122, NumInv.Text, Sum_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv : tTPay = NumInv.Text : T_UUID = UUID : Frm.ShowDialog(Me)
    End Sub
    Private Sub Sub_Exit()
        ' The user is asked only when Save is enabled and Users_Check(3) is set. Cancel returns
        ' without closing and without setting SExit. After Yes, SExit takes the save result in Ok,
        ' so a failed save keeps the form open.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True : Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then S_Save(False)
            Cursor = Cursors.Default : SExit = Ok : If Ok = True Then Me.Close()
        Else
            SExit = True : Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit is reset so that Sub_Exit decides afresh whether the close is approved.
        SExit = False : Sub_Exit()
    End Sub
    Private Sub CmdExport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdExport.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        ' A right-click shows the Others1 text of this record's Stock_H row. The H_UUID <> ''
        ' condition excludes rows with an empty key.
        If e.Button = MouseButtons.Right Then
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & UUID & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then
                MessageBox.Show(DS.Tables("Stock_H").Rows(0).Item("Others1").ToString, STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub CmdExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExport.Click
        On Error Resume Next
        FrmMain.SaveFileDialog1.Filter = "*.xml|*.xml"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.ShowDialog()
        ' An empty file name after the dialog means nothing was chosen, and the handler stops
        ' before any query.
        If FrmMain.SaveFileDialog1.FileName = "" Then Exit Sub
        Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & UUID & "' And H_UUID <> ''", "Stock_H", DS)
        ' Writes the EncodedInvoice text of this record's Stock_H row to the chosen file.
        If DS.Tables("Stock_H").Rows.Count > 0 Then SaveDataToTxtFile(FrmMain.SaveFileDialog1.FileName, DS.Tables("Stock_H").Rows(0).Item("EncodedInvoice").ToString)
        DS.Clear()
    End Sub
    Private Sub CmdUpLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdUpLoad.Click
        ' Upload is allowed only when TPayE matches Users_PartName. A date other than today needs
        ' an explicit Yes before continuing.
        If TPayE.Text <> Users_PartName Then MsgBox("لا تستطيع تصدير فاتورة لفرع آخر", MsgBoxStyle.Exclamation, STitle) : Exit Sub
        If SDate.Value <> Now.Date Then If MsgBox("إنتبه ! أنت تحاول تصدير فاتورة بتاريخ مختلف عن تاريخ التصدير ، فهل أنت متأكد ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) <> MsgBoxResult.Yes Then Exit Sub
        Cursor = Cursors.WaitCursor : If UpLoad_Invoice(UUID) Then
            ' On a successful upload, the record is rechecked and the card refilled before the
            ' confirmation message is shown.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True) : Fill_Card(False) : Cursor = Cursors.Default
            MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim Frm As FrmSMA12 = New FrmSMA12()
            ' F1 edits Sum_Rec through FrmSMA12 on the Temp_Sum_Rec copy, takes the copy back and
            ' refreshes with Ins_To_Flex2.
            Temp_Sum_Rec = Sum_Rec : Frm.SType = 6 : Frm.ShowDialog(Me) : Sum_Rec = Temp_Sum_Rec : Ins_To_Flex2() : SomethingChanged()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG1.CurrentCell IsNot Nothing Then
            Dim StartCol As Integer = DG1.CurrentCell.ColumnIndex + 1, StartRow As Integer = DG1.CurrentRow.Index
            For R As Integer = StartRow To DG1.RowCount - 1
                For C As Integer = StartCol To DG1.ColumnCount - 1
                    If DG1.Columns(C).Visible = False Then Continue For
                    Ok = InStr(DG1.Rows(R).Cells(C).FormattedValue, SFind) <> 0
                    If Ok = True Then DG1.CurrentCell = DG1.Rows(R).Cells(C) : DG1.Rows(R).Cells(C).Selected = True : DG1.Focus() : Return
                Next
                StartCol = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) = True Then
            Label2.Font = New Font(Label2.Font, FontStyle.Underline) : Label7.Font = New Font(Label7.Font, FontStyle.Underline) : Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline) : Label20.Font = New Font(Label20.Font, FontStyle.Underline) : Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline) : Label21.Font = New Font(Label21.Font, FontStyle.Underline) : Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline) : Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Copies the caller's shared values into the form's fields first, because the readers that
        ' follow use NoInv, CodeInv and UUID. The checkbox handlers return at once while dano is
        ' False.
        dano = False : NoInv = tNoInv : CodeInv = tCodeInv : UUID = T_UUID : SFind = ""
        Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec) : Auto_Size() : Read_PartName(TPayE, "Stock_F", "TPayE") : Read_TPay(TPay, True) : Read_ContNoInv(ContType, EnNoInvContract, CodeInvContract) : Read_FSalesMan(SalesMan, CodeInv) : Read_Money(SMoney, LSolM) : Fill_Card(True) : FillDataSetAndView() : ShowPosition()
        ' Handlers are attached only after Fill_Card and the grid fill, so the initial fill does
        ' not reach SomethingChanged. Every TextBox, ComboBox, CheckBox and DateTimePicker reports
        ' edits. Text boxes and combo boxes also get Field_KeyPress, and controls whose
        ' AccessibleName is "K" get Field_KeyDown.
        For Each ctr As Control In GetAllControls(Me.Controls)
            If TypeOf ctr Is TextBox Then
                AddHandler CType(ctr, TextBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler CType(ctr, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctr Is ComboBox Then
                AddHandler CType(ctr, ComboBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler CType(ctr, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctr, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctr Is CheckBox Then
                AddHandler CType(ctr, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctr Is DateTimePicker Then
                AddHandler CType(ctr, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If ctr.AccessibleName = "K" Then AddHandler ctr.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close approved through Sub_Exit already has SExit True, so the prompt is not repeated.
        ' Any other close runs the prompt here.
        If SExit = False Then Sub_Exit()
        ' The close is cancelled unless it was approved, and only an approved close runs
        ' Check_For_Edit.
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change after IsChanged is reset calls Majed; later edits return early.
        If IsChanged = True Then Exit Sub
        IsChanged = True : Majed()
    End Sub
    Private Sub SDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        ' Save stays enabled only when Check_For_Quarter returns False for the new date and
        ' NewEdit is True. IsChanged is set directly, bypassing Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit : IsChanged = True
    End Sub
    Private Sub Audit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        If dano = False Then Exit Sub
        For i As Integer = 0 To DG1.RowCount - 1
            ' Reapplies Collect_Numbers to every row with the current Audit and TSaleE2 states,
            ' then recomputes both sums.
            Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, False, 5)
        Next : SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    Private Sub TSaleE1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSaleE1.CheckedChanged
        If dano = False Then Exit Sub
        SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    Private Sub TSaleE2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSaleE2.CheckedChanged
        If dano = False Then Exit Sub
        ' Resizes the grid and calls Majed before the rows are recollected.
        DG_Size(1) : Majed()
        For i As Integer = 0 To DG1.RowCount - 1
            Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, False, 5)
        Next : SumNumbers(1, False) : SumNumbers(2, False)
    End Sub
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' This local DS hides the one used by the other handlers in this file, so the lookup
            ' leaves that one untouched.
            Dim DS As New DataSet
            ' Rows marked NoName are excluded. The Boolean literal is bare when DatabaseType is 1
            ' and quoted otherwise.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' The first matching account fills NumCode, the name and the discount, and also
                ' TPay when Sum_Rec.Check(5) is set. Non-empty KindR and KindE overwrite SalesMan
                ' and CCode, and setting CCode runs its own lookup.
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString : SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString : If Sum_Rec.Check(5) Then TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
                Discount.Text = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
                ' A code equal to CodeD or Sum_Rec.Code4 sets SolD to 0.
                If SCode.Text = CodeD Or SCode.Text = Sum_Rec.Code4 Then SolD.Text = 0
            Else
                SName.Text = "" : NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = "" : NumCode = ""
        End If
        ' When Sum_Rec.Check(9) is set, Ins_To_Flex2 runs after every code change, including a
        ' cleared code.
        If Sum_Rec.Check(9) Then Ins_To_Flex2()
    End Sub
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup runs only when a name is present and no code is set. It fills SCode,
        ' which in turn runs SCode_TextChanged.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString : SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString : Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' A non-empty RMoney on the matched row fills SCode only when no account is chosen
                ' yet, which is when NumCode is empty.
                If DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = DS.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Else
                Customer.Text = "" : NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = "" : NCustomer = ""
        End If
        If Sum_Rec.Check(9) Then Ins_To_Flex2()
    End Sub
    Private Sub Customer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Same reverse pattern on ACC_B: an exact name match fills CCode, which then runs
        ' CCode_TextChanged.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & SqlText(Customer.Text) & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & SqlText(Customer.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString : CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Clear()
        End If
    End Sub

End Class
