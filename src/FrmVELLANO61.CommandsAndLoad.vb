' Runs the toolbar commands, keyboard shortcuts, loading and closing of an invoice form whose
' lines are held in grid DG1 and whose header fields are filled from account lookups. Me_Load
' copies the record keys that the caller put in tNoInv, tCodeInv and T_UUID into the form, reads
' Sum_Rec, fills the form, and only then wires change handlers. Every later edit goes through
' SomethingChanged, which sets IsChanged once. Child dialogs take their input from shared values
' such as T_UUID, tNoInv and tSolOther, set just before ShowDialog. Closing goes through Sub_Exit
' and Me_FormClosing, which use the SExit flag so the user is asked only once.
Imports System.Data.OleDb
Imports System.Math
Imports System.ComponentModel
Imports ACCOUNT.My
Imports System.Data.SqlClient
Imports System.Management

Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserts each row from the FrmExcelE grid into DG1, then recalculates both totals and marks
    ''' the form changed. Nothing happens unless the dialog returns Yes.
    ''' </summary>
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim frm As New FrmExcelE

        If frm.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor

            ' New rows go after the current row. With the current row at index 3 and two imported
            ' rows, the rows land at 4 and 5, so their order is kept.
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index

            For R = 0 To frm.DG.RowCount - 1

                If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else i += 1 : DG1.Rows.Insert(i)

                j = 0

                ' Source columns are consumed in order, and each goes to the next visible DG1
                ' column by DisplayIndex. With visible columns at display positions 0, 2 and 3,
                ' they get source columns 0, 1 and 2, and hidden columns are skipped.
                For k = 0 To DG1.ColumnCount - 1
                    For c = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(c).DisplayIndex = k And DG1.Columns(c).Visible Then
                            DG1(c, i).Value = frm.DG(j, R).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next
                Next

                ' Lets the form repaint between rows during a long import.
                Application.DoEvents()
            Next

            SumNumbers(1, False)
            SumNumbers(2, False)

            Cursor = Cursors.Default
            SomethingChanged()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid to the export dialog with ViewHide False and shows it modally.
    ''' </summary>
    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG1
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens FrmFixedE on a copy of Sum_Rec and, if PassGo is set, keeps the edited copy. It writes
    ''' each item back to ACC_T, then rebuilds the fields and resizes the grid.
    ''' </summary>
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Temp_Sum_Rec = Sum_Rec
        FrmFixedE.Tag = "G"

        ' T_NumRec is set before the dialog opens; FrmFixedE reads shared values like this one.
        T_NumRec = 128

        FrmFixedE.ShowDialog(Me)

        If PassGo Then
            Sum_Rec = Temp_Sum_Rec
            ' Count - 2 as the upper bound leaves the last ItemsSerial entry out of the update
            ' loop.
            Dim v As Integer = Sum_Rec.ItemsSerial.Count - 2

            For n As Integer = 0 To v
                ' Item n maps to the ACC_T row with Num = n + 114, so item 0 updates Num 114 and
                ' item 1 updates Num 115. NumDoc is stored as width*serial, and Note as the old
                ' text and the new text joined by a bar, with quotes doubled.
                UpDateData("ACC_T", "[NumDoc] = '" & Sum_Rec.ItemsWidth(n) & "*" & Sum_Rec.ItemsSerial(n) & "', [Note] = '" & Replace(Sum_Rec.OItemsText(n), "'", "''") & "|" & Replace(Sum_Rec.ItemsText(n), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & CStr(n + 114) & " And [NumK] = " & Sum_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next

            Get_Fields()
            DG_Size(1)
            ' Puts the focus back on the first row at the column CCell chooses.
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    ''' <summary>
    ''' Sorts the grid by column 0 ascending, then drops the leading rows whose first cell is blank
    ''' or Nothing. It stops at the first non-blank row, adds 50 empty rows, and recalculates the
    ''' first total.
    ''' </summary>
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next

        DG1.Sort(DG1.Columns(0), ListSortDirection.Ascending)
        Dim i As Integer

        For i = 0 To DG1.RowCount - 1
            ' Only row 0 is checked on each pass, because removing it moves the next row up. The
            ' loop bound is taken from the row count before any removal.
            If DG1(0, 0).Value = "" Or DG1(0, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) Else Exit For
        Next

        DG1.RowCount += 50
        SumNumbers(1, False)

        SomethingChanged()
    End Sub

    ''' <summary>
    ''' Loads the supplier account, the customer account, this invoice's Stock_F_G rows and ACC_Y
    ''' for the report. It fills the email and phone targets from the ACC_A row, or with empty text
    ''' when there is no row.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & UUID & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("EMail").ToString, "")
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString, "")}

        ' CodeInv 24 and 26 build a barcode from the seller, date, time and totals before printing
        ' report 291. CodeInv 23 and 25 print report 293, and any other code prints nothing.
        If CodeInv = 24 Or CodeInv = 26 Then
            Create_BarCode(Users_Title1, Users_VAT_No, "", "", "", Format(SDate.Value, "dd/MM/yyyy"), Now.ToString("HH:mm:ss"), NumInv.Text, SolNet.Text, Total.Text, Sum_Rec.VAT, MVAT.Text, True, True, QRCode.Text)

            ClassReportE.Print_Crystal(DS, 291, True)
            DS.Clear()
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            ClassReportE.Print_Crystal(DS, 293, True)
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Asks to save pending edits before starting a new record. Cancel aborts, Yes saves, No
    ''' discards.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        ' T_NumRec is reused here to hold the message box answer.
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbQuestion Or vbYesNoCancel, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If

        ' Ok is set True above and read after S_Save returns, so the form is reset only while Ok
        ' is still True.
        If Ok Then
            ' Runs Check_For_Edit with the current record's values before NewEdit and UUID are
            ' cleared for the new record.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Sum_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    ''' <summary>
    ''' Sends the current UUID to FrmQNE1. When Users_Check(10) is set it opens without blocking
    ''' this form; otherwise it opens as a modal dialog.
    ''' </summary>
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim frm As New FrmQNE1

        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Needs a saved record (NumRec not 0). It logs a history entry and passes the invoice keys and
    ''' the SolOther value to FrmSME06 through shared values.
    ''' </summary>
    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        If NumRec = 0 Then Exit Sub
        Dim frm As New FrmSME06

        History_Check(131, NumInv.Text, Sum_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = LNumInv
        frm.STable = "Stock_F"
        frm.TNew_Edit = NewEdit
        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)
        frm.ShowDialog(Me)
        ' Reads back the value the dialog may have changed in tSolOther.
        SolOther.Text = tSolOther
    End Sub

    ''' <summary>
    ''' Works like CmdExp_Click for FrmSME07, but also passes the currency, the SolM value and the
    ''' RMoney10 state (through Tag).
    ''' </summary>
    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Exit Sub
        Dim frm As New FrmSME07

        History_Check(139, NumInv.Text, Sum_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = NumInv.Text
        frm.STable = "Stock_F"
        frm.Tag = RMoney10.Checked
        frm.TNew_Edit = NewEdit
        tMoney = SMoney.Text
        tSolM = Val(SolM.Text)
        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)
        frm.ShowDialog(Me)
        SolOther.Text = tSolOther
    End Sub

    ''' <summary>
    ''' Saves first when there are unsaved edits, then opens the payment dialog that matches TPay.
    ''' After a successful save in the dialog it reloads SolPay from Stock_F and recomputes Balance.
    ''' </summary>
    Private Sub CmdPart_Click(sender As Object, e As EventArgs) Handles CmdPart.Click
        Ok = True
        If CmdSave.Enabled Then S_Save(False)
        If Ok Then
            Temp_Sum_Rec = Sum_Rec
            Ok = False
            T_UUID = UUID
            tNoInv = NoInv
            tCodeInv = CodeInv

            ' Only TPay indexes 2 and 3 open a dialog; any other index leaves Ok False, so nothing
            ' is reloaded.
            If TPay.SelectedIndex = 2 Then
                Dim frm As New FrmSME09
                frm.NewEdit = NewEdit
                frm.ShowDialog(Me)
                Ok = frm.IsSave
            ElseIf TPay.SelectedIndex = 3 Then
                Dim frm As New FrmSME10
                frm.NewEdit = NewEdit
                frm.ShowDialog(Me)
                Ok = frm.IsSave
            End If

            If Ok Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
                    ' Balance is SolNet minus SolPay, rounded to Users_Digits places; for example,
                    ' 250.5 minus 100.25 gives 150.25.
                    Balance.Text = Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
                End If
                DS.Clear()
                ' IsChanged is cleared before Majed is called, so the next edit passes through
                ' SomethingChanged again.
                IsChanged = False
                Majed()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs a saved record. It logs a history entry and passes the invoice keys to FrmDocE through
    ''' shared values.
    ''' </summary>
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim frm As New FrmDocE

        History_Check(122, NumInv.Text, Sum_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID

        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Asks whether to save unsaved edits only when saving is enabled and Users_Check(3) is set.
    ''' Cancel keeps the form open; No closes without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim o As Integer = MsgBox(LMessage(17), vbQuestion Or vbYesNoCancel, STitle)
            If o = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If o = vbYes Then S_Save(False)
            Cursor = Cursors.Default
            ' SExit records whether closing may go ahead, so Me_FormClosing does not ask a second
            ' time when Close runs.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared first so that a failed save or a Cancel keeps the form open.
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' A right click shows the Others1 text of this invoice's Stock_H row, if there is one.
    ''' </summary>
    Private Sub CmdExport_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CmdExport.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Right Then
            ' The H_UUID <> '' test keeps an unsaved invoice with an empty UUID from matching
            ' blank rows.
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & UUID & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then MessageBox.Show(DS.Tables("Stock_H").Rows(0).Item("Others1").ToString, STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Writes the EncodedInvoice text of this invoice's Stock_H row to the XML file the user picks.
    ''' An empty file name skips the write.
    ''' </summary>
    Private Sub CmdExport_Click(sender As Object, e As EventArgs) Handles CmdExport.Click
        On Error Resume Next
        FrmMain.SaveFileDialog1.Filter = "*.xml|*.xml"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.ShowDialog()
        If FrmMain.SaveFileDialog1.FileName <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & UUID & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then SaveDataToTxtFile(FrmMain.SaveFileDialog1.FileName, DS.Tables("Stock_H").Rows(0).Item("EncodedInvoice").ToString)
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Uploading is allowed only for invoices of the user's own part. A date other than today needs
    ''' confirmation. On success the record is reloaded through Check_For_Edit and Fill_Card(False).
    ''' </summary>
    Private Sub CmdUpLoad_Click(sender As Object, e As EventArgs) Handles CmdUpLoad.Click
        If TPayE.Text <> Users_PartName Then
            MsgBox("You Cannot Export Invoice From Another Part", vbExclamation, STitle)
            Exit Sub
        End If

        If SDate.Value <> Now.Date Then
            If MsgBox("Notice ! You Are Trying To Export Invoice With Different Date Than Export Date, Are you Sure ?", vbQuestion + vbYesNo, STitle) <> vbYes Then Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        If UpLoad_Invoice(UUID) Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
            Fill_Card(False)
            Cursor = Cursors.Default
            MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' F1 edits a copy of Sum_Rec in FrmSME12 and refreshes the grid. F10 saves, F9 starts a new
    ''' record, F11 finds the next match of SFind, F12 exits, and Alt underlines the labels when
    ''' Users_CheckL(0) is set.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim frm As New FrmSME12
            Temp_Sum_Rec = Sum_Rec
            frm.SType = 6
            frm.ShowDialog(Me)
            Sum_Rec = Temp_Sum_Rec
            Ins_To_Flex2()
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG1.CurrentCell IsNot Nothing Then
            ' The search starts one column right of the current cell and moves forward through the
            ' rows, skipping hidden columns. It does not wrap back to the top.
            Dim C As Integer = DG1.CurrentCell.ColumnIndex + 1
            For R As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                ' The inner loop continues from the column where the last search left off, so the
                ' first row is searched only to the right of the current cell.
                For C = C To DG1.ColumnCount - 1
                    If Not DG1.Columns(C).Visible Then Continue For
                    Ok = InStr(DG1.Rows(R).Cells(C).FormattedValue, SFind) <> 0
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(R).Cells(C)
                        DG1.Rows(R).Cells(C).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                ' Every row after the first is searched from column 0.
                C = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

    ''' <summary>
    ''' The caller must set tNoInv, tCodeInv and T_UUID before opening the form. dano starts False,
    ''' so the option handlers below do nothing during loading.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dano = False
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""

        ' Sum_Rec is read before the lookups and before Fill_Card, so the settings for this
        ' invoice type are in place when they run.
        Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec)
        Auto_Size()

        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)

        Read_ContNoInv(ArNoInvContract, ContType, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)

        Read_Money(SMoney, LSolM)

        Fill_Card(True)

        FillDataSetAndView()
        ShowPosition()

        ' The change handlers are added after the form has been filled, so loading itself does not
        ' call SomethingChanged through them. Each TextBox, ComboBox, CheckBox and DateTimePicker
        ' found by GetAllControls reports its changes.
        For Each ctr As Control In GetAllControls(Me.Controls)
            If TypeOf ctr Is TextBox Then
                AddHandler CType(ctr, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctr, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctr Is ComboBox Then
                AddHandler CType(ctr, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctr, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctr, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctr Is CheckBox Then
                AddHandler CType(ctr, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctr Is DateTimePicker Then
                AddHandler CType(ctr, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If

            ' Only controls whose AccessibleName is K get the shared Field_KeyDown handler.
            If ctr.AccessibleName = "K" Then AddHandler ctr.KeyDown, AddressOf Field_KeyDown
        Next ctr
    End Sub

    ''' <summary>
    ''' If the form is closed by any route other than Sub_Exit, it runs Sub_Exit first, and the
    ''' close is cancelled unless SExit was set. After an allowed close, Check_For_Edit runs for the
    ''' record.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
    End Sub

    ''' <summary>
    ''' Calls Majed only on the first change after IsChanged was cleared; later changes do nothing.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Saving stays enabled only for a record in edit mode (NewEdit) whose date passes
    ''' Check_For_Quarter.
    ''' </summary>
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub

    ''' <summary>
    ''' Recomputes every row through Collect_Numbers with the Audit state and the inverse of
    ''' TSaleE2, then both totals. It does nothing while dano is False.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If dano Then
            For n As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, n, Not TSaleE2.Checked, False, 5)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub TSaleE1_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE1.CheckedChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' Resizes the grid and calls Majed before recomputing the rows, so Collect_Numbers runs on the
    ''' new layout.
    ''' </summary>
    Private Sub TSaleE2_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE2.CheckedChanged
        If dano Then
            DG_Size(1)
            Majed()
            For n As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, n, Not TSaleE2.Checked, False, 5)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' Finds the active ACC_A account by code and fills the name, discount and, if set, the
    ''' salesman and customer code. TPay is filled only when Sum_Rec.Check(5) is set. An unknown or
    ''' empty code clears the name and NumCode.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                ' DatabaseType 1 compares NoName with a bare boolean; other databases compare it
                ' with the text 'False'.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                If Sum_Rec.Check(5) Then TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                Discount.Text = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                ' Setting CCode here fires CCode_TextChanged, which loads the customer as well.
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
                ' The codes CodeD and Sum_Rec.Code4 set SolD to 0.
                If SCode.Text = CodeD Or SCode.Text = Sum_Rec.Code4 Then
                    SolD.Text = 0
                End If
            Else
                SName.Text = ""
                NumCode = ""
            End If

            DS.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        If Sum_Rec.Check(9) Then Ins_To_Flex2()
    End Sub

    ''' <summary>
    ''' Looks up by name only while SCode is empty. Writing SCode then fires SCode_TextChanged,
    ''' which rewrites SName; because SCode is no longer empty, this handler does not query again.
    ''' </summary>
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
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
    ''' Finds the active ACC_B customer by code, fills the customer name and NCustomer, and clears
    ''' both when the code is empty or unknown.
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
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' The customer's RMoney code fills SCode only when no account is resolved yet
                ' (NumCode empty), so a chosen account is not overwritten.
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
        If Sum_Rec.Check(9) Then Ins_To_Flex2()
    End Sub

    ''' <summary>
    ''' Works like SName_TextChanged for customers. It queries by name only while CCode is empty,
    ''' and filling CCode triggers the code lookup.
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
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If

            DS.Clear()
        End If
    End Sub
End Class
