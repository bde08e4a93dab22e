' Handles the keyboard for the form's header fields and for the line grid DG1 and its overlay
' editors Text1, ACombo1 and TDate1. Enter moves focus on by sending TAB, and F4 opens a lookup
' dialog. The current code and name go to the dialog through shared MdlConnection fields, and a
' value from the dialog's chosen row is copied back. The editors save with PSetCellValue and then
' move with Module08.CCell, which returns -1 when the row is finished, so the cursor wraps to the
' next row. Every handler except Timer1_Tick runs under On Error Resume Next, so a failing
' statement is skipped.
Imports Newtonsoft.Json
Imports System.Drawing
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports Analog
Imports System.Runtime.CompilerServices

Partial Public Class FrmVELLANO12
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Which lookup opens depends on Inv_Rec.TableType (0, 1 or 2) and a different permission call
    ''' for each. F4 does nothing while MdlConnection.OpenHistory is set.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' Enter queues a TAB, so focus moves to the next control after this handler returns.
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And MdlConnection.Users_CheckL(1) And Inv_Rec.TableType = 0 And Not MdlConnection.OpenHistory Then
            Dim p As New FrmALE01
            MdlConnection.tCode = SCode.Text
            MdlConnection.tName = SName.Text
            ' A result of 1 or 6 means DialogResult.OK or Yes. Any other result leaves SCode
            ' unchanged.
            i = p.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                ' If the dialog grid has no current row, this statement fails and is skipped, so
                ' SCode keeps its text.
                SCode.Text = p.DG(1, p.DG.CurrentRow.Index).Value
            End If
            p.Dispose()
        ElseIf e.KeyCode = Keys.F4 And MdlConnection.Users_EmpChk(51) And Inv_Rec.TableType = 1 And Not MdlConnection.OpenHistory Then
            Dim s As New FrmALE02
            MdlConnection.tCode = SCode.Text
            MdlConnection.tName = SName.Text
            i = s.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = s.DG(1, s.DG.CurrentRow.Index).Value
            End If
            s.Dispose()
        ElseIf e.KeyCode = Keys.F4 And MdlConnection.Users_EmpChk(61) And Inv_Rec.TableType = 2 And Not MdlConnection.OpenHistory Then
            Dim v As New FrmALE03
            MdlConnection.tCode = SCode.Text
            MdlConnection.tName = SName.Text
            i = v.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = v.DG(1, v.DG.CurrentRow.Index).Value
            End If
            v.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works like SCode_KeyDown. The difference is that Enter also opens the lookup while NumCode
    ''' is empty.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' With a non-empty NumCode, Enter only tabs. The ElseIf below then opens the lookup for
        ' Enter only when NumCode is empty.
        If e.KeyCode = Keys.Return And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NumCode = "") And MdlConnection.Users_CheckL(1) And Inv_Rec.TableType = 0 And Not MdlConnection.OpenHistory Then
            Dim p As New FrmALE01
            MdlConnection.tCode = SCode.Text
            MdlConnection.tName = SName.Text
            i = p.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = p.DG(1, p.DG.CurrentRow.Index).Value
            End If
            p.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NumCode = "") And MdlConnection.Users_EmpChk(51) And Inv_Rec.TableType = 1 And Not MdlConnection.OpenHistory Then
            Dim s As New FrmALE02
            MdlConnection.tCode = SCode.Text
            MdlConnection.tName = SName.Text
            i = s.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = s.DG(1, s.DG.CurrentRow.Index).Value
            End If
            s.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NumCode = "") And MdlConnection.Users_EmpChk(61) And Inv_Rec.TableType = 2 And Not MdlConnection.OpenHistory Then
            Dim v As New FrmALE03
            MdlConnection.tCode = SCode.Text
            MdlConnection.tName = SName.Text
            i = v.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = v.DG(1, v.DG.CurrentRow.Index).Value
            End If
            v.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both the customer code box and the customer name box. Only CCode receives
    ''' the chosen value.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And MdlConnection.Users_EmpChk(71) And Not MdlConnection.OpenHistory Then
            Dim p As New FrmALE04
            MdlConnection.tCode = CCode.Text
            MdlConnection.tName = Customer.Text
            i = p.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = p.DG(1, p.DG.CurrentRow.Index).Value
            End If
            p.Dispose()
        End If
    End Sub

    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And MdlConnection.Users_EmpChk(81) And Not MdlConnection.OpenHistory Then
            Dim p As New FrmSLE80
            MdlConnection.gStr = ContractNo.Text
            ' The shared code, name, group and R fields are cleared so the dialog starts
            ' unfiltered by earlier lookups. Only gStr carries the typed contract number.
            MdlConnection.tCode = ""
            MdlConnection.tName = ""
            MdlConnection.tGroup = ""
            MdlConnection.tCodeR = ""
            MdlConnection.tNoInv = ArNoInvContract.Text
            ' CodeInvContract is offset by 51 before it is passed on. For example, "53" becomes 2,
            ' and an empty box gives -51.
            MdlConnection.tCodeInv = CInt(Val(CodeInvContract.Text) - 51)
            ' The dialog receives the database name from the previous selection through its Tag.
            p.Tag = CoD
            If p.ShowDialog(Me) = DialogResult.OK Then
                ' Val turns a non-numeric first column into 0, so CoUUID then holds "0".
                CoUUID = CStr(Val(p.DG(0, p.DG.CurrentRow.Index).Value))
                ContractNo.Text = p.DG(2, p.DG.CurrentRow.Index).Value
                ' An empty LastDataBase clears CoD. Otherwise GeneralConnection is called with
                ' DataName before CoD takes the dialog's database name.
                If p.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    MdlConnection.GeneralConnection(MdlConnection.DataName, False)
                    CoD = p.LastDataBase.Text
                End If
            End If
            p.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter also seeds the first grid row. Blank stock and group cells (columns 0 and 1) get the
    ''' defaults from Inv_Rec.
    ''' </summary>
    Private Sub PayTime_KeyDown(sender As Object, e As KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
            If DG1(0, 0).Value = "" Then
                DG1(0, 0).Value = Inv_Rec.Stock
            End If
            If DG1(1, 0).Value = "" Then
                DG1(1, 0).Value = Inv_Rec.SGroup
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first character typed into the column-4 editor starts Timer1, and only when
    ''' Users_Check(23) is false. Later characters do not restart it.
    ''' </summary>
    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        If DG1.CurrentCell.ColumnIndex = 4 And Not MdlConnection.Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then
                Timer1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer is one-shot: it disables itself, then runs Check_Wafa on whatever Text1 holds at
    ''' that moment. Characters typed before the tick are included.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    ''' <summary>
    ''' LastCol and LastRow name the cell the editor was opened on. PSetCellValue writes the
    ''' editor's value back there before the cursor moves.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' CCell gives the column to move to from the current one, or -1 when the row has
                ' no further stop.
                i = Module08.CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' On wrapping, the cursor goes to the next row at the column CCell returns for
                    ' -1. The new row inherits stock and group from the row above when they are
                    ' blank. Group is copied only when Inv_Rec.SGroup is set.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(Module08.CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without calling PSetCellValue, so the typed value is
            ' discarded.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' After saving, the arrow is re-sent to the grid so it moves the row itself.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown, with no arrow-key cases.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = Module08.CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(Module08.CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as ACombo1_KeyDown, for the date editor.
    ''' </summary>
    Private Sub TDate1_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = Module08.CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(Module08.CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' All grid keys are ignored while DG1 has no rows.
        If DG1.RowCount > 0 Then
            ' F1 and F4 on columns 2 to 4 open the same BL1 lookup; the last argument is 1 for F1
            ' and 0 for F4. Column 2 passes its own value as the first argument, column 3 as the
            ' second, and column 4 neither. All three pass the row's column-1 value.
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F2 Then
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' The combo's list is loaded before its Text is set to the cell value, so the
                ' current value can match an entry.
                Module02.Read_Stock(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Module02.Read_SGroup(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And MdlConnection.Users_Check(35) Then
                Module02.Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And MdlConnection.Users_Check(35) Then
                Module02.Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And MdlConnection.Users_Check(11) And MdlConnection.Users_Check(35) Then
                Module02.Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And MdlConnection.Users_Check(11) And Not MdlConnection.Users_Check(35) Then
                ' The input is cut to 30 characters. Cancel or an empty entry returns "", which
                ' leaves the cell unchanged.
                Dim s As String = Mid(InputBox(DG1.Columns(7).HeaderText, MdlConnection.STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
                If s <> "" Then
                    DG1(7, DG1.CurrentRow.Index).Value = s
                    i = Module08.CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                Module02.Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
                Dim v As New FrmPriceE
                MdlConnection.gStr = DG1(2, DG1.CurrentRow.Index).Value
                MdlConnection.gStr1 = DG1(9, DG1.CurrentRow.Index).Value
                MdlConnection.tCode = SCode.Text
                MdlConnection.tSolM = Val(SolM.Text)
                MdlConnection.tMoney = SMoney.Text
                If v.ShowDialog(Me) = DialogResult.OK Then
                    ' CutS trims the selected list text and Val keeps its number. Sum_Qty then
                    ' recalculates from this cell.
                    DG1(11, DG1.CurrentRow.Index).Value = Val(Module02.CutS(v.List1.Text))
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 Then
                Activation_Item(1, 3)
                ' Date columns 17 and 18 use the date editor. A blank cell starts from the
                ' document date SDate.
                If DG1(17, DG1.CurrentRow.Index).Value = "" Then
                    TDate1.Value = SDate.Value
                Else
                    TDate1.Value = CDate(DG1(17, DG1.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 Then
                Activation_Item(1, 3)
                If DG1(18, DG1.CurrentRow.Index).Value = "" Then
                    TDate1.Value = SDate.Value
                Else
                    TDate1.Value = CDate(DG1(18, DG1.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                ' Copy changes nothing, so unlike cut and paste it neither re-sums nor marks the
                ' form as changed.
                Module08.Cmd_Copy_S1(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Totals are recomputed (SumNumbers 1 and 2) and the change is flagged only when
                ' the cut or paste reports success.
                If Module08.Cmd_Cut_S1(DG1, SDate) Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Module08.Cmd_Past_S1(DG1, False) Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row at once, with no confirmation, then refreshes both
                ' totals.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Return Then
                ' SuppressKeyPress stops the grid's own Enter handling, which would otherwise move
                ' down a row before CCell's move.
                e.SuppressKeyPress = True
                i = Module08.CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(Module08.CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets queued window messages run so the new current cell is processed
                ' before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
End Class
