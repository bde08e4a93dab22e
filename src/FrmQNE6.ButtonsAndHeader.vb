' Handles the buttons, shortcut keys and grid editing of a form built around one ACC_S record, a
' grid DG1 and two codes looked up in ACC_A. Printing copies the record, its ACC_T rows and each
' matching ACC_K row into a separate report database, switching the data source per row when a
' Note names one, then reads those tables back for the report. New, exit and closing share one
' flow: when saving is enabled, the user is asked whether to save first, and the shared Ok and
' SExit decide whether to go on. Load wires the form's controls to SomethingChanged, which raises
' IsChanged once and calls Majed. Grid keys open an overlay editor (Text1 or ACombo1) through
' pEditGrid, and Enter in that editor commits through PSetCellValue and moves to the cell that
' CCell picks.
Imports System.Data.OleDb

Partial Public Class FrmQNE6
    Inherits System.Windows.Forms.Form

    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Most failing steps here are skipped silently and the method goes on to the next statement.
        ' If the report database cannot be opened or emptied, the method stops before the report call.
        On Error Resume Next
        ' NameProj tracks which database is currently connected, so the Note of each ACC_T row is
        ' compared with it rather than with DataName.
        Dim NameProj As String = DataName
        Dim OtherDB As Boolean = False
        Dim RS As New ADODB.Recordset
        ' NumP numbers the ACC_T rows written to the report and goes up once per source row, even
        ' when no ACC_K row matches. For example, if the second of three rows finds no ACC_K row,
        ' the report rows get Num 1 and 3.
        NumP = 1
        ' State 1 is the ADO open state; closing first lets Open below reconnect without failing
        ' on an already open connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Clearing here makes the check below see only errors raised while opening and emptying
        ' the report tables.
        Err.Clear()
        ' The report database sits in the Report folder under the program's startup folder, and
        ' its three tables are emptied so that each print holds only this record's data.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From ACC_K")
        dbTemp.Execute("Delete * From ACC_S")
        dbTemp.Execute("Delete * From ACC_T")
        If Err.Number <> 0 Then
            MsgBox(Err.Description, vbCritical, STitle)
            If dbTemp.State = 1 Then dbTemp.Close()
            Exit Sub
        End If

        ' Quotes in UUID are doubled so the value stays inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [ACC_S] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "ACC_S", DS)
        If DS.Tables("ACC_S").Rows.Count > 0 Then
            Open_Rec(dbTemp, RS, "Select * From [ACC_S]")
            Add_To_Other_File("ACC_S", 0, DS, RS, 0)
        End If
        ' Ordering by Num keeps the report lines in the record's own line order, and NumP
        ' renumbers them from 1.
        Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '" & Replace(UUID, "'", "''") & "' Order By [Num]", "ACC_T", DS)
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ' The database is switched only when Note is non-empty and differs from the current
            ' name. An empty Note switches back to DataName.
            If NameProj <> DS.Tables("ACC_T").Rows(I).Item("Note").ToString And DS.Tables("ACC_T").Rows(I).Item("Note").ToString <> "" Then
                NameProj = DS.Tables("ACC_T").Rows(I).Item("Note").ToString()
                OtherDB = True
                Check_DatabaseName(NameProj, True)
            ElseIf DS.Tables("ACC_T").Rows(I).Item("Note").ToString = "" And NameProj <> DataName Then
                NameProj = DataName
                GeneralConnection(DataName, False)
            End If
            ' NumDoc of the ACC_T row is matched against the UUID of ACC_K in whichever database
            ' is now connected.
            Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, "'", "''") & "'", "ACC_K", DS)
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                Open_Rec(dbTemp, RS, "Select * From [ACC_K]")
                Add_To_Other_File("ACC_K", 0, DS, RS, 0)
                ' The new ACC_T row is added only when Open_Rec returns a non-negative value. NumK
                ' is taken from Number of the first matching ACC_K row.
                If Open_Rec(dbTemp, RS, "Select * From [ACC_T]") >= 0 Then
                    RS.AddNew()
                    RS.Fields("Num").Value = NumP
                    RS.Fields("T_UUID").Value = UUID
                    RS.Fields("NumK").Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                    RS.Fields("NumDoc").Value = DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    RS.Fields("Amount").Value = DS.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    RS.Fields("Note").Value = DS.Tables("ACC_T").Rows(I).Item("Note").ToString
                    RS.Update()
                End If
            End If
            ' Emptying the ACC_K table means the next row's row count and Rows(0) come only from
            ' its own lookup.
            DS.Tables("ACC_K").Clear()
            NumP += 1
        Next
        ' After the loop the connection goes back to DataName if a Note left it on another
        ' database.
        If OtherDB And NameProj <> DataName Then GeneralConnection(DataName, False)
        RS.Close()
        dbTemp.Close()

        ' Below, the three report tables are read back from the report database into
        ' DataReportSet, which is emptied after printing so the next print starts clean.
        DS.Clear()
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_K]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_K")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_S]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_S")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_T")
        ReportCon.Close()
        ClassReportE.Print_Crystal(DataReportSet, 214, False)
        DataReportSet.Clear()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so that declining to save, or having nothing to save, still lets the new
        ' record start. S_Save may set it False.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' The button flags add up as vbOKCancel 1 + vbAbortRetryIgnore 2 = 3, which is the
            ' Yes/No/Cancel set, so the answer is vbYes, vbNo or vbCancel. T_NumRec is reused to
            ' hold it.
            T_NumRec = MsgBox(LMessage(18), vbOKCancel + vbQuestion + vbAbortRetryIgnore, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok Then
            ' Check_For_Edit is called on the record being left, with the same arguments that
            ' Me_FormClosing uses when the form closes.
            Check_For_Edit("ACC_S", NumRec, NewEdit, False, SDate.Value, Me.Tag, 2, True, Name1.Text, True)
            NewEdit = True
            ' Clearing UUID detaches the form from the previous record; print, master and image
            ' all pass UUID on.
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Doc_Rec.Check(1))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim D As FrmQNE1 = New FrmQNE1
        ' The current record's UUID and other values are handed to the next form through shared
        ' variables set before it is shown.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        ' FrmQNE1 opens without blocking when Users_Check(10) is true; otherwise it opens as a
        ' modal dialog.
        If Users_Check(10) Then D.Show(Me) Else D.ShowDialog(Me)

    End Sub

    Private Sub CmdImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        ' Nothing opens while NumRec is zero.
        If NumRec = 0 Then Exit Sub
        Dim F As New FrmDocE
        History_Check(60, NumInv.Text, Doc_Rec.Shortcut2, Name1.Text & " " & SName2.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        F.ShowDialog(Me)
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' here.
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Closes the form after an optional save. When saving is disabled or Users_Check(3) is false,
    ''' it closes without asking. Cancel leaves the form open with SExit unchanged. No closes
    ''' without saving. Yes closes only if S_Save leaves Ok True.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim I As Integer
            ' The same flag sum as in CmdNew_Click gives Yes/No/Cancel buttons.
            I = MsgBox(LMessage(17), vbOKCancel + vbQuestion + vbAbortRetryIgnore, STitle)
            If I = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If I = vbYes Then S_Save(False)
            Cursor = Cursors.Default
            ' SExit True tells Me_FormClosing that the question has already been answered, so the
            ' Close below does not ask again.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Resetting SExit makes Sub_Exit ask again even if an earlier close attempt set it.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim I, J As Integer
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            J = DG1.CurrentCell.ColumnIndex + 1
            For I = DG1.CurrentRow.Index To DG1.RowCount - 1
                For J = J To DG1.ColumnCount - 1
                    If DG1.Columns(J).Visible = True Then
                        ' InStr returns a 1-based position or 0; a non-zero value turns into True.
                        ' For example, with SFind "B", the text "ABC" gives 2, which counts as a
                        ' match.
                        Ok = InStr(DG1.Rows(I).Cells(J).FormattedValue, SFind)
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(I).Cells(J)
                            DG1.Rows(I).Cells(J).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                ' Later rows are searched from their first column.
                J = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        ' The record to show arrives through the shared variables tNoInv, tCodeInv and T_UUID,
        ' which callers set before creating the form.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        ' A CodeInv of -1 is passed to Read_Doc_Rec as it is; any other value is passed with 2
        ' added, so 0 becomes 2.
        If CodeInv = -1 Then
            Read_Doc_Rec(0, NoInv, CodeInv, Doc_Rec)
        Else
            Read_Doc_Rec(0, NoInv, CodeInv + 2, Doc_Rec)
        End If
        ' An empty SFind turns F11 search off until SFind is set.
        SFind = ""
        Read_Money(SMoney, LSolM)
        Auto_Size()
        Read_PartName(Name1, "ACC_S", "Name1")
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' The change handlers are attached only after Fill_Card and FillDataSetAndView have filled
        ' the controls, so filling them does not mark the form as changed. Controls whose
        ' AccessibleName is "K" also get Field_KeyDown.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler Ctrl.KeyPress, AddressOf Field_KeyPress
                AddHandler Ctrl.TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler Ctrl.KeyPress, AddressOf Field_KeyPress
                AddHandler Ctrl.TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctrl Is CheckBox Then
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf Ctrl Is DateTimePicker Then
                AddHandler DirectCast(Ctrl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When the close did not come through Sub_Exit, the save question is asked here, and the
        ' close is cancelled unless Sub_Exit set SExit.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit = True Then Check_For_Edit("ACC_S", NumRec, NewEdit, False, SDate.Value, Me.Tag, 2, True, Name1.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' IsChanged makes Majed run only on the first change after it is cleared.
        If IsChanged Then Exit Sub
        IsChanged = True
        Majed()
    End Sub

    Private Sub SDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        ' Saving stays enabled only while NewEdit is True and Check_For_Quarter rejects the chosen
        ' date. IsChanged is set directly, so a later SomethingChanged call returns early and does
        ' not call Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub

    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        Dim DS As New DataSet
        ' Every change to the code text runs an exact-match lookup in ACC_A that leaves out rows
        ' whose NoName is true. An empty code or no match clears both the shown name and NumCode1.
        If Code1.Text = "" Then
            SName1.Text = ""
            NumCode1 = ""
        Else
            ' Type 1 databases compare NoName with a Boolean literal; the others compare it with
            ' the text 'False'.
            If DatabaseType = 1 Then Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS) Else Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' On a match, the account's UUID is kept in NumCode1 and its name is shown before
                ' Ins_To_Flex2 runs.
                NumCode1 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName1.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Ins_To_Flex2()
            Else
                SName1.Text = ""
                NumCode1 = ""
            End If
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as Code1_TextChanged, but for Code2, SName2 and NumCode2.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        Dim DS As New DataSet
        If Code2.Text = "" Then
            SName2.Text = ""
            NumCode2 = ""
        Else
            If DatabaseType = 1 Then Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS) Else Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Ins_To_Flex2()
            Else
                SName2.Text = ""
                NumCode2 = ""
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The old rate is saved in MSolM before it is replaced. Val reads the leading number of
        ' the text and gives 0 for non-numeric text, so "" gives 0.
        MSolM = Val(SolM.Text)
        ' LSolM is assumed to list the rate for each SMoney entry at the same index, since
        ' Read_Money fills both.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Totals are recalculated for a rate change only after dano has been set True; Me_Load
        ' sets it False.
        If dano = True Then SumNumbers(2, False)
    End Sub

    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control, as Tab would.
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False) Then
            Dim E01 As New FrmALE01
            tCode = Code1.Text
            ' F4 opens the lookup list seeded with the current code through tCode. It opens only
            ' when Users_CheckL(1) allows it and OpenHistory is False.
            i = E01.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                ' Column 1 of the chosen row becomes the code, and setting it starts the
                ' Code1_TextChanged lookup.
                Code1.Text = E01.DG(1, E01.DG.CurrentRow.Index).Value
            End If
            E01.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as Code1_KeyDown, but fills Code2.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False) Then
            Dim E01 As New FrmALE01
            tCode = Code2.Text
            i = E01.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                Code2.Text = E01.DG(1, E01.DG.CurrentRow.Index).Value
            End If
            E01.Dispose()
        End If
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor's value to the cell at LastCol and LastRow. CCell then
                ' gives the next cell in this row, or -1 at the row's end. In that case the move
                ' goes to the first cell that CCell(DG1, -1) gives in the next row, and an empty
                ' column 0 there is copied from the row above.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing its value back.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit the value first, then send the arrow key to the grid so the
                ' grid moves to the next row.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Enter and Escape work as in Text1_KeyDown. Arrow keys are not handled here, so they stay
    ''' with the combo box.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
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
        If DG1.RowCount <= 0 Then Exit Sub
        Dim Ok As Boolean
        If e.KeyCode = Keys.F2 Then
            ' F2 opens the editor with Chr(0) as its starting character, while DG1_KeyPress passes
            ' the key that was typed.
            pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv()
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmQL5(DG1.Item(1, DG1.CurrentRow.Index).Value, "", "", "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmQL5("", DG1.Item(2, DG1.CurrentRow.Index).Value, "", "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmQL5("", "", DG1.Item(3, DG1.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmQL5("", "", "", DG1.Item(4, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_Q6(DG1, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            ' Cut and paste rerun SumNumbers for 1 and 2 and mark the form changed only when they
            ' report success.
            Ok = Cmd_Cut_Q6(DG1, SDate)
            If Ok Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F7 Then
            Ok = Cmd_Past_Q6(DG1, False)
            If Ok Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row at once, without asking first.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter move, so only the move chosen by
            ' CCell takes place.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' Double-clicking opens the same lookups as F4 in DG1_KeyDown, but without the empty-grid
        ' check.
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv()
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmQL5(DG1.Item(1, DG1.CurrentRow.Index).Value, "", "", "", 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmQL5("", DG1.Item(2, DG1.CurrentRow.Index).Value, "", "", 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmQL5("", "", DG1.Item(3, DG1.CurrentRow.Index).Value, "", 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmQL5("", "", "", DG1.Item(4, DG1.CurrentRow.Index).Value, 0)
        End If
    End Sub

    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is True, a click first writes the editor's value to its cell at LastCol
        ' and LastRow.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.RowCount <= 0 Then Exit Sub
        ' A typed character opens the cell editor seeded with that character.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

End Class
