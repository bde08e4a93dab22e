' Drives a stock-document entry form: on load it reads the record identified by tNoInv, tCodeInv
' and T_UUID, fills the header lists, shows the line-item grid DG1 and wires change tracking into
' every input. Header combos (Stock, Customer, SName) look each other up in ACC_Z and, depending
' on CodeInv, push their values into grid columns 0 and 16. Grid cells are edited through overlay
' controls (Text1, ACombo1), and Enter on the grid or an overlay moves to the next cell chosen by
' CCell. The flags dano, IsChanged, SFind, SExit and NewEdit are shared across handlers, and the
' order in which they are set decides whether lookups cascade, whether saving is allowed and
' whether the form may close.
Imports System.Windows.Forms.DataGridView
Imports System.Runtime.InteropServices
Partial Public Class FrmVELLANO40
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form-level shortcuts: F10 saves and F9 starts a new record, each only while its button is
    ''' enabled. F11 repeats the last search text held in SFind, and F12 exits. Alt underlines the
    ''' header labels when Users_CheckL(0) is True.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' The search starts one column right of the current cell and only moves forward,
            ' without wrapping. For example, from row 2, column 5 it checks row 2 from column 6
            ' on, then row 3 from column 0. If nothing matches, the selection stays where it was.
            Dim StartC As Integer, StartR As Integer
            StartC = DG1.CurrentCell.ColumnIndex + 1
            StartR = DG1.CurrentRow.Index
            For r = StartR To DG1.RowCount - 1
                For c = StartC To DG1.ColumnCount - 1
                    ' Hidden columns are skipped, so only text the user can see is matched. InStr
                    ' compares each cell's formatted display text.
                    If DG1.Columns(c).Visible() = True Then
                        Ok = InStr(CStr(DG1.Rows(r).Cells(c).FormattedValue), SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(r).Cells(c)
                            DG1.Rows(r).Cells(c).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                ' Every row after the first is scanned from column 0.
                StartC = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf (e.KeyCode = Keys.Menu) And Users_CheckL(0) = True Then
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label9.Font = New Font(Label9.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)

        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' dano is cleared before any list is filled, so the combo SelectedIndexChanged handlers
        ' below do not run their ACC_Z lookups while the form is still loading.
        dano = False

        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        Read_Transfer_Rec(0, NoInv, CodeInv, Transfer_Rec)

        Read_PartName(TPayE, "Stock_F", "TPayE")

        Auto_Size()

        Read_Money(SMoney, LSolM)

        Read_TSale(TSale, False)

        Read_FSalesMan(SalesMan, CodeInv)

        Read_Stock(Stock)
        Read_Text(SName, "ACC_Z", "Ras")

        Read_Stock(Customer)

        ' Fill_Card runs after all header lists are loaded and before the change handlers are
        ' attached. Filling the record therefore does not call SomethingChanged. Handlers declared
        ' with Handles, such as SDate_ValueChanged, are already active at this point.
        Fill_Card(True)
        FillDataSetAndView()

        ShowPosition()

        ' Each text box, combo, check box and date picker gets a handler that marks the record as
        ' changed. Controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each c As Control In GetAllControls(Me.Controls)
            If TypeOf (c) Is TextBox Then
                AddHandler DirectCast(c, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, TextBox).TextChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (c) Is ComboBox Then
                AddHandler DirectCast(c, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, ComboBox).TextChanged, Sub(a, b) SomethingChanged()
                AddHandler DirectCast(c, ComboBox).SelectedIndexChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (c) Is CheckBox Then
                AddHandler DirectCast(c, CheckBox).CheckedChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf (c) Is DateTimePicker Then
                AddHandler DirectCast(c, DateTimePicker).ValueChanged, Sub(a, b) SomethingChanged()
            End If

            If c.AccessibleName = "K" Then
                AddHandler c.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Sub_Exit decides whether leaving is allowed by setting SExit. The close is cancelled
        ' unless SExit ends up True, and Check_For_Edit runs only when the form really closes.
        If SExit = False Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
        If SExit = True Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 8, True, TPayE.Text, True)
        End If
    End Sub
    Private Sub SomethingChanged()
        ' Majed runs only on the first change after IsChanged was last cleared; later edits just
        ' return.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving is allowed only while NewEdit is True and Check_For_Quarter returns False for the
        ' chosen date. IsChanged is set directly here, so if the date is the first edit, a later
        ' SomethingChanged will not call Majed.
        CmdSave.Enabled = Not (Check_For_Quarter(SDate.Value)) And NewEdit
        IsChanged = True
    End Sub
    Private Sub Stock_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Stock.SelectedIndexChanged
        On Error Resume Next
        ' The lookup runs only when dano is set, Transfer_Rec.Check(4) is True and a stock is
        ' chosen. dano is cleared during the work so that assigning SalesMan.Text cannot start
        ' another handler's lookup, then set again at the end. With On Error Resume Next, a
        ' failing step is skipped and dano is still restored.
        If dano = True And Transfer_Rec.Check(4) = True And Stock.Text <> "" Then
            dano = False
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] = '" & Replace(Stock.Text, "'", "''") & "'", "ACC_Z", DS)
            If DS.Tables("ACC_Z").Rows.Count > 0 Then SalesMan.Text = DS.Tables("ACC_Z").Rows(0).Item("Ras").ToString()
            ' CodeInv 20 leaves the grid alone. 21 puts Stock in column 0 and Customer in column
            ' 16 of every row, and 22 swaps the two.
            If CodeInv <> 20 Then
                For R = 0 To DG1.RowCount - 1
                    If CodeInv = 21 Then
                        DG1.Item(0, R).Value = Stock.Text
                        DG1.Item(16, R).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        DG1.Item(0, R).Value = Customer.Text
                        DG1.Item(16, R).Value = Stock.Text
                    End If
                Next
            End If
            ' The lookup table is emptied after each use so its rows do not carry into the next
            ' lookup.
            DS.Tables("ACC_Z").Clear()
            dano = True
        End If
    End Sub
    Private Sub Customer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Customer.SelectedIndexChanged
        On Error Resume Next
        ' Mirrors the Stock handler but is gated by Transfer_Rec.Check(5). It fills SName from the
        ' Ras value of the matching ACC_Z row and rewrites the grid columns with the same CodeInv
        ' rules.
        If dano = True And Transfer_Rec.Check(5) = True And Customer.Text <> "" Then
            dano = False
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] = '" & Replace(Customer.Text, "'", "''") & "'", "ACC_Z", DS)
            If DS.Tables("ACC_Z").Rows.Count > 0 Then SName.Text = DS.Tables("ACC_Z").Rows(0).Item("Ras").ToString()
            If CodeInv <> 20 Then
                For R = 0 To DG1.RowCount - 1
                    If CodeInv = 21 Then
                        DG1.Item(0, R).Value = Stock.Text
                        DG1.Item(16, R).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        DG1.Item(0, R).Value = Customer.Text
                        DG1.Item(16, R).Value = Stock.Text
                    End If
                Next
            End If
            DS.Tables("ACC_Z").Clear()
            dano = True
        End If
    End Sub
    Private Sub SName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SName.SelectedIndexChanged
        On Error Resume Next
        ' Reverse lookup: finds the ACC_Z row whose Ras equals SName and shows its UserName in
        ' Customer. Because dano is False during that assignment, the Customer handler does not
        ' run its own lookup in return.
        If dano = True And Transfer_Rec.Check(5) = True And SName.Text <> "" Then
            dano = False
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & Replace(SName.Text, "'", "''") & "'", "ACC_Z", DS)
            If DS.Tables("ACC_Z").Rows.Count > 0 Then Customer.Text = DS.Tables("ACC_Z").Rows(0).Item("UserName").ToString()
            DS.Tables("ACC_Z").Clear()
            dano = True
        End If
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The current rate is kept in MSolM before switching. LSolM is a parallel list with the
        ' same indexes as SMoney: choosing currency index 2 selects LSolM index 2 and copies its
        ' text into SolM.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            ' F4 asks for a document number and stores it in SFind, which is also the text F11
            ' searches for. An empty answer or a cancelled prompt does nothing.
            SFind = InputBox(LMessage(164), STitle, SFind)
            If SFind = "" Then Exit Sub
            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Only when a Stock_F row with this number and the current NoInv exists is the
                ' open record released through Check_For_Edit. The form then switches UUID and
                ' reloads. Otherwise the current record stays.
                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 8, True, TPayE.Text, True)
                UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString()
                DS.Clear()
                NewEdit = New_Edit(16)
                Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub TSale_KeyDown(sender As Object, e As KeyEventArgs) Handles TSale.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
            ' After Enter, blank cells in the first grid row get default values from Transfer_Rec.
            ' An empty cell (Nothing) also compares equal to "" here. If the grid has no rows, the
            ' errors are skipped.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Transfer_Rec.FStock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Transfer_Rec.SGroup
            If DG1.Item(16, 0).Value = "" Then DG1.Item(16, 0).Value = Transfer_Rec.TStock

        End If
    End Sub
    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next

        ' In column 4, unless Users_Check(23) is set, the first typed character starts Timer1.
        ' Later characters do not restart it, so Check_Wafa runs once per edit after the timer
        ' interval rather than on every keystroke.
        If DG1.CurrentCell.ColumnIndex = 4 And Users_Check(23) = False And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then
                Timer1.Enabled = True
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is stopped first so each start produces a single check of the text, for column
        ' 4 of the current row.
        Timer1.Enabled = False
        Check_Wafa(Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor's value back to the cell it was opened on (LastCol,
                ' LastRow), then moves on the same way as Enter in the grid.
                PSetCellValue(LastCol, LastRow)

                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                ' CCell returns -1 when no later column in the row is available. The cursor then
                ' moves to the next row at the column CCell gives for -1, and blank columns 0 and
                ' 16 are copied from the row above. On the last row, the move fails and the error
                ' is skipped.
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then DG1.Item(16, DG1.CurrentRow.Index).Value = DG1.Item(16, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing its text back to the grid.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit the value first, then pass the arrow key to the grid so the
                ' row changes there.
                PSetCellValue(LastCol, LastRow)

                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)

                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same commit-and-advance behaviour as the Text1 editor, for the drop-down
                ' overlay.
                PSetCellValue(LastCol, LastRow)

                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then DG1.Item(16, DG1.CurrentRow.Index).Value = DG1.Item(16, DG1.CurrentRow.Index - 1).Value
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
        Dim T As String
        On Error Resume Next
        ' With an empty grid, no shortcut does anything.
        If DG1.RowCount > 0 Then
            ' F1 on columns 2, 3 or 4 opens Activation_FrmBL1 with a final argument of 1; F4 on
            ' the same columns passes 0. The cell's own value goes in the first or second
            ' argument, and column 1 of the row is passed as well.
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
                Exit Sub
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
                Exit Sub
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
                Exit Sub
            End If
            If e.KeyCode = Keys.F2 Then
                ' F2 opens the overlay editor on the current cell without an initial character.
                pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)

            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value of the cell directly above, which is only possible from the
                ' second row down.
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
                T = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
                If T <> "" Then
                    DG1.Item(7, DG1.CurrentRow.Index).Value = T
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then

                Dim f As New FrmPriceE
                ' FrmPriceE reads its inputs from these shared variables, so they must be set
                ' before ShowDialog. Only on OK is column 10 replaced with the number taken from
                ' the chosen list entry and the quantities recalculated. The dialog is disposed
                ' either way.
                gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value 'السعر في الفاتورة
                tCode = "" 'العملة رقم الصنف
                tSolM = Val(SolM.Text) 'المعادل في الفاتورة
                tMoney = SMoney.Text 'العملة في الفاتورة

                If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    DG1.Item(10, DG1.CurrentRow.Index).Value = Val(CutS(f.List1.Text))
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    SomethingChanged()
                End If
                f.Dispose()
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 13 Then
                Read_ProductStatus(ACombo1, False)
                Activation_Item(1)
                ACombo1.Text = DG1.Item(13, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 14 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(14, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 15 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
                Activation_Item(1)
                ACombo1.Text = DG1.Item(15, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 16 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1.Item(16, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_S4(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste change totals only when they report success, so SumNumbers and
                ' SomethingChanged run only then.
                If Cmd_Cut_S4(DG1, SDate) = True Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_S4(DG1, False) = True Then
                    SumNumbers()
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row immediately, without asking, then recomputes totals
                ' and marks the record changed.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' The key is suppressed so the grid's own Enter handling does not also move the
                ' cursor down. Navigation then follows the same CCell rules as the overlay
                ' editors.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then DG1.Item(16, DG1.CurrentRow.Index).Value = DG1.Item(16, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If

                Application.DoEvents()
            End If
        End If

    End Sub
End Class
