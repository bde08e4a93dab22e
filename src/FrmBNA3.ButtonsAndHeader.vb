' Runs the toolbar buttons, keyboard shortcuts, header lookups and in-grid editors of a stock form
' whose lines are held in grid DG1. Edits to header controls go through SomethingChanged, which
' sets IsChanged and calls Majed only on the first change. Buttons that alter grid rows then call
' SumNumbers(1) and SumNumbers(2) to recompute totals. New, Exit and FormClosing use the same
' prompt: when CmdSave is enabled and the matching user flag is set, the user may save through
' S_Save(False), and the shared Ok flag decides whether to go on. SExit links Sub_Exit with
' FormClosing, so the prompt is shown once and a failed save keeps the form open.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Multiplies row values by a factor the user types. With Users_Check(11) set, column 8 is
    ''' scaled directly. Otherwise column 7 is scaled and column 8 is rebuilt as column 7 × column
    ''' 18, rounded to Users_Digits. Example: factor 3, column 7 = 2, column 18 = 1.5 gives column 7
    ''' = 6 and column 8 = 9.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' Val yields 0 for Cancel or non-numeric input, so the If j test below then skips all
            ' scaling.
            j = Val(InputBox(LMessage(23), STitle, "1"))

            If j Then
                With DG1
                    For ir = 0 To .RowCount - 1
                        ' Rows whose relevant column is zero or blank are left unchanged, but
                        ' Collect_Numbers still runs for them.
                        If Val(.Item(8, ir).Value) <> 0 And Users_Check(11) Then
                            .Item(8, ir).Value = Val(.Item(8, ir).Value) * j
                        Else
                            If Val(.Item(7, ir).Value) <> 0 And Not Users_Check(11) Then
                                .Item(7, ir).Value = Val(.Item(7, ir).Value) * j
                                .Item(8, ir).Value = Math.Round(Val(.Item(7, ir).Value) * Val(.Item(18, ir).Value), Users_Digits)
                            End If
                        End If

                        Collect_Numbers(DG1, False, 0, ir, False, False, 2)
                    Next

                    SomethingChanged()
                    Call SumNumbers(1, False)
                    Call SumNumbers(2, False)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Imports rows from the FrmExcelA grid when that dialog returns Yes, inserting them below the
    ''' current row in their original order.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim XLSF As New FrmExcelA

        If XLSF.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor

            ' i tracks the insert position. Each imported row goes one below the previous one, and
            ' an empty grid starts at row 0.
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index

            For IR = 0 To XLSF.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    Call DG1.Rows.Insert(0)
                Else
                    i += 1
                    Call DG1.Rows.Insert(i)
                End If

                j = 0

                ' Source column j is written to the j-th visible DG1 column in display order.
                ' Example: visible columns with DisplayIndex 0, 2 and 5 receive source columns 0,
                ' 1 and 2; hidden columns consume no source column.
                For k = 0 To DG1.ColumnCount - 1
                    For kk = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(kk).DisplayIndex = k And DG1.Columns(kk).Visible = True Then
                            ' Under On Error Resume Next, a missing or Nothing source cell makes
                            ' this assignment fail silently, and j still advances.
                            DG1.Item(kk, i).Value = XLSF.DG.Item(j, IR).Value.ToString

                            j += 1
                            Exit For
                        End If
                    Next
                Next

                ' Keeps the window responsive while a long import runs.
                Application.DoEvents()
            Next

            Call SumNumbers(1, False)
            Call SumNumbers(2, False)

            Call SomethingChanged()

            Me.Cursor = Cursors.Default

        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        With ExpExcelA
            ' Hands the live grid to the export dialog rather than a copy of its rows.
            .DG = DG1
            .ViewHide = False : .ShowDialog(Me)
        End With
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' T_NumRec is set before the dialog opens; PassGo afterwards decides whether the field
        ' layout and sizes are reloaded.
        T_NumRec = 14 : FrmFixedA.ShowDialog(Me)

        If PassGo Then
            Call Get_Fields() : Call DG_Size(1)

            ' CCell(DG1, -1) is the same call the cell editors use to pick the starting column of
            ' a row.
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows.Item(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next

        ' Sorting on column 3 is relied on to gather rows with a blank column 3 at the top, where
        ' the loop below removes them.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)

        For IR = 0 To DG1.RowCount - 1
            ' Always tests row 0, because each removal shifts the next row up. The loop stops at
            ' the first non-blank row or after the original row count.
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next

        Call SomethingChanged()

        With DG1
            ' Adds 50 empty rows for further entry after the blanks are removed.
            .RowCount += 50
        End With

        Call SumNumbers(1, False)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Loads the Stock_F_G rows for the current UUID, doubling any quotes, and prints them with
        ' report 66. DS is cleared so the next print does not add to old rows.
        Call Read_To_DataSet("SELECT * FROM Stock_F_G Where UUID = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        Call ClassReportA.Print_Crystal(DS, 66, True) : DS.Clear()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
Handles CmdNew.Click
        ' Ok starts True; S_Save can clear it, which stops the form from being reset.
        Ok = True 'Okay to Proceed

        If CmdSave.Enabled And Users_Check(0) Then 'Forbidden To Create New Invoice 
            ' Question (32) plus OKCancel (1) plus AbortRetryIgnore (2) equals YesNoCancel, so the
            ' box offers Yes, No and Cancel. Cancel aborts, Yes saves first, and No discards the
            ' changes.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + vbOKCancel + vbAbortRetryIgnore, STitle)

            If T_NumRec = vbCancel Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            If T_NumRec = vbYes Then S_Save(False)
        End If

        If Ok Then
            ' Runs on the record being left, before UUID is cleared; FormClosing makes the same
            ' call.
            Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)

            ' An empty UUID together with NewEdit = True marks the card as a new record before
            ' Fill_Card refills it.
            NewEdit = True : UUID = "" : NumInv.Focus()
            Call Fill_Card(Not Users_Check(24))
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim QNA As New FrmQNA1
        ' The current UUID is passed through T_UUID. Users_Check(10) chooses a modeless window
        ' over a modal one.
        T_UUID = UUID : GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) Then QNA.Show(Me) Else QNA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Prompts to save when CmdSave is enabled and Users_Check(3) is set. SExit takes the value of
    ''' Ok, so a failed save leaves SExit False and FormClosing cancels the close.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then 'Forbidden To Exit from Invoice
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + vbOKCancel + vbAbortRetryIgnore, STitle)

            If Answer = vbCancel Then Exit Sub

            Ok = True : Me.Cursor = Cursors.WaitCursor

            If Answer = vbYes Then S_Save(False)

            Me.Cursor = Cursors.Default : SExit = Ok

            If Ok Then Me.Close()
        Else
            ' No prompt is needed here. Setting SExit True lets FormClosing allow the close
            ' without asking again.
            SExit = True : Me.Close()
        End If
    End Sub


    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Resets SExit so Sub_Exit decides again each time.
        SExit = False : Call Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' PerformClick does nothing on a disabled button, and each shortcut also checks Enabled
        ' first.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then 'F10 Save
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then 'F9 New
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then 'F11 Find Next
            ' F11 searches the formatted text of visible cells for SFind. It starts one column
            ' right of the current cell on the current row, then from column 0 on each later row,
            ' and does nothing if no match is found before the end.
            Dim fi As Integer = DG1.CurrentCell.ColumnIndex + 1

            For i As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For j As Integer = fi To DG1.ColumnCount - 1
                    If DG1.Columns.Item(j).Visible Then
                        ' Ok is the shared form flag, so a search overwrites it.
                        Ok = InStr(DG1.Rows(i).Cells(j).FormattedValue, SFind) <> 0

                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(i).Cells(j) : DG1.Rows(i).Cells(j).Selected = True : DG1.Focus() : Exit Sub
                        End If
                    End If
                Next

                fi = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then 'F12 Exit
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label38.Font = New Font(Label38.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While dano is False, SolM_TextChanged skips its SumNumbers call. tNoInv and tCodeInv are
        ' copied from values the caller set.
        dano = False : NoInv = tNoInv : CodeInv = tCodeInv 'Check If There Journal From Stock Or Invoice ?

        Me.UUID = T_UUID 'Check if New Journal

        Call Auto_Size()
        Call Read_ProductStatus(SSend, False)
        Call Read_Money(SMoney, LSolM)
        Call Read_TSale(TSale, True)
        Call Read_PartName(TPayE, "Stock_F", "TPayE")

        SFind = "" 'Search Parameter is = ""

        ' Data is loaded before the change handlers below are attached, so filling the card does
        ' not set IsChanged through them.
        Call FillDataSetAndView() : Call ShowPosition()
        Call Fill_Card(True) 'Add Or Edit 

        ' Every TextBox, ComboBox, CheckBox and DateTimePicker change is routed to
        ' SomethingChanged. Because of its guard, only the first change has any effect.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler CType(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctrl, TextBox).TextChanged, AddressOf Me.SomethingChanged
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler CType(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctrl, ComboBox).TextChanged, AddressOf Me.SomethingChanged
                AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, AddressOf Me.SomethingChanged
            ElseIf TypeOf Ctrl Is CheckBox Then
                AddHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf Me.SomethingChanged
            ElseIf TypeOf Ctrl Is DateTimePicker Then
                AddHandler CType(Ctrl, DateTimePicker).ValueChanged, AddressOf Me.SomethingChanged
            End If

            ' An AccessibleName of "K" marks the controls that also get Field_KeyDown.
            If Ctrl.AccessibleName = "K" Then
                AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close started elsewhere (title bar, Alt+F4) still goes through the save prompt. The
        ' close is cancelled unless SExit ends up True, and Check_For_Edit runs only when the form
        ' really closes.
        If Not SExit Then Sub_Exit() 'Sub Exit
        e.Cancel = Not SExit : If SExit Then Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
    End Sub


    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True : Call Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged 'New Date for Journal
        ' Save is enabled only when Check_For_Quarter returns False for the new date and NewEdit
        ' is True. IsChanged is set directly here, without calling Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit : IsChanged = True
    End Sub

    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged 'Code Write
        On Error Resume Next
        ' Resolves the typed code against ACC_A rows where NoName is false, written as a boolean
        ' for DatabaseType 1 and as the text 'False' otherwise. The first match sets NumCode and
        ' SName; no match clears both.
        If SCode.Text <> "" Then
            Dim DSTo As New DataSet

            If DatabaseType = 1 Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DSTo)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DSTo)
            End If

            If DSTo.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSTo.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ' Setting SName fires SName_TextChanged, which does nothing while SCode is filled,
                ' so the two lookups do not loop.
                SName.Text = DSTo.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = "" : NumCode = ""
            End If

            DSTo.Clear()
        Else
            SName.Text = "" : NumCode = ""
        End If
    End Sub 'Code Write - Change

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged 'Name Write
        On Error Resume Next
        ' The name lookup runs only while the code is empty. Filling SCode then triggers a lookup
        ' by code, which rewrites SName from the same row.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DSTo As New DataSet

            If DatabaseType = 1 Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DSTo)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DSTo)
            End If

            If DSTo.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSTo.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SCode.Text = DSTo.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = ""
            End If

            DSTo.Clear()
        End If
    End Sub 'Name Write - Change
    '==========================================================================================================================================
    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the old SolM value. LSolM is indexed in step with SMoney, and its text
        ' becomes the new SolM.
        MSolM = Val(SolM.Text) : LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub 'Change Money
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Totals follow a change to SolM only after dano is set, not while the form is loading.
        If dano Then Call SumNumbers(2, False)
    End Sub 'Add Number in Currencies
    '==========================================================================================================================================
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim ALA As New FrmALA01 : tCode = SCode.Text : tName = SName.Text
            i = ALA.ShowDialog(Me)

            If i = vbYes Or i = vbOK Then SCode.Text = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only once the name is resolved to a code. An unresolved name opens the
        ' picker instead.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Not OpenHistory Then
            Dim ALA As New FrmALA01 : tCode = SCode.Text : tName = SName.Text
            i = ALA.ShowDialog(Me)

            If i = vbYes Or i = vbOK Then SCode.Text = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub TSale_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSale.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")

            ' When Enter is pressed here and the first grid line has a blank column 0, it is
            ' filled with Users_Stock.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
        End If
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' In column 4, unless Users_Check(23) is set, the first typed character starts Timer1.
        ' This delays Check_Wafa until the following keystrokes have arrived.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer turns itself off, so each start gives exactly one Check_Wafa call.
        Timer1.Enabled = False
        Call Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' PSetCellValue writes the editor value back to the cell at LastCol, LastRow.
                ' CCell then returns the next column, or -1 at the end of the row.
                Call PSetCellValue(1, LastCol, LastRow)

                DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)

                ' At the end of a row, moves to the next row's first cell and copies column 0 from
                ' the row above if it is blank. Example: leaving row 2's last column lands on row
                ' 3, which takes row 2's column 0.
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))

                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing its value back.
                bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            Case Keys.Up
                ' Commits the value first, then passes the arrow key on to the grid.
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape behave as in Text1; arrow keys are not handled here and stay with the
    ''' combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)

                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))

                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text1, applied to the date editor.
    ''' </summary>
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)

                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))

                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : TDate1.Visible = False : DG1.Focus()
        End Select
    End Sub

End Class
