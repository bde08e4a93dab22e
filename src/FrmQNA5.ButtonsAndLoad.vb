' Runs a voucher form whose line items live in the DG grid. Me_Load copies tNoInv, tCodeInv and
' T_UUID into NoInv, CodeInv and UUID, reads the document settings and fills the form. It then
' hooks change handlers onto text, combo, check and date controls, so user edits go through
' SomethingChanged. SomethingChanged raises IsChanged once and calls Majed, which sets button
' availability from Users_CheckL permissions, OpenHistory and whether related record numbers
' exist. Grid edits call SumNumbers to renumber rows and total column 3, the new, save and exit
' paths share the Ok and SExit flags, and printing stages the current record in a report database
' before handing a dataset to ClassReportA.
Partial Public Class FrmQNA5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control's Enabled state comes from a Users_CheckL permission index, and most controls
    ''' are also blocked while OpenHistory is true. The later checks override earlier ones: links to
    ''' related vouchers go off when their record number is empty, CmdMaster when NumQ is 0 and
    ''' CmdImage when NumRec is 0. Those lines must therefore stay after the permission lines.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        SPay.Enabled = Users_CheckL(50)
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(43) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(45) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        Cmd2.Enabled = Users_CheckL(0) And Not OpenHistory
        Cmd3.Enabled = Users_CheckL(0) And Not OpenHistory
        Cmd4.Enabled = Users_CheckL(0) And Not OpenHistory
        Cmd5.Enabled = Users_CheckL(0) And Not OpenHistory
        SP.Enabled = Users_CheckL(46)
        ' Save is possible only when something changed and NewEdit allows editing; otherwise it
        ' stays disabled.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        NumDoc.ReadOnly = Doc_Rec.Check(7)
        ' These three controls are set only when Users_CheckL(0) is false; otherwise they keep
        ' whatever state they already had.
        If Users_CheckL(0) = False Then
            Send.Enabled = Doc_Rec.Check(5)
            Audit.Enabled = Users_CheckL(46)
            FDate.Enabled = Not Doc_Rec.Check(8)
        End If
        ' TableType picks the caption for Label3; any value other than 0, 1 or 2 leaves the label
        ' unchanged.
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
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False

        ' Only a Tag whose Val is 0, such as the text Freeze, can reach the check that disables
        ' CmdNew; a numeric Tag skips it.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then CmdNew.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the total from scratch on every call, so it stays correct after inserts, deletes
    ''' and pastes. For example, rows of 2.5 and 4.25 give 0, then 2.5, then 6.75, each step rounded
    ''' to Users_Digits. Non-numeric cells add 0 because Val returns 0, and row headers are
    ''' renumbered from 1.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        SPaid.Text = 0
        If DG.RowCount > 0 Then
            For X = 0 To DG.RowCount - 1
                DG.Rows(X).HeaderCell.Value = (X + 1).ToString
                SPaid.Text = Math.Round(Val(SPaid.Text) + Val(DG(3, X).Value), Users_Digits)
            Next
        End If
    End Sub

    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' On an empty grid the row goes at index 0; otherwise it goes just below the current row.
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            ' The current row keeps its index, so the new row is at that index plus 1, and focus
            ' moves there in the same column.
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
        SumNumbers()
        SomethingChanged()

    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_Q3(DG, FDate)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Cut and paste retotal and mark the form changed only when the helper returns True.
        If Cmd_Cut_Q3(DG, FDate) Then
            SumNumbers()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_Q3(DG, True) Then
            SumNumbers()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        ' An empty grid has nothing to delete; after a confirmed delete the total is rebuilt and
        ' focus returns to the grid.
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SomethingChanged()
            SumNumbers()
            DG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Empties the four tables of Report.mdb in the Report folder beside the executable, then
    ''' refills them for this voucher only. ACC_Y is filled by the selected currency, ACC_A by
    ''' Code1, ACC_B by CCode, and ACC_K gets one row built from the form fields. On Error Resume
    ''' Next skips failing steps, so the report then shows whatever rows did get written.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From " & "ACC_A")
        dbTemp.Execute("Delete * From " & "ACC_B")
        dbTemp.Execute("Delete * From " & "ACC_K")
        dbTemp.Execute("Delete * From " & "ACC_Y")

        ' Single quotes are doubled so the typed value stays inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, Rs, 0)
        End If
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs, "Select * From [ACC_A]")
            Add_To_Other_File("ACC_A", 0, DS, Rs, 0)

        End If
        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs, "Select * From [ACC_B]")
            Add_To_Other_File("ACC_B", 0, DS, Rs, 0)
        End If

        ' Joins column 1 of every grid row with " - ", so rows A and B give "A - B".
        SAmount = ""
        For X = 0 To DG.RowCount - 1
            If SAmount = "" Then
                SAmount = DG(1, X).Value
            Else
                SAmount = SAmount & " - " & DG(1, X).Value
            End If
        Next

        ' The ACC_K row is written only when Open_Rec returns 0.
        If Open_Rec(dbTemp, Rs, "Select * From [ACC_K]") = 0 Then
            Rs.AddNew()
            Rs.Fields("UUID").Value = UUID
            Rs.Fields("Number").Value = NumRec
            Rs.Fields("NumB").Value = NumB.Text
            Rs.Fields("NumDoc").Value = NumDoc.Text
            Rs.Fields("Type").Value = SType.Text
            Rs.Fields("NoInv").Value = Doc_Rec.Shortcut1
            Rs.Fields("NoInvE").Value = Doc_Rec.Shortcut2
            Rs.Fields("FDate").Value = FDate.Value
            Rs.Fields("TDate").Value = TDate.Value
            Rs.Fields("PDate").Value = PDate.Text
            Rs.Fields("RDate").Value = RDate.Text
            Rs.Fields("EnDate").Value = EnDate.Text
            Rs.Fields("EmDate").Value = EmDate.Text
            Rs.Fields("Amount").Value = Val(Amount.Text)
            Rs.Fields("Money").Value = SMoney.Text
            Rs.Fields("SolM").Value = Val(SolM.Text)
            Rs.Fields("Code1").Value = Code1.Text
            Rs.Fields("Name1").Value = Name1.Text
            Rs.Fields("Code2").Value = Code2.Text
            Rs.Fields("Name2").Value = Name2.Text
            Rs.Fields("Code3").Value = Code3.Text
            Rs.Fields("Name3").Value = Name3.Text
            Rs.Fields("NumCode3").Value = tNumCode3
            Rs.Fields("NCustomer").Value = CodeInv
            Rs.Fields("CCode").Value = CCode.Text
            Rs.Fields("Customer").Value = Customer.Text
            Rs.Fields("Note").Value = Note.Text
            Rs.Fields("SNumInv").Value = SNumInv.Text
            Rs.Fields("SPay").Value = SPay.Text
            Rs.Fields("SPayE").Value = SPayE.Text

            Rs.Fields("SAmount").Value = SAmount
            Rs.Update()
        End If
        Rs.Close()
        dbTemp.Close()

        ' After the staging connection closes, ReportCon reads the four tables back into
        ' DataReportSet. That dataset is printed with report number 13 and then cleared for the
        ' next print.
        DS.Clear()
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_B]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_B")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_K")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        ReportCon.Close()
        ClassReportA.Print_Crystal(DataReportSet, 13, False)
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Ok starts at 1, so the form resets unless the Yes path's S_Save leaves it zero. Cancel
    ''' leaves before anything changes, and No resets without saving. Check_For_Edit is called for
    ''' the current record before NewEdit and UUID mark the form as a new voucher.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = 1
        If CmdSave.Enabled And Users_Check(0) Then
            Dim X = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            If X = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If X = vbYes Then S_Save()
        End If
        If Ok Then
            Check_For_Edit("ACC_K", NumRec, NewEdit, 0, FDate.Value, Tag, 2, 1, SPay.Text, 1)
            NewEdit = True
            UUID = ""
            NumDoc.Focus()
            ' The cursor is only set to wait inside the prompt branch, but it is reset to the
            ' default on every path below.
            Fill_Card(Not Doc_Rec.Check(1))
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' FrmQNA1 reads T_UUID only when it loads, so setting it after creating the form but before
    ''' Show still takes effect. Users_Check(10) chooses a modeless over a modal window.
    ''' </summary>
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim X As New FrmQNA1
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then X.Show(Me) Else X.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Cmd2 to Cmd5 repeat CmdMaster but pass NumRec2 to NumRec5 instead of this voucher's UUID.
    ''' </summary>
    Private Sub Cmd2_Click(sender As Object, e As EventArgs) Handles Cmd2.Click
        On Error Resume Next
        Dim X As New FrmQNA1
        T_UUID = NumRec2
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then X.Show(Me) Else X.ShowDialog(Me)
    End Sub

    Private Sub Cmd3_Click(sender As Object, e As EventArgs) Handles Cmd3.Click
        On Error Resume Next
        Dim X As New FrmQNA1
        T_UUID = NumRec3
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then X.Show(Me) Else X.ShowDialog(Me)
    End Sub

    Private Sub Cmd4_Click(sender As Object, e As EventArgs) Handles Cmd4.Click
        On Error Resume Next
        Dim X As New FrmQNA1
        T_UUID = NumRec4
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then X.Show(Me) Else X.ShowDialog(Me)
    End Sub

    Private Sub Cmd5_Click(sender As Object, e As EventArgs) Handles Cmd5.Click
        On Error Resume Next
        Dim X As New FrmQNA1
        T_UUID = NumRec5
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then X.Show(Me) Else X.ShowDialog(Me)
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' An unsaved voucher (NumRec 0) has no attachments to open. NoInv, the document number and
        ' the UUID are passed through tNoInv, tTPay and T_UUID before FrmDocA opens modally.
        If NumRec = 0 Then Exit Sub
        Dim T = New FrmDocA
        History_Check(59, NumDoc.Text, Doc_Rec.Shortcut1, Name1.Text & " - " & Amount.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumDoc.Text
        T_UUID = UUID
        T.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' With a pending save and Users_Check(3), Cancel returns without touching SExit, so a close
    ''' from FormClosing stays cancelled. No closes without saving, and Yes saves first and closes
    ''' only if Ok stays nonzero. Without a pending save the form closes at once.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim X = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion, STitle)
            If X = vbCancel Then Exit Sub
            Ok = 1
            Me.Cursor = Cursors.WaitCursor
            If X = vbYes Then S_Save()

            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = 1
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit starts at 0 so a cancelled prompt keeps the form open. Sub_Exit sets SExit before
        ' calling Close, so the re-entered FormClosing does not prompt again.
        SExit = 0
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only while their buttons are enabled, and F12 always goes through the
        ' exit path. Alt underlines the shortcut labels when Users_CheckL(0) allows it.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then  'سند جديد
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then   'تسجيل
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then   'الخروج
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label13.Font = New Font(Label13.Font, FontStyle.Underline)
            Label14.Font = New Font(Label14.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
        End If
    End Sub

    ''' <summary>
    ''' The IDs are copied before Read_Doc_Rec uses them. Change handlers are attached only after
    ''' Fill_Card and FillDataSetAndView, so loading the form does not trip them.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TVoucher(4)
        C_Labels()
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        Read_Doc_Rec(0, NoInv, CodeInv, Doc_Rec)
        Read_PartName(SPay, "ACC_K", "SPay")
        Read_Text(SType, "ACC_K", "Type")
        Read_Text(SNumInv, "ACC_K", "SNumInv")
        Read_Money(SMoney, LSolM)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        For Each B As Control In GetAllControls(Me.Controls)
            If TypeOf B Is TextBox Then
                AddHandler B.KeyPress, AddressOf Field_KeyPress
                AddHandler CType(B, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf B Is ComboBox Then
                AddHandler B.KeyPress, AddressOf Field_KeyPress
                AddHandler CType(B, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(B, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf B Is CheckBox Then
                AddHandler CType(B, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf B Is DateTimePicker Then
                AddHandler CType(B, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            ' An AccessibleName of K marks controls that also get the Field_KeyDown handler.
            If B.AccessibleName = "K" Then AddHandler B.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    ''' <summary>
    ''' A close that bypasses the exit button, such as the window's close box, first runs Sub_Exit.
    ''' The close is cancelled unless SExit ends up true.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_K", NumRec, NewEdit, 0, FDate.Value, Tag, 2, 1, SPay.Text, 1)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change after IsChanged was false calls Majed, so button states refresh
        ' once rather than on every keystroke.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged
        ' Changing the date re-evaluates Save directly: it is enabled only when Check_For_Quarter
        ' returns false and NewEdit is set.
        CmdSave.Enabled = Not Check_For_Quarter(FDate.Value) And NewEdit
        IsChanged = True
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM is kept in step with SMoney by index, so the matching entry's text is copied into
        ' SolM.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Zero, empty or non-numeric text becomes 1. The assignment raises this event again, but
        ' Val of 1 stops the loop.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

End Class
