' Handles the buttons, shortcut keys and live field updates of a form whose entry is kept in
' ACC_D. Printing rebuilds four tables in the report database from the form's fields, reads them
' back into DataReportSet and passes that to ClassReportA. New, Exit and form closing share one
' pattern: prompt, optionally save, and then either go on or stop, coordinated through Ok, SExit,
' S_Save and Check_For_Edit. Account code boxes look their code up in ACC_A through the shared DS
' table, and amount boxes rewrite their words labels and the Advance remainder as they change.
' Me_Load copies the values handed over in tNoInv, tCodeInv and T_UUID, fills the lists and then
' attaches change and key handlers to the input controls.
Imports ADODB

Partial Public Class FrmQNA3
    Inherits Form

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' A failing step before the report is read stops the print with a message, so no report
        ' prints with stale or missing rows.
        On Error Resume Next
        Dim Rec As New Recordset

        ' State 1 is the ADODB open state, so an already open dbTemp is closed before Open is
        ' called on it again.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' Emptying all four report tables first means the report holds only this entry's rows, not
        ' rows left from an earlier print.
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From ACC_D")
        dbTemp.Execute("Delete * From ACC_E")
        dbTemp.Execute("Delete * From Stock_D")

        ' Only ACC_Y rows whose Money equals the selected currency text are copied. A quote in
        ' that text is doubled so the SQL literal stays closed; for example, O'X becomes O''X.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rec, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, Rec, 0)
        End If

        ' Each of the three tables below gets exactly one new row, and only when Open_Rec returns
        ' 0. Any other return value skips that table's row.
        If Open_Rec(dbTemp, Rec, "Select * From [ACC_D]") = 0 Then
            With Rec
                .AddNew()
                .Fields("Number").Value = NumRec
                .Fields("Date").Value = SDate.Value
                .Fields("NumB").Value = NumB.Text
                .Fields("NumRec").Value = SNumRec.Text
                .Fields("Code").Value = CodeInv
                .Fields("NoInv").Value = NoInv
                .Fields("NoInvE").Value = Cash_Rec.Shortcut2
                ' Val turns empty or non-numeric text into 0 instead of failing, so an empty
                ' Amount or SolM is stored as 0.
                .Fields("Maden").Value = Val(Amount.Text)
                .Fields("Money").Value = SMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("NumCodeD").Value = NumCodeD
                .Fields("CodeD").Value = CodeD.Text
                .Fields("NameD").Value = NameD.Text
                .Fields("Note").Value = Notes.Text
                .Fields("UserName").Value = Users_UserName
                .Fields("UUID").Value = UUID

                .Update()
            End With
        End If
        If Open_Rec(dbTemp, Rec, "Select * From [ACC_E]") = 0 Then
            With Rec
                .AddNew()
                .Fields("Num").Value = 1
                .Fields("E_UUID").Value = UUID
                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)
                .Fields("Code").Value = SCode.Text
                .Fields("Name").Value = SName.Text
                .Fields("Maden").Value = Val(Amount.Text)
                .Fields("Note").Value = Note.Text
                .Fields("CCode").Value = CCode.Text
                .Fields("Customer").Value = Customer.Text
                .Fields("Date").Value = SDate.Value

                .Update()
            End With
        End If
        ' UPrice 0 with CodeA 'AA' is the same pair Me_Load filters Stock_D on when filling
        ' D_Money. SolM stores the selected index of D_SolM, not its text, which is -1 when
        ' nothing is selected.
        If Open_Rec(dbTemp, Rec, "Select * From [Stock_D]") = 0 Then
            With Rec
                .AddNew()
                .Fields("UPrice").Value = 0
                .Fields("NumInv").Value = UUID
                .Fields("CodeA").Value = "AA"
                .Fields("CodeB").Value = D_CodeB.Text
                .Fields("Date").Value = D_Date.Value
                .Fields("Money").Value = D_Money.Text
                .Fields("SolM").Value = D_SolM.SelectedIndex

                .Update()
            End With
        End If
        ' Err is read before the Close calls, so the reported error comes from the writing steps
        ' above. An error raised by Close itself is not reported.
        Dim ErrNum As Integer = Err.Number
        Dim ErrText As String = Err.Description
        Rec.Close()
        dbTemp.Close()

        ' DS is shared with the code lookups below, so clearing it here keeps the ACC_Y rows from
        ' lingering in it.
        DS.Clear()

        If ErrNum <> 0 Then
            MsgBox(ErrText, MsgBoxStyle.Critical, STitle)
            Exit Sub
        End If

        ' The four tables are read back through ReportCon into DataReportSet, one DataTable each,
        ' under the same names.
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_D]", ReportCon)    'Creating DataAdapter instance
        DataReportAdapter.Fill(DataReportSet, "ACC_D")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E]", ReportCon)    'Creating DataAdapter instance
        DataReportAdapter.Fill(DataReportSet, "ACC_E")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y]", ReportCon)    'Creating DataAdapter instance
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM Stock_D", ReportCon)    'Creating DataAdapter instance
        DataReportAdapter.Fill(DataReportSet, "Stock_D")
        ReportCon.Close()

        ' CodeInv picks the layout number passed to Print_Crystal: 10 when it is 4, and 11
        ' otherwise. DataReportSet is cleared after each print so the next Fill does not add to
        ' these rows.
        If CodeInv = 4 Then
            ClassReportA.Print_Crystal(DataReportSet, 10, False)
            DataReportSet.Clear()
        Else
            ClassReportA.Print_Crystal(DataReportSet, 11, False)
            DataReportSet.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Dim T As Integer

        ' Ok starts True so a new entry begins when no prompt is shown. When Yes runs S_Save, Ok
        ' as it stands afterwards decides whether the new entry begins.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' Combining the AbortRetryIgnore (2) and OkCancel (1) flags gives 3, the Yes/No/Cancel
            ' button set. Cancel leaves the form untouched, Yes saves first, and No goes on
            ' without saving.
            T = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, STitle)
            If T = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor
            If T = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            ' Check_For_Edit gets NumRec and NewEdit before they are reset below, so it works on
            ' the entry being left, not the new one.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 1, True, NameD.Text, True)
            NewEdit = True
            UUID = ""
            SNumRec.Focus()

            Fill_Card(Not Cash_Rec.Check(1))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQNA1

        ' UUID reaches FrmQNA1 through the shared T_UUID, the same way Me_Load receives its own
        ' UUID. Users_Check(10) decides whether that form opens modeless or modal.
        T_UUID = UUID
        GSearch(8) = ""

        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub

        Dim DocA As New FrmDocA

        History_Check(58, SNumRec.Text, Cash_Rec.Shortcut1, SName.Text & " - " & Amount.Text & " " & SMoney.Text)

        ' tNoInv, tTPay and T_UUID are set before ShowDialog so the dialog can pick them up while
        ' loading, as Me_Load here does with tNoInv and T_UUID.
        tNoInv = NoInv
        tTPay = SNumRec.Text

        T_UUID = UUID

        DocA.ShowDialog(Me)
    End Sub

    Private Sub Sub_Exit()
        Dim T As Integer

        ' This is the same Yes/No/Cancel prompt as in CmdNew_Click. Cancel returns with SExit
        ' unchanged, so a close in progress is then cancelled by Me_FormClosing.
        If CmdSave.Enabled And Users_Check(3) Then
            T = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, STitle)
            If T = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            Ok = True
            Cursor = Cursors.WaitCursor
            If T = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default

            ' SExit takes Ok, so the Close below, which enters Me_FormClosing again, is let
            ' through. A False Ok keeps the form open.
            SExit = Ok
            If Ok Then Close()
        Else
            ' When saving is disabled or Users_Check(3) is False, no prompt is shown and the form
            ' closes at once.
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so Sub_Exit decides afresh whether this close goes ahead.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only while their buttons are enabled, so the shortcuts follow the same
        ' state as the buttons. F12 always goes through Exit.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu Then
            If Users_CheckL(0) Then
                Label2.Font = New Font(Label2.Font, FontStyle.Underline)
                Label7.Font = New Font(Label7.Font, FontStyle.Underline)
                Label24.Font = New Font(Label24.Font, FontStyle.Underline)
                Label15.Font = New Font(Label15.Font, FontStyle.Underline)
                Label17.Font = New Font(Label17.Font, FontStyle.Underline)
                Label20.Font = New Font(Label20.Font, FontStyle.Underline)
                Label21.Font = New Font(Label21.Font, FontStyle.Underline)
                Label18.Font = New Font(Label18.Font, FontStyle.Underline)
                Label22.Font = New Font(Label22.Font, FontStyle.Underline)
                Label25.Font = New Font(Label25.Font, FontStyle.Underline)
                Label28.Font = New Font(Label28.Font, FontStyle.Underline)
            End If
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TVoucher(3)
        C_Labels()
        dano = False

        ' The handed-over values are copied before Read_Cash_Rec, which is given NoInv and
        ' CodeInv.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        Read_MOfPay(D_SolM)
        Read_Cash_Rec(0, NoInv, CodeInv, Cash_Rec)
        Read_PartName(NameD, "ACC_D", "NameD")
        Read_Text(RMoney, "ACC_E", "RMoney")

        Read_Text_Where(D_Money, "Stock_D", "Money", " Where [UPrice] = 0 And [CodeA] = 'AA'")

        Read_Money(SMoney, LSolM)

        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Handlers are attached last, after the form is filled, so values loaded into the controls
        ' above do not reach SomethingChanged through them.
        For Each Ctrl As Control In GetAllControls(Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler CType(Ctrl, TextBox).KeyPress, AddressOf Module08.Field_KeyPress
                AddHandler CType(Ctrl, TextBox).TextChanged, New EventHandler(AddressOf SomethingChanged)
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler CType(Ctrl, ComboBox).KeyPress, AddressOf Module08.Field_KeyPress
                AddHandler CType(Ctrl, ComboBox).TextChanged, New EventHandler(AddressOf SomethingChanged)
                AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, New EventHandler(AddressOf SomethingChanged)
            ElseIf TypeOf Ctrl Is CheckBox Then
                AddHandler CType(Ctrl, CheckBox).CheckedChanged, New EventHandler(AddressOf SomethingChanged)
            ElseIf TypeOf Ctrl Is DateTimePicker Then
                AddHandler CType(Ctrl, DateTimePicker).ValueChanged, New EventHandler(AddressOf SomethingChanged)
            End If
            ' Only controls whose AccessibleName is K get Field_KeyDown.
            If Ctrl.AccessibleName = "K" Then
                AddHandler Ctrl.KeyDown, AddressOf Module08.Field_KeyDown
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close not started through Sub_Exit runs it now. The close is cancelled unless Sub_Exit
        ' set SExit, and Check_For_Edit runs only for a close that goes ahead.
        If Not SExit Then Sub_Exit()

        e.Cancel = Not SExit

        If SExit Then Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 1, True, NameD.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Majed runs once when the form goes from unchanged to changed. Later edits skip it until
        ' IsChanged is set back to False.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving stays disabled for a date that Check_For_Quarter flags, and for any date while
        ' NewEdit is False. IsChanged is set directly here, so this change does not call Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM is kept at the same index as SMoney, so the two lists must hold their entries in
        ' the same order. SolM then shows the matching LSolM text.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' A zero or non-numeric SolM is replaced by 1. The assignment raises this event again,
        ' where Val gives 1 and the chain stops.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    Private Sub Amount_TextChanged(sender As Object, e As EventArgs) Handles Amount.TextChanged
        On Error Resume Next
        If Amount.Text.Contains(".") Then
            Label9.Text = NumberToArWord(Val(Amount.Text.Substring(0, Amount.Text.IndexOf("."))), True) & " ، "
            ' The fraction is spoken from the digits as typed, at most 9 of them, filled with
            ' zeros to Users_Digits places. With 2 places, "12.5" and "12.50" both give the words
            ' for 12, then " ، ", then the words for 50.
            Label9.Text = Label9.Text & NumberToArWord(Val(Mid(Amount.Text.Substring(Amount.Text.IndexOf(".")), 2, 9).PadRight(Users_Digits, "0"c)), True)
        Else
            Label9.Text = NumberToArWord(Val(Amount.Text), True)
        End If

        ' Advance is the part of Amount not covered by SPaid, rounded to Users_Digits places:
        ' Amount 100 with SPaid 40 gives 60. A zero SPaid, or an SPaid at or above Amount, gives
        ' 0. Writing Advance.Text also refreshes Label19 through Advance_TextChanged.
        If Not Val(SPaid.Text) = 0 And Val(Amount.Text) - Val(SPaid.Text) > 0 Then
            Advance.Text = Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
        Else
            Advance.Text = 0
        End If
    End Sub

    Private Sub Advance_TextChanged(sender As Object, e As EventArgs) Handles Advance.TextChanged
        On Error Resume Next
        ' Uses the same whole-part and fraction words scheme as Amount_TextChanged, writing into
        ' Label19.
        If Advance.Text.Contains(".") Then
            Label19.Text = NumberToArWord(Val(Advance.Text.Substring(0, Advance.Text.IndexOf("."))), True) & " ، "
            Label19.Text = Label19.Text & NumberToArWord(Val(Mid(Advance.Text.Substring(Advance.Text.IndexOf(".")), 2, 9).PadRight(Users_Digits, "0"c)), True)
        Else
            Label19.Text = NumberToArWord(Val(Advance.Text), True)
        End If
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        On Error Resume Next
        ' Uses the same words scheme again, writing into Label23.
        If Discount.Text.Contains(".") Then
            Label23.Text = NumberToArWord(Val(Discount.Text.Substring(0, Discount.Text.IndexOf("."))), True) & " ، "
            Label23.Text = Label23.Text & NumberToArWord(Val(Mid(Discount.Text.Substring(Discount.Text.IndexOf(".")), 2, 9).PadRight(Users_Digits, "0"c)), True)
        Else
            Label23.Text = NumberToArWord(Val(Discount.Text), True)
        End If
    End Sub

    Private Sub CodeD_TextChanged(sender As Object, e As EventArgs) Handles CodeD.TextChanged
        On Error Resume Next
        ' An empty code clears SNameD, Label12 and ND without querying.
        If CodeD.Text <> "" Then
            ' DatabaseType 1 compares NoName with a boolean literal, and any other type with the
            ' text 'False'. Either way, only accounts whose NoName is false are matched.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Only the first matching row is used.
                ND = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SNameD.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' Rased and SRased are shown when Users_CheckL(10) is True. Otherwise they are
                ' shown only for an account whose Kind is empty or equals Users_PartName, and the
                ' label is blanked in every other case.
                If Users_CheckL(10) Or (Not Users_CheckL(10) And (DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = "" Or DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = Users_PartName)) Then
                    Label12.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
                Else
                    Label12.Text = ""
                End If
            Else
                SNameD.Text = ""
                Label12.Text = ""
                ND = ""
            End If
            ' The ACC_A table in DS is emptied after each lookup, so the next lookup's Rows(0)
            ' cannot be a row left over from this one.
            DS.Tables("ACC_A").Clear()
        Else
            SNameD.Text = ""
            Label12.Text = ""
            ND = ""
        End If
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                If Users_CheckL(10) Or (Not Users_CheckL(10) And (DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = "" Or DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = Users_PartName)) Then
                    Label13.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
                Else
                    Label13.Text = ""
                End If
                ' A non-empty KindE overwrites CCode, while an empty one leaves CCode as it was.
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
                ' Ref runs only when the code differs from LCode, the last code it ran for, so
                ' retyping the same code does not run it again.
                If LCode <> SCode.Text Then
                    Ref()
                    LCode = SCode.Text
                End If
            Else
                SName.Text = ""
                Label13.Text = ""
                NumCode = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            Label13.Text = ""
            NumCode = ""
        End If
    End Sub

    Private Sub CodeH_TextChanged(sender As Object, e As EventArgs) Handles CodeH.TextChanged
        On Error Resume Next
        ' This is the same ACC_A lookup as CodeD_TextChanged, filling NameH and Label26. No id is
        ' kept for this code.
        If CodeH.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeH.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeH.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NameH.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                If Users_CheckL(10) Or (Not Users_CheckL(10) And (DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = "" Or DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = Users_PartName)) Then
                    Label26.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
                Else
                    Label26.Text = ""
                End If
            Else
                NameH.Text = ""
                Label26.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            NameH.Text = ""
            Label26.Text = ""
        End If
    End Sub

End Class
