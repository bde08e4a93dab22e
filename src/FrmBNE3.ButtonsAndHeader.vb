' Runs the toolbar buttons, keyboard shortcuts and header fields of a document-entry form whose
' lines are held in the grid DG1. Handlers that edit or import grid rows then call
' SomethingChanged and SumNumbers, so the dirty flag and the totals follow each edit. New, save
' and exit share the Ok flag read after S_Save and the SExit flag read by FormClosing, so Sub_Exit
' decides whether a close goes ahead. Me_Load copies the pending document keys, fills the header
' lists and the card, and only then wires every text box, combo box, check box and date picker to
' SomethingChanged. The floating editors Text1, ACombo1 and TDate1 commit through PSetCellValue
' and then move the grid's current cell.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' Val gives 0 for a cancelled prompt or text that does not start with a number, so
            ' those inputs leave every row untouched.
            j = Val(InputBox(LMessage(23), STitle, "1", -1, -1))
            If Not j = 0 Then
                With DG1
                    For r As Integer = 0 To .RowCount - 1
                        ' With Users_Check(11) set, only column 8 is scaled. Otherwise column 7 is
                        ' scaled and column 8 is rebuilt from it. A row whose chosen column is 0
                        ' falls through both tests and keeps its values.
                        If Not Val(.Item(8, r).Value) = 0 And Users_Check(11) Then
                            .Item(8, r).Value = Val(.Item(8, r).Value) * j
                        Else
                            If Not Val(.Item(7, r).Value) = 0 And Not Users_Check(11) Then
                                .Item(7, r).Value = Val(.Item(7, r).Value) * j
                                ' Example: column 7 = 3, column 18 = 2.5, multiplier 2 gives
                                ' column 7 = 6 and column 8 = Round(6 × 2.5) = 15.
                                .Item(8, r).Value = Math.Round(Val(.Item(7, r).Value) * Val(.Item(18, r).Value), Users_Digits)
                            End If
                        End If
                        ' Runs for every row, including rows that were skipped above.
                        Collect_Numbers(DG1, False, 0, r, False, False, 2)
                    Next
                End With
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Yes result from FrmExcelE means its grid rows are inserted into DG1 just below the current
    ''' row.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FrmExcelE As New FrmExcelE
        If FrmExcelE.ShowDialog(Me) = System.Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            For l = 0 To FrmExcelE.DG.RowCount - 1
                ' On an empty grid the first row goes in at 0 and i stays 0. After that RowCount
                ' is above 0, so later rows go to i+1. Example: with an empty grid, three rows
                ' land at 0, 1 and 2; with the current row at 4, they land at 5, 6 and 7.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' Source column j fills the j-th visible grid column in display order, and hidden
                ' columns are skipped. Example: if the display order is A, B, C and B is hidden,
                ' source column 0 goes to A and column 1 goes to C.
                For k = 0 To DG1.ColumnCount - 1
                    For m = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(m).DisplayIndex = k And DG1.Columns(m).Visible Then
                            DG1.Item(m, i).Value = FrmExcelE.DG.Item(j, l).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next
                Next
                ' Lets the form repaint between inserted rows during a long import.
                System.Windows.Forms.Application.DoEvents()
            Next l

            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = Me.DG1
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)

    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' FrmFixedE is opened with T_NumRec set to 114. PassGo is read once it closes, and when it
        ' is set the columns are reloaded and resized.
        T_NumRec = 114
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size(1)
            ' The editor handlers below also use CCell with -1 to pick the cell on which a new row
            ' starts.
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next

        ' The loop below removes rows only from the top while row 0 has a blank column 3. It
        ' therefore relies on this sort having gathered the blank rows there, and it stops at the
        ' first filled row.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)

        For r As Integer = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If

        Next r
        SomethingChanged()

        With DG1
            ' Adds 50 empty rows back once the blank rows have been removed.
            .RowCount += 50
        End With
        SumNumbers(1, False)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Single quotes in UUID are doubled so the value stays inside the SQL literal.
        Read_To_DataSet("SELECT * FROM Stock_F_G Where UUID = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        ClassReportE.Print_Crystal(DS, 266, True)
        ' Clears DS so the next print does not add to these rows.
        DS.Clear()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is preset so the form resets when no save is asked for. It is read again after
        ' S_Save, so a save that leaves it False keeps the current document.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' AbortRetryIgnore (2) plus OkCancel (1) gives 3, the Yes/No/Cancel button set, and 32
            ' adds the question icon. Yes saves first, No discards the changes, and Cancel returns
            ' before the wait cursor is set.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + 32, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then
                S_Save(False)
            End If
        End If
        If Ok Then
            ' Runs with the current NumRec and NewEdit, before the form is switched to a new
            ' document.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Users_Check(24))
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQNE As New FrmQNE1
        ' The new FrmQNE1 gets the current document through T_UUID. Users_Check(10) chooses
        ' whether it opens modeless or modal.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            FrmQNE.Show(Me)
        Else
            FrmQNE.ShowDialog(Me)
        End If
    End Sub

    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            ' Same Yes/No/Cancel prompt as in CmdNew_Click. 2 is Cancel and 6 is Yes, so No (7)
            ' closes without saving.
            Dim Res As Integer = MsgBox(LMessage(17), 32 + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If Res = 2 Then Exit Sub

            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Res = 6 Then S_Save(False)
            Me.Cursor = Cursors.Default
            ' If the save leaves Ok False, SExit stays False and the form stays open.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Clearing SExit makes Sub_Exit, not an earlier state, decide whether the close goes
        ' ahead.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' F11 finds the next visible cell containing SFind. The search starts just after the
            ' current cell and goes across the row, then down the rows. InStr returns 0 on no
            ' match, and nothing changes if no later cell matches.
            Dim k As Integer = DG1.CurrentCell.ColumnIndex + 1
            For r As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For k = k To DG1.ColumnCount - 1
                    If DG1.Columns(k).Visible Then
                        Ok = InStr(DG1.Rows(r).Cells(k).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(r).Cells(k)
                            DG1.Rows(r).Cells(k).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next k
                ' Later rows are scanned from their first column.
                k = 0
            Next r

        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            ' The Menu (Alt) key underlines these three labels when Users_CheckL(0) is set.
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label38.Font = New Font(Label38.Font, FontStyle.Underline)
        End If

    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With dano False, SolM changes made while the lists load do not trigger SumNumbers.
        dano = False
        ' Callers set tNoInv, tCodeInv and T_UUID before showing the form, and they are copied
        ' here.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID

        Auto_Size()
        Read_ProductStatus(SSend, False)
        Read_Money(SMoney, LSolM)
        Read_TSale(TSale, True)
        Read_PartName(TPayE, "Stock_F", "TPayE")

        ' An empty SFind turns the F11 search off.
        SFind = ""
        FillDataSetAndView()
        ShowPosition()
        Fill_Card(True)

        ' The handlers are attached only after Fill_Card, so loading the fields does not mark the
        ' document as changed.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is System.Windows.Forms.TextBox Then
                AddHandler Ctrl.KeyPress, AddressOf Field_KeyPress
                AddHandler Ctrl.TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is System.Windows.Forms.ComboBox Then
                AddHandler Ctrl.KeyPress, AddressOf Field_KeyPress
                AddHandler Ctrl.TextChanged, AddressOf SomethingChanged
                ' A combo box reports both text and selection changes. SomethingChanged acts only
                ' on the first of them.
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is System.Windows.Forms.CheckBox Then
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is System.Windows.Forms.DateTimePicker Then
                AddHandler DirectCast(Ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Controls tagged with AccessibleName "K" also get Field_KeyDown.
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next

    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by any route other than Sub_Exit runs the save prompt. e.Cancel then keeps the
        ' form open unless SExit was set.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Majed runs only when IsChanged goes from False to True.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Save is allowed only for a date outside a quarter that Check_For_Quarter flags, and only
        ' when NewEdit is True.
        CmdSave.Enabled = (Not Check_For_Quarter(SDate.Value)) And NewEdit
        ' Setting the flag directly skips Majed, and later SomethingChanged calls will not run
        ' it while IsChanged stays True.
        IsChanged = True
    End Sub

    ''' <summary>
    ''' Finds the ACC_A row whose Code matches exactly and whose NoName is false, then stores its
    ''' UUID in NumCode and its Name in SName. With no match, or an empty code, both are cleared.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged

        On Error Resume Next
        If SCode.Text <> "" Then

            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a boolean literal. Other databases compare it
            ' with the string 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ' Setting SName fires SName_TextChanged, which does nothing here because SCode is
                ' not empty, so the two handlers do not loop.
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = ""

            NumCode = ""
        End If
    End Sub

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' Searches by name only while no code has been entered. A match sets SCode, which fires
        ' SCode_TextChanged and rewrites SName with the stored name.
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

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM takes the old SolM value before SolM is replaced by the entry in LSolM at the same
        ' index as the chosen currency.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' dano starts False in Me_Load, so totals are recomputed only once it has been set
        ' elsewhere.
        If dano Then SumNumbers(2, False)
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves on with a Tab key. F4 opens the FrmALE01 picker seeded with tCode and
            ' tName. A result of OK (1) or Yes (6) copies column 1 of the picked row into SCode,
            ' which triggers the code lookup.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            If Users_CheckL(1) And Not OpenHistory Then
                Dim FrmALE01 As New FrmALE01
                tCode = SCode.Text
                tName = SName.Text
                i = FrmALE01.ShowDialog(Me)

                If i = 1 Or i = 6 Then
                    SCode.Text = FrmALE01.DG.Item(1, FrmALE01.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only once a name has been resolved to NumCode. Enter on an unresolved
        ' name behaves like F4 and opens the picker.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) Then
            If Users_CheckL(1) And Not OpenHistory Then
                Dim FrmALE01 As New FrmALE01
                tCode = SCode.Text
                tName = SName.Text
                i = FrmALE01.ShowDialog(Me)

                If i = 1 Or i = 6 Then
                    SCode.Text = FrmALE01.DG.Item(1, FrmALE01.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub

    Private Sub TSale_KeyDown(sender As Object, e As KeyEventArgs) Handles TSale.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' After Enter, a blank column 0 in the first grid row gets Users_Stock as its default.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
        End If
    End Sub

    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' Only the first character typed into column 4 starts Timer1, because later text is longer
        ' than one character.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then
                Timer1.Enabled = True
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer turns itself off, so Check_Wafa runs once with whatever Text1 holds when the
        ' timer fires.
        Timer1.Enabled = False
        Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Commits the value to LastCol and LastRow, then moves to the next cell that CCell
                ' gives. A result of -1 means there is none, so the move goes to the start of the
                ' next row, and a blank column 0 there is copied from the row above.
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
                ' Escape hides the editor without committing its value.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()

            Case Keys.Up
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' The arrow key is resent after focus returns, so the grid itself moves up or down
                ' a row.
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
                ' Enter and Escape behave as in Text1_KeyDown. This editor does not handle Up or
                ' Down.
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
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter and Escape behave as in Text1_KeyDown. This editor does not handle Up or
                ' Down.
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
                TDate1.Visible = False
                DG1.Focus()

        End Select
    End Sub

End Class
