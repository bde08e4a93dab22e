' Drives the voucher form's command buttons, grid editing, printing and opening and closing. Majed
' sets which commands are enabled from user permissions, document settings and the loaded record.
' SumNumbers keeps SPaid equal to the total of the grid's amount column. The shared flags
' IsChanged, NewEdit, Ok and SExit link the parts: SomethingChanged sets IsChanged once and
' refreshes the buttons, and Sub_Exit and FormClosing use SExit to decide whether the form may
' close. Me_Load copies the module-level tNoInv, tCodeInv and T_UUID into the form, and later
' handlers rely on those values. Other forms are given their record by setting T_UUID before they
' are shown.
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection

Partial Public Class FrmQNE5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes Enabled and ReadOnly for the commands. With On Error Resume Next, a failing
    ''' lookup leaves that control as it was and the next line still runs. The checks after the
    ''' permission block only ever disable, so they override the permission-based values set first.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        SPay.Enabled = Users_CheckL(50)
        ' Ends up as just Not OpenHistory. It is cleared further down when NumRec is zero.
        CmdImage.Enabled = True And Not OpenHistory

        CmdNew.Enabled = Users_CheckL(43) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(45) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        Cmd2.Enabled = Users_CheckL(0) And Not OpenHistory
        Cmd3.Enabled = Users_CheckL(0) And Not OpenHistory
        Cmd4.Enabled = Users_CheckL(0) And Not OpenHistory
        Cmd5.Enabled = Users_CheckL(0) And Not OpenHistory
        SP.Enabled = Users_CheckL(46)

        ' Save is available only after an edit, and then only when NewEdit is set.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        NumDoc.ReadOnly = Doc_Rec.Check(7)
        ' Send, Audit and FDate follow the document settings only for users without right 0. For
        ' other users they keep their current state.
        If Users_CheckL(0) = False Then
            Send.Enabled = Doc_Rec.Check(5)
            Audit.Enabled = Users_CheckL(46)
            FDate.Enabled = Doc_Rec.Check(8) = False
        End If
        ' TableType picks the caption for Label3. Any value other than 0, 1 or 2 leaves the
        ' caption unchanged.
        If Doc_Rec.TableType = 0 Then
            Label3.Text = TVoucher04(6) & " : "
        ElseIf Doc_Rec.TableType = 1 Then
            Label3.Text = TVoucher04(62) & " : "
        ElseIf Doc_Rec.TableType = 2 Then
            Label3.Text = TVoucher04(63) & " : "
        End If
        MoveAC.Enabled = Users_CheckL(153)


        If NumRec2 = "" Then Cmd2.Enabled = False
        If NumRec3 = "" Then Cmd3.Enabled = False
        If NumRec4 = "" Then Cmd4.Enabled = False
        If NumRec5 = "" Then Cmd5.Enabled = False


        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If
        If NumRec = 0 Then
            CmdImage.Enabled = False
        End If
        ' Val("Freeze") is 0, so the inner test is reached. A nonzero numeric Tag skips it.
        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then CmdNew.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Numbers each row header from 1 and adds column 3 into SPaid, then rounds to Users_Digits.
    ''' Val turns blank or non-numeric cells into 0, so cells 10.5, blank and 4.25 give 14.75. With
    ''' no rows, SPaid stays 0.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        SPaid.Text = 0
        If DG.RowCount > 0 Then
            For I = 0 To DG.RowCount - 1
                DG.Rows(I).HeaderCell.Value = (I + 1).ToString
                ' The running total is kept in the text box itself, so each step converts it back
                ' through Val.
                SPaid.Text = Val(SPaid.Text) + Val(DG.Item(3, I).Value)
            Next
            SPaid.Text = Math.Round(Val(SPaid.Text), Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' Adds a blank row below the current one, or as row 0 when the grid is empty. It then
    ''' refreshes the total and marks the form changed.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            ' Inserting below the current row does not shift it, so this keeps the same row and
            ' column current.
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(DG.CurrentCell.ColumnIndex)
        End If
        SumNumbers()
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_Q3(DG, FDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' The cut and paste helpers return True only when they changed the grid. Only then are the
        ' total and the change flag refreshed. Copy leaves the grid alone.
        If Cmd_Cut_Q3(DG, FDate) Then
            SumNumbers()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_Q3(DG, True) Then
            SumNumbers()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' An empty grid has no current row to remove. Otherwise the current row is deleted only
        ' after a Yes to the confirmation.
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = vbYes Then

            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
            SumNumbers()
            DG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds the report data. It empties the four tables in Report.mdb, copies the matching
    ''' currency, account and customer rows from the main data, and writes one ACC_K row from the
    ''' form fields. It then loads all four tables into DataReportSet and hands that set to
    ''' Print_Crystal. Under On Error Resume Next, a failing step is skipped and printing carries
    ''' on.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim Rs1 As New ADODB.Recordset
        Dim I As Integer
        ' An ADO State of 1 means the connection is open. It is closed first so it can be reopened
        ' on the report file.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "", -1)

        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From ACC_B")
        dbTemp.Execute("Delete * From ACC_K")
        dbTemp.Execute("Delete * From ACC_Y")

        ' Single quotes in the filter value are doubled so they stay inside the SQL string
        ' literal.
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs1, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, Rs1, 0)
        End If
        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs1, "Select * From [ACC_A]")
            Add_To_Other_File("ACC_A", 0, DS, Rs1, 0)
        End If
        Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs1, "Select * From [ACC_B]")
            Add_To_Other_File("ACC_B", 0, DS, Rs1, 0)
        End If
        SAmount = ""

        ' Joins column 1 of every row with " - ". Rows "A", "B" and "C" give "A - B - C". With no
        ' rows, SAmount stays empty.
        For I = 0 To DG.RowCount - 1
            If SAmount = "" Then
                SAmount = DG.Item(1, I).Value
            Else
                SAmount = SAmount & " - " & DG.Item(1, I).Value
            End If
        Next I

        ' The header row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, Rs1, "Select * From [ACC_K]") = 0 Then
            Rs1.AddNew()

            Rs1.Fields("UUID").Value = UUID
            Rs1.Fields("Number").Value = NumRec
            Rs1.Fields("NumB").Value = NumB.Text
            Rs1.Fields("NumDoc").Value = NumDoc.Text
            Rs1.Fields("Type").Value = SType.Text
            Rs1.Fields("NoInv").Value = Doc_Rec.Shortcut1
            Rs1.Fields("NoInvE").Value = Doc_Rec.Shortcut2
            Rs1.Fields("FDate").Value = FDate.Value
            Rs1.Fields("TDate").Value = TDate.Value
            Rs1.Fields("PDate").Value = PDate.Text
            Rs1.Fields("RDate").Value = RDate.Text
            Rs1.Fields("EnDate").Value = EnDate.Text
            Rs1.Fields("EmDate").Value = EmDate.Text
            Rs1.Fields("Amount").Value = Val(Amount.Text)
            Rs1.Fields("Money").Value = SMoney.Text
            Rs1.Fields("SolM").Value = Val(SolM.Text)
            Rs1.Fields("Code1").Value = Code1.Text
            Rs1.Fields("Name1").Value = Name1.Text
            Rs1.Fields("Code2").Value = Code2.Text
            Rs1.Fields("Name2").Value = Name2.Text
            Rs1.Fields("Code3").Value = Code3.Text
            Rs1.Fields("Name3").Value = Name3.Text
            Rs1.Fields("NumCode3").Value = tNumCode3
            Rs1.Fields("NCustomer").Value = CodeInv
            Rs1.Fields("CCode").Value = CCode.Text
            Rs1.Fields("Customer").Value = Customer.Text
            Rs1.Fields("Note").Value = Note.Text
            Rs1.Fields("SNumInv").Value = SNumInv.Text
            Rs1.Fields("SPay").Value = SPay.Text
            Rs1.Fields("SPayE").Value = SPayE.Text
            Rs1.Fields("SAmount").Value = SAmount

            Rs1.Update()
        End If

        Rs1.Close()
        dbTemp.Close()
        ' DS is shared, so its tables are emptied here.
        DS.Clear()
        ReportCon.Open()

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_B]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_B")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_K]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_K")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_Y]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")


        ReportCon.Close()
        ClassReportE.Print_Crystal(DataReportSet, 213, False)
        ' Fill appends to existing tables, so the set is cleared to keep the next print from
        ' repeating these rows.
        DataReportSet.Clear()

    End Sub

    ''' <summary>
    ''' Starts a new record. If a save is pending and right 0 allows it, the user is asked first:
    ''' Cancel aborts and Yes saves. Ok starts as True, so the reset goes ahead unless S_Save, run
    ''' on Yes, leaves it False.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(18), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If Answer = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then Call S_Save()
        End If
        If Ok Then
            ' Releases the record being left, then switches to new mode with an empty UUID before
            ' Fill_Card refills the card.
            Call Check_For_Edit("ACC_K", NumRec, NewEdit, False, FDate.Value, Me.Tag, 2, True, SPay.Text, True)
            NewEdit = True
            UUID = ""
            NumDoc.Focus()
            Call Fill_Card(Not Doc_Rec.Check(1))
        End If
        ' Runs on every path past the prompt, so the wait cursor set above is always restored.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    ''' <summary>
    ''' Passes the current UUID to FrmQNE1 through T_UUID and sets New_Edit(10) from right 22. Right
    ''' 10 chooses between a modeless window and a modal dialog, both owned by this form.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Add_Form As New FrmQNE1
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Add_Form.Show(Me)
        Else
            Add_Form.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same as CmdMaster, but passes NumRec2 and shows the form without an owner. Cmd3 to Cmd5
    ''' repeat this with NumRec3 to NumRec5. Majed disables each button whose value is empty.
    ''' </summary>
    Private Sub Cmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd2.Click
        On Error Resume Next
        Dim Add_Form As New FrmQNE1
        T_UUID = NumRec2
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Add_Form.Show()
        Else
            Add_Form.ShowDialog()
        End If
    End Sub

    Private Sub Cmd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd3.Click
        On Error Resume Next
        Dim Add_Form As New FrmQNE1
        T_UUID = NumRec3
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Add_Form.Show()
        Else
            Add_Form.ShowDialog()
        End If
    End Sub

    Private Sub Cmd4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd4.Click
        On Error Resume Next
        Dim Add_Form As New FrmQNE1
        T_UUID = NumRec4
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Add_Form.Show()
        Else
            Add_Form.ShowDialog()
        End If
    End Sub

    Private Sub Cmd5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd5.Click
        On Error Resume Next
        Dim Add_Form As New FrmQNE1
        T_UUID = NumRec5
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Add_Form.Show()
        Else
            Add_Form.ShowDialog()
        End If
    End Sub

    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        ' Only a saved record, with NumRec nonzero, has documents. The call is logged through
        ' History_Check(59, ...) with a description such as "Name - 100 USD". The record keys are
        ' then passed in the t-variables before the modal FrmDocE opens.
        If NumRec <> 0 Then
            Dim FrmImage As New FrmDocE
            History_Check(59, NumDoc.Text, Doc_Rec.Shortcut2, Name1.Text & " - " & Amount.Text & " " & SMoney.Text)
            tNoInv = NoInv
            tTPay = NumDoc.Text
            T_UUID = UUID
            FrmImage.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, asking to save first when Save is enabled and right 3 is held. Cancel
    ''' returns without touching SExit, so a close already in progress is cancelled. Otherwise SExit
    ''' records whether closing may continue.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then Call S_Save()
            Me.Cursor = Cursors.Default
            ' SExit is set before Me.Close, so the FormClosing that follows does not prompt a
            ' second time.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Clears SExit so that Sub_Exit, and not an earlier value, decides the outcome.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 fire only while their buttons are enabled, so the shortcuts keep the same
        ' rules as the buttons. For users with right 0, Alt underlines five labels.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New Font(Label2.Font, Drawing.FontStyle.Underline)
            Label13.Font = New Font(Label13.Font, Drawing.FontStyle.Underline)
            Label14.Font = New Font(Label14.Font, Drawing.FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, Drawing.FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, Drawing.FontStyle.Underline)
        End If
    End Sub

    ''' <summary>
    ''' The order matters: captions and document settings are read, then lists, currency, card and
    ''' grid are filled, and only after that are the change handlers attached.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_TVoucher(4)
        Call C_Labels()
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        Call Read_Doc_Rec(0, NoInv, CodeInv, Doc_Rec)

        Call Read_PartName(SPay, "ACC_K", "SPay")

        Call Read_Text(SType, "ACC_K", "Type")
        Call Read_Text(SNumInv, "ACC_K", "SNumInv")

        Call Read_Money(SMoney, LSolM)

        Call Fill_Card(True)
        Call FillDataSetAndView()
        Call ShowPosition()
        ' Handlers are added after loading, so filling the controls does not mark the form
        ' changed. Controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf (ctrl) Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (ctrl) Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, Sub(a, b) SomethingChanged()
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (ctrl) Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (ctrl) Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, Sub(a, b) SomethingChanged()
            End If
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not come through Sub_Exit, such as the window's close box, runs the
        ' save prompt here. The close is cancelled unless SExit ends True, and the record is
        ' released only when the form really closes.
        If SExit = False Then Call Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Call Check_For_Edit("ACC_K", NumRec, NewEdit, False, FDate.Value, Me.Tag, 2, True, SPay.Text, True)
    End Sub

    ''' <summary>
    ''' Only the first change refreshes the buttons. Later changes do nothing until IsChanged is set
    ''' back to False.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Call Majed()
        End If
    End Sub

    Private Sub FDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FDate.ValueChanged
        ' Save stays off while Check_For_Quarter reports the date as True, and off outside
        ' NewEdit. This sets IsChanged directly without calling Majed.
        CmdSave.Enabled = (Check_For_Quarter(FDate.Value) = False) And NewEdit
        IsChanged = True
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM runs parallel to SMoney, so the same index gives the currency's rate, which is
        ' copied into SolM.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' A zero, blank or non-numeric rate becomes 1. The TextChanged this raises ends at once
        ' because Val("1") is not 0.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

End Class
