' Handles the button, keyboard and grid events of a form that edits one document: a header record
' in ACC_S and its lines in ACC_T, each line linked to an ACC_K document. Print copies the current
' document's rows from the live database into the ACC_K, ACC_S and ACC_T tables of
' Report\Report.mdb, loads them into DataReportSet and passes that set to the report printer. New,
' Exit and closing share a Yes/No/Cancel save prompt, and SExit carries its outcome into
' FormClosing. Other forms exchange data with this one through shared variables such as T_UUID,
' tNoInv and tCodeInv, which must be set before a form is shown.
Partial Public Class FrmQNA6
    Inherits System.Windows.Forms.Form

    '············································ Variable
    ' Record Invoic
    '//···································· Array
    ' DG1
    '-----------------------------------------------------------------------------Print
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Any failing statement is skipped and the next one runs, so a failed copy does not stop
        ' the report from printing. If the report file cannot be opened or emptied, it stops there.
        On Error Resume Next
        ' SData holds the database the lines are read from, starting at DataName; tCh records that
        ' a switch happened, so the default connection can be restored after the loop.
        Dim SData As String = DataName, tCh As Boolean = False
        Dim dbRec As ADODB.Recordset = New ADODB.Recordset
        NumP = 1

        If dbTemp.State = 1 Then dbTemp.Close()
        Err.Clear()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' Emptying all three report tables first means the report holds only this document;
        ' without it, rows from an earlier print would appear too.
        dbTemp.Execute("Delete * From ACC_K")
        dbTemp.Execute("Delete * From ACC_S")
        dbTemp.Execute("Delete * From ACC_T")
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            If dbTemp.State = 1 Then dbTemp.Close()
            Exit Sub
        End If

        ' The header is copied only when a row with this UUID exists; otherwise ACC_S in the
        ' report stays empty.
        Read_To_DataSet("SELECT * FROM [ACC_S] Where [UUID] = '" & UUID & "'", "ACC_S", DS)
        If DS.Tables("ACC_S").Rows.Count > 0 Then
            Open_Rec(dbTemp, dbRec, "Select * From [ACC_S]")
            Add_To_Other_File("ACC_S", 0, DS, dbRec, 0)
        End If

        Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '" & UUID & "' Order By [Num]", "ACC_T", DS)
        For i As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ' Switches database only when a line names one in Note that differs from the one in
            ' use; a line with an empty Note switches back to DataName.
            If Not SData = DS.Tables("ACC_T").Rows(i).Item("Note").ToString And DS.Tables("ACC_T").Rows(i).Item("Note").ToString <> "" Then
                SData = DS.Tables("ACC_T").Rows(i).Item("Note").ToString
                tCh = True
                Check_DatabaseName(SData, True)
            ElseIf DS.Tables("ACC_T").Rows(i).Item("Note").ToString = "" And Not SData = DataName Then
                SData = DataName
                GeneralConnection(DataName, False)
            End If
            ' The linked document is read from the database the line's Note selected, so this
            ' read must come after the switch above.
            Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & DS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString & "'", "ACC_K", DS)
            ' A line whose linked document is missing is not copied, but NumP still advances. For
            ' example, if the second of three lines has no match, the report lines are numbered 1
            ' and 3.
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                Open_Rec(dbTemp, dbRec, "Select * From [ACC_K]")
                Add_To_Other_File("ACC_K", 0, DS, dbRec, 0)
                ' The line row is added only when Open_Rec does not return a negative value.
                If Not Open_Rec(dbTemp, dbRec, "Select * From [ACC_T]") < 0 Then
                    dbRec.AddNew()
                    dbRec.Fields("Num").Value = NumP
                    dbRec.Fields("T_UUID").Value = UUID
                    ' NumK takes the Number of the first matching ACC_K row, which is the linked
                    ' document for this line.
                    dbRec.Fields("NumK").Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                    dbRec.Fields("NumDoc").Value = DS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString
                    dbRec.Fields("Amount").Value = DS.Tables("ACC_T").Rows(i).Item("Amount").ToString
                    dbRec.Fields("Note").Value = DS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    dbRec.Update()
                End If
            End If
            ' Clearing ACC_K on every pass makes Rows(0) on the next pass refer to that line's
            ' document and not to an earlier one.
            DS.Tables("ACC_K").Clear()
            NumP += 1
        Next
        ' The default connection is reopened only if the loop ended on another database.
        If tCh = True And Not SData = DataName Then
            GeneralConnection(DataName, False)
        End If

        dbRec.Close()
        dbTemp.Close()

        ' The working set is cleared so later reads on the form do not see these tables.
        DS.Clear()

        ' Reading through ReportCon comes after dbTemp is closed, once every row has been written
        ' to the report file.
        ReportCon.Open()

        '························································ Edit
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K]", ReportCon)
        ' Each adapter fills a table with the same name in DataReportSet, the names the printed
        ' report reads.
        DataReportAdapter.Fill(DataReportSet, "ACC_K")

        '························································ Edit
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_S]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_S")

        '························································ Edit
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_T")

        ReportCon.Close()

        ' DataReportSet is cleared after printing, so the next print starts from empty tables.
        ClassReportA.Print_Crystal(DataReportSet, 14, False)

        '················································· Close
        DataReportSet.Clear()
    End Sub
    '-----------------------------------------------------------------------------New
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True, so the reset below runs whenever no save prompt is needed.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' Style 35 is Yes/No/Cancel with a question icon. MsgBox returns 6 for Yes, 7 for No
            ' and 2 for Cancel. Cancel leaves the form as it is, No drops the edits, and Yes saves
            ' first.
            T_NumRec = MsgBox(LMessage(18), 35, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        If Ok Then
            ' Check_For_Edit receives the NumRec and NewEdit of the record being left, so it must
            ' run before NewEdit and UUID are reset.
            Check_For_Edit("ACC_S", NumRec, NewEdit, False, SDate.Value, Me.Tag, 2, True, Name1.Text, True)
            NewEdit = True
            UUID = ""

            NumInv.Focus()
            ' At load Fill_Card gets True. Here it gets the negation of Doc_Rec.Check(1).
            Fill_Card(Not Doc_Rec.Check(1))
        End If
        Cursor = Cursors.Default
    End Sub
    '-----------------------------------------------------------------------------Save
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    '-----------------------------------------------------------------------------Master
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQ As New FrmQNA1

        ' The current document reaches the other form through T_UUID, the same way Me_Load takes
        ' its own UUID.
        T_UUID = UUID
        GSearch(8) = ""  '//···················································· Print

        New_Edit(10) = Users_CheckL(22)  '//·································· Name Master

        ' When Users_Check(10) passes, the form opens modeless with this form as owner. Otherwise
        ' it opens modal and blocks this form.
        If Users_Check(10) Then
            FrmQ.Show(Me)  '//············································· Master
        Else
            FrmQ.ShowDialog(Me)  '//······································· Master
        End If
    End Sub
    '-----------------------------------------------------------------------------Frmdoc
    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        ' Returns at once when NumRec is 0 (vbFalse).
        If NumRec = vbFalse Then Exit Sub
        Dim Frm_Doc As New FrmDocA
        ' History_Check is called with 60, the document number, the shortcut and the two names
        ' joined by a space.
        History_Check(60, NumInv.Text, Doc_Rec.Shortcut1, Name1.Text & " " & SName2.Text)
        ' The document form gets its context from tNoInv, tTPay and T_UUID, so these are set
        ' before ShowDialog.
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        Frm_Doc.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        Frm_Doc.Dispose()
    End Sub
    '-----------------------------------------------------------------------------Exit
    Private Sub Sub_Exit()
        '//······································································· Save
        Dim Ask As Integer
        ' The prompt appears only while Save is enabled and Users_Check(3) passes; otherwise the
        ' form closes without asking.
        If CmdSave.Enabled And Users_Check(3) Then
            Ask = MsgBox(LMessage(17), 35, STitle)
            ' On Cancel, SExit keeps its current value, so a close started from CmdExit is
            ' cancelled in FormClosing.
            If Ask = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Ask = 6 Then S_Save(False)
            Cursor = Cursors.Default
            ' SExit copies Ok, so the form closes only when Ok is still True after the prompt.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' With SExit False, Sub_Exit decides. When Sub_Exit calls Close, FormClosing finds SExit
        ' already True and does not prompt again.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And Not SFind = "" Then
            ' The search starts at the column after the current cell, then continues through later
            ' rows from column 0. For example, from row 3, column 2 it checks row 3, columns 3 to
            ' the last, then row 4 from column 0, so pressing F11 again finds the next match.
            ' Hidden columns are skipped.
            Dim tCol As Integer = DG1.CurrentCell.ColumnIndex + 1
            For jRow As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For jCol As Integer = tCol To DG1.ColumnCount - 1
                    If Not DG1.Columns.Item(jCol).Visible Then Continue For
                    ' InStr returns the 1-based position of SFind, or 0 when it is absent, so the
                    ' check below passes only on a match.
                    Ok = InStr(DG1.Rows(jRow).Cells(jCol).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(jRow).Cells(jCol)
                        DG1.Rows(jRow).Cells(jCol).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                tCol = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    '-----------------------------------------------------------------------------LoadFrm
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While dano is False, changes to SolM do not run SumNumbers.
        dano = False
        '-------------------------------------------------------- Read_Doc_Rec
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        ' -1 is passed to Read_Doc_Rec as it is. Any other code is shifted by 2, so CodeInv 4
        ' reads with 6.
        If CodeInv = -1 Then
            Read_Doc_Rec(0, NoInv, CodeInv, Doc_Rec)
        Else
            Read_Doc_Rec(0, NoInv, CodeInv + 2, Doc_Rec)
        End If
        ' An empty SFind turns the F11 search off.
        SFind = ""

        '-------------------------------------------------------------------------- Read Column to DataTable
        Read_Money(SMoney, LSolM)
        Auto_Size()

        Read_PartName(Name1, "ACC_S", "Name1")

        Fill_Card(True)
        '-------------------------------------------------------------- Fill Grid
        Call FillDataSetAndView()
        '---------------------------------------------------------------------- Show Records No.
        Call ShowPosition()
        '································································· to Change
        For Each obj As Control In GetAllControls(Me.Controls)
            If TypeOf obj Is TextBox Then
                AddHandler DirectCast(obj, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(obj, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf obj Is ComboBox Then
                AddHandler DirectCast(obj, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(obj, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(obj, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf obj Is CheckBox Then
                AddHandler DirectCast(obj, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf obj Is DateTimePicker Then
                AddHandler DirectCast(obj, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Any control whose AccessibleName is "K", of any type, also gets Field_KeyDown.
            If obj.AccessibleName = "K" Then
                AddHandler obj.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    '----------------------------------------------------------
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '····················································· Save Print Exit
        If Not SExit Then Sub_Exit()
        ' The close is cancelled while SExit is False, that is, after Cancel or when Ok ended
        ' False.
        e.Cancel = Not SExit

        ' Check_For_Edit runs only when the form really closes.
        If SExit Then
            Check_For_Edit("ACC_S", NumRec, NewEdit, False, SDate.Value, Me.Tag, 2, True, Name1.Text, True)
        End If
    End Sub
    '----------------------------------------------------------
    Private Sub SomethingChanged()
        ' Majed runs only on the first change; later changes do nothing until IsChanged is cleared
        ' again.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        ' Save stays enabled only while NewEdit is True and Check_For_Quarter rejects nothing for
        ' the chosen date. IsChanged is set directly here, without calling Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub
    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        ' An empty code clears the name and NumCode1 without querying the database.
        If Not Code1.Text = "" Then
            Dim DSo As New DataSet
            ' When DatabaseType is 1, NoName is compared with a Boolean literal. For other types
            ' it is compared with the text 'False'.
            If DatabaseType = 1 Then
                ' Quotes are doubled, so the code A'B is sent as 'A''B' and stays inside the
                ' literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DSo)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DSo)
            End If
            ' The first matching account is used, and Ins_To_Flex2 runs only when a match is
            ' found.
            If DSo.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = DSo.Tables("ACC_A").Rows(0).Item("UUID").ToString()
                SName1.Text = DSo.Tables("ACC_A").Rows(0).Item("Name").ToString()
                Ins_To_Flex2()
            Else
                SName1.Text = ""
                NumCode1 = ""
            End If
            DSo.Clear()
        Else
            SName1.Text = ""
            NumCode1 = ""
        End If
    End Sub
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        ' Same lookup as Code1, but it fills SName2 and NumCode2.
        If Not Code2.Text = "" Then
            Dim DSo As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DSo)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DSo)
            End If
            If DSo.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = DSo.Tables("ACC_A").Rows(0).Item("UUID").ToString()
                SName2.Text = DSo.Tables("ACC_A").Rows(0).Item("Name").ToString()
                Ins_To_Flex2()
            Else
                SName2.Text = ""
                NumCode2 = ""
            End If
            DSo.Clear()
        Else
            SName2.Text = ""
            NumCode2 = ""
        End If
    End Sub
    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM is read before SolM is replaced, so it keeps the value for the previous currency.
        ' Val returns 0 for non-numeric text.
        MSolM = Val(SolM.Text)
        ' LSolM is kept at the same index as SMoney, so SolM takes the value that belongs to the
        ' chosen currency.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Totals are recomputed only once dano is True.
        If dano Then SumNumbers(2, False)
    End Sub
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control by sending Tab.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim FrmALA As New FrmALA01
            tCode = Code1.Text
            i = FrmALA.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = FrmALA.DG.Item(1, FrmALA.DG.CurrentRow.Index).Value
            FrmALA.Dispose()
        End If
    End Sub
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim FrmALA As New FrmALA01
            tCode = Code2.Text
            i = FrmALA.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = FrmALA.DG.Item(1, FrmALA.DG.CurrentRow.Index).Value
            FrmALA.Dispose()
        End If
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor's value to the cell at LastCol, LastRow. CCell then
                ' gives the next column, or -1 at the row's end. On -1 the cursor moves to the
                ' next row at CCell(DG1, -1), and an empty column 0 there is filled from the row
                ' above.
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
                ' Escape hides the editor without writing its value.
                bDoNotEdit = False
                Text1.Visible = False '//························Exit
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit the value, return focus to the grid, then send the arrow key
                ' to it so the grid moves the selection.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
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
            ' Escape closes the combo editor without writing its value.
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False '//····················· Exit
                DG1.Focus()
        End Select
    End Sub
    '------------------------------------------------------------------------------DG
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' An empty grid has no current cell, so every key is ignored.
        If DG1.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' F2 opens the editor with Chr(0), while KeyPress passes the typed character.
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
        ElseIf e.KeyCode = Keys.F5 Then '//·························· Copy
            Cmd_Copy_Q6(DG1, SDate)
        ElseIf e.KeyCode = Keys.F6 Then '//·························· Cut
            ' Both totals are recomputed and a change is recorded only when the cut or paste
            ' succeeds.
            If Cmd_Cut_Q6(DG1, SDate) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F7 Then '//······························ Past
            If Cmd_Past_Q6(DG1, False) Then
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End If
        ElseIf e.KeyCode = Keys.F8 Then '' remove
            ' F8 removes the current row, then recomputes both totals without it.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter move and the KeyPress that would start
            ' an edit.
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
    '--------------------------------------------------------------------
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A double click picks the same lookup per column as F4 does.
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_SNoInv()
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            Exit Sub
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
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' Clicking another cell while an editor is open writes the pending value to its cell
        ' first.
        If bDoNotEdit Then PSetCellValue(1, LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.RowCount <= 0 Then Exit Sub
        ' A typed character starts editing the current cell with that character.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
End Class
