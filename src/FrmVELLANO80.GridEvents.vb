' Handles mouse, keyboard and formatting events for the form's five grids. In DG1 and DG2,
' double-clicks, function keys and typed characters go to helpers such as Activation_Item,
' pEditGrid and PSetCellValue, which work on a floating editor (ACombo1/ACombo2, Text2,
' TDate1/TDate2) for the current cell; they share the LastCol/LastRow position and the bDoNotEdit
' flag that marks an editor as open. A right-click on a filled DG1 or DG2 row sets shared fields
' (T_UUID, tCode, MenuType, and tGroup for DG1) before PopMnu acts on them. Rows in DG3 open an
' invoice dialog, switching the database connection for the dialog when the row belongs to other
' data; DG4 rows are passed to Open_Invoices_From_DG4.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each branch picks an editor from the current cell's column and from DG1_Type, so the same
    ''' column index means different fields in layout 1 and layout 2. Header clicks (RowIndex -1)
    ''' are ignored. VB's And does not short-circuit, so every Users_Check call in a condition is
    ''' evaluated. A double-click matching no branch does nothing.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub

        ' Most branches follow the same three steps: fill ACombo1's list for the field, show it
        ' over the cell with Activation_Item(1, 1), then set its text to the cell's current value
        ' so editing starts from what is already there.
        If DG1.CurrentCell.ColumnIndex = 0 And DG1_Type = 1 Then 'المخزن

            Call Read_Stock(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 1 Then 'المجموعة

            Call Read_SGroup(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 1 Then 'اسم الصنف 

            ' Columns 2, 3 and 4 open the item lookup through Activation_FrmBL1 and differ only in
            ' the search key: the name from column 2, the barcode from column 3, or no key. Each
            ' passes column 1 as the group.
            Call Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 3 And DG1_Type = 1 Then 'الباركود

            Call Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 1 Then 'الرقم المتسلسل

            Call Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 5 And DG1_Type = 1 And Users_Check(35) = True Then 'الوحده

            ' Columns 5 and 6 open a list only when Users_Check(35) is True; otherwise
            ' double-clicking them does nothing.
            Call Read_Text(ACombo1, "Stock_G", "Mensure")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 6 And DG1_Type = 1 And Users_Check(35) = True Then 'اللون

            Call Read_Text(ACombo1, "Stock_G", "Color")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And DG1_Type = 1 And Users_Check(35) = True Then 'السريال

            ' The list of values is read for the item whose code is in column 2 of the same row.
            Call Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And DG1_Type = 1 And Users_Check(35) = False Then 'السريال

            ' When Users_Check(35) is False, column 7 takes free text instead. The prompt shows
            ' the column header and the cell's value as the default, and Mid keeps only the first
            ' 30 characters, so a 35-character entry is stored as its first 30. InputBox returns
            ' an empty string on Cancel, so Cancel or an empty entry leaves the cell unchanged.
            Dim S As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If S <> "" Then
                DG1.Item(7, DG1.CurrentRow.Index).Value = S
                ' CCell gives the column to move to after the edit, and the current cell moves
                ' there on the same row.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 9 And DG1_Type = 1 Then 'الصلاحيه

            Call Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 11 And DG1_Type = 1 Then 'السعر

            ' The price picker opens only for a row that has an item code.
            If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then

                Dim Frm As New FrmPriceE
                ' FrmPriceE takes its inputs from these shared variables, so they must be set
                ' before ShowDialog: the item code, the column 9 value, and this form's SCode,
                ' SolM and SMoney.
                gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text

                If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    ' The picked entry goes through CutS and then Val, so text that is not numeric
                    ' is stored as 0. Sum_Qty then recalculates from the edited cell, and
                    ' SomethingChanged marks the document as changed.
                    DG1.Item(11, DG1.CurrentRow.Index).Value = Val(CutS(Frm.List1.Text))
                    Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    SomethingChanged()

                End If
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv = 0 And DG1_Type = 1 Then 'تاريخ الانتاج

            ' When InvCodeInv is 0, the date is typed with the TDate1 picker; an empty cell starts
            ' at SDate's date, and any other cell text is converted to a Date when assigned.
            Call Activation_Item(1, 3)
            If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(17, DG1.CurrentRow.Index).Value
            End If


        ElseIf DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv = 0 And DG1_Type = 1 Then 'تاريخ الانتهاء

            Call Activation_Item(1, 3)
            If DG1.Item(18, DG1.CurrentRow.Index).Value = "" Then
                TDate1.Value = SDate.Value
            Else
                TDate1.Value = DG1.Item(18, DG1.CurrentRow.Index).Value
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 17 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) = True Then 'تاريخ الانتاج

            ' When InvCodeInv is not 0 and Users_Check(35) is True, the date is picked from the
            ' item's stored Date1 values instead of typed. With Users_Check(35) False, nothing
            ' happens.
            Call Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(17, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 18 And InvCodeInv <> 0 And DG1_Type = 1 And Users_Check(35) = True Then 'تاريخ الانتهاء

            Call Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(18, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 1 And DG1_Type = 2 Then 'الوحده

            ' Layout 2 of DG1 keeps unit, color and type in columns 1, 2 and 4, all listed from
            ' Stock_G.
            Call Read_Text(ACombo1, "Stock_G", "Mensure")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 2 And DG1_Type = 2 Then 'اللون

            Call Read_Text(ACombo1, "Stock_G", "Color")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value

        ElseIf DG1.CurrentCell.ColumnIndex = 4 And DG1_Type = 2 Then 'النوع

            Call Read_Text(ACombo1, "Stock_G", "Type")
            Call Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value

        End If

    End Sub

    ''' <summary>
    ''' If an editor is still open when another cell is clicked, its value is written to the cell
    ''' last edited (LastCol, LastRow) before the selection moves on.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        If bDoNotEdit Then
            Call PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' Typed characters are passed to pEditGrid with the current position. The RowCount check
    ''' matters because an empty grid has no CurrentCell, and reading its ColumnIndex would fail.
    ''' </summary>
    Private Sub DG1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If (DG1.RowCount > 0) Then Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 and Color2 are read at fixed positions: three digits each at offsets 0, 5 and 10
        ' give red, green and blue. For "255, 240, 200" that gives 255, 240 and 200. Each part
        ' must be 0–255 and the text must be at least 13 characters long. These styles are reset
        ' on every formatting event.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Con_Rec.Color1.Substring(0, 3)), CInt(Con_Rec.Color1.Substring(5, 3)), CInt(Con_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Con_Rec.Color2.Substring(0, 3)), CInt(Con_Rec.Color2.Substring(5, 3)), CInt(Con_Rec.Color2.Substring(10, 3)))
    End Sub
    ''' <summary>
    ''' On Error Resume Next lets any failure here pass silently. The menu applies only to DG1
    ''' layout 1, and is skipped for an empty grid or when OpenHistory is set.
    ''' </summary>
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If Not DG1_Type = 1 Then Return
        If DG1.RowCount = 0 Or OpenHistory = True Then Return
        ' HitTest gives -1 when the pointer is not over a row, and the current row is used then.
        ' Rows with no item code in column 2 get no menu.
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG1.CurrentRow.Index
        If DG1.Item(2, R).Value = "" Then Exit Sub

        ' The captions come from TInvoices11, and each entry is enabled by its own Users_CheckL
        ' permission. MenuType 4 tells the shared menu handlers that the source is DG1; DG2 uses
        ' 0.
        If e.Button = Windows.Forms.MouseButtons.Right Then

            EditAC.Text = TInvoices11(35)
            MoveAC.Text = TInvoices11(36)

            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            MenuType = 4

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' The code is embedded in the SQL text with single quotes doubled, so O'Neil becomes
            ' O''Neil. DS is cleared after the read so the rows do not carry over to the next use
            ' of DS.
            Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1.Item(2, R).Value & "", "'", "''") & "'", "StockAB", DS)
            ' Only the first match is used. If there is no match, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            DS.Clear()

            ' tCode and tGroup keep the clicked row's code and group for the menu actions.
            tCode = DG1.Item(2, R).Value
            tGroup = DG1.Item(1, R).Value

        End If

    End Sub


    ''' <summary>
    ''' Text2 edits a DG2 cell. Enter writes the value back and moves on: CCell returns -1 when the
    ''' row has no further column, and then the move goes to the next row at column CCell(DG2, -1).
    ''' On the last row that index does not exist, and On Error Resume Next leaves the selection
    ''' where it is.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Enter

                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()

                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape

                ' Escape closes the editor without PSetCellValue, so the typed text is dropped and
                ' the cell keeps its value.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()

            Case Keys.Up

                ' Up and Down write the value back first, then send the arrow key after focus has
                ' returned to DG2, so the grid itself moves the selection.
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")

            Case Keys.Down

                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")

        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text2. Up and Down are not handled here and stay with the
    ''' combo box.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Enter

                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()

                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape

                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()

        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling for the date editor of DG2.
    ''' </summary>
    Private Sub TDate2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Enter

                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()

                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape

                bDoNotEdit = False
                TDate2.Visible = False
                DG2.Focus()

        End Select
    End Sub


    ''' <summary>
    ''' Keyboard editing for DG2. F2 opens the editor with Chr(0), so no typed character is passed.
    ''' F3 copies the value from the row above into the current column, and only below the first
    ''' row. F4 runs the same lookups as a double-click, F8 deletes the current row, and Return
    ''' moves to the next cell.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then

            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)

            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then

                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                ' After a value is copied or a row removed, SumNumbers(2, False) recalculates the
                ' DG2 totals, and SomethingChanged marks the document as changed.
                SumNumbers(2, False)
                SomethingChanged()

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then 'الاسم
                Call Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then 'الكود
                Call Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then 'الاسم1
                Call Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then 'الكود
                Call Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then 'ملاحظات

                Call Read_Text(ACombo2, "ACC_X", "Note")
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then 'نوع العمله

                Call Read_SMoney(ACombo2)
                Call Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then 'تاريخ الاستحقاق

                Call Activation_Item(2, 3)
                If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                    TDate2.Value = SDate.Value
                Else
                    TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
                End If

            ElseIf e.KeyCode = Keys.F8 Then

                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
                SomethingChanged()

            ElseIf e.KeyCode = Keys.Return Then
                ' The key is suppressed so the grid does not make its own downward move, and the
                ' move follows CCell instead, wrapping to the next row on -1.
                e.SuppressKeyPress = True

                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)

                End If

                ' DoEvents lets the grid process the change of selection before the handler
                ' returns.
                Application.DoEvents()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Each column gets the same action that F4 gives it in DG2_KeyDown: account lookups for
    ''' columns 2 to 5, lists for notes and currency, and the date picker for column 9.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then 'الاسم
            Call Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then 'الكود
            Call Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then 'الاسم1
            Call Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then 'الكود
            Call Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then 'ملاحظات

            Call Read_Text(ACombo2, "ACC_X", "Note")
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value

        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then 'نوع العمله

            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value

        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then 'تاريخ الاستحقاق

            Call Activation_Item(2, 3)
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same as DG1_CellClick: an open editor's value is written back before the click moves the
    ''' selection.
    ''' </summary>
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit Then
            Call PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If (DG2.RowCount > 0) Then Call pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Works like DG1_MouseDown but without the layout check. The code is looked up in ACC_A,
    ''' MenuType is 0, and tGroup is not changed here.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory = True Then Return
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        If DG2.Item(2, R).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            EditAC.Text = TInvoices11(33)
            MoveAC.Text = TInvoices11(34)

            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()

            tCode = DG2.Item(2, R).Value

        End If
    End Sub


    ''' <summary>
    ''' Enter opens the current row's invoice, and the key is suppressed so the grid does not move
    ''' down first.
    ''' </summary>
    Private Sub DG3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And DG3.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Invoices_From_DG3(DG3.CurrentRow.Index)
        End If
    End Sub
    Private Sub DG3_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG3.CellDoubleClick
        If e.RowIndex >= 0 And DG3.RowCount > 0 Then Call Open_Invoices_From_DG3(DG3.CurrentRow.Index)
    End Sub
    Private Sub DG3_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG3.CellFormatting
        DG3.DefaultCellStyle.BackColor = Color.LightGreen
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Fills the shared invoice fields from the row (number from column 2, UUID from column 0, kind
    ''' from column 9) and opens the matching invoice dialog modally. Does nothing while OpenHistory
    ''' is set.
    ''' </summary>
    Private Sub Open_Invoices_From_DG3(Row As Integer)
        On Error Resume Next
        If OpenHistory = True Then Exit Sub

        tNoInv = DG3.Item(2, Row).Value
        T_UUID = DG3.Item(0, Row).Value
        ' Val turns a non-numeric cell into 0, and 0 takes the FrmVELLANO50 branch.
        tCodeInv = CInt(Val(DG3.Item(9, Row).Value))

        ' Below 27, the invoice opens in FrmVELLANO50; otherwise it opens in FrmVELLANO63.
        If tCodeInv < 27 Then

            Dim Frm As New FrmVELLANO50
            Frm.CoUUID = UUID

            ' Column 10 names the data the invoice belongs to. When it differs from DataName, the
            ' dialog is tagged "Freeze" and the connection is switched to that data while the
            ' dialog is open.
            If DG3.Item(10, Row).Value <> DataName Then
                Frm.Tag = "Freeze"
                Call GeneralConnection(DG3.Item(10, Row).Value, False)
            End If

            ' The save flag is cleared before the dialog opens, so only a save made in this dialog
            ' triggers Ref(3). Slot 17 belongs to FrmVELLANO50 and slot 19 to FrmVELLANO63.
            Is_Save(17) = False
            ' New_Edit takes the user's permission from Users_CheckL, and the dialog's search
            ' entry is cleared before it opens.
            New_Edit(17) = Users_CheckL(112)
            GSearch(13) = ""

            Frm.ShowDialog(Me)

            ' The connection is restored before Ref(3), so the refresh reads from DataName again.
            If DG3.Item(10, Row).Value <> DataName Then
                Call GeneralConnection(DataName, False)
            End If

            If Is_Save(17) = True Then
                Call Ref(3)
            End If

        Else

            ' Same steps as the branch above, using FrmVELLANO63 with save slot 19, permission 122
            ' and search slot 19.
            Dim Frm As New FrmVELLANO63
            Frm.CoUUID = UUID

            If DG3.Item(10, Row).Value <> DataName Then
                Frm.Tag = "Freeze"
                Call GeneralConnection(DG3.Item(10, Row).Value, False)
            End If

            Is_Save(19) = False
            New_Edit(19) = Users_CheckL(122)
            GSearch(19) = ""

            Frm.ShowDialog(Me)

            If DG3.Item(10, Row).Value <> DataName Then
                Call GeneralConnection(DataName, False)
            End If

            If Is_Save(19) = True Then
                Call Ref(3)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Enter opens the current DG4 row's invoice through Open_Invoices_From_DG4, and the key is
    ''' suppressed so the grid does not move down first.
    ''' </summary>
    Private Sub DG4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG4.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And DG4.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Invoices_From_DG4(DG4.CurrentRow.Index)
        End If
    End Sub
    Private Sub DG4_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG4.CellDoubleClick
        If e.RowIndex >= 0 And DG4.RowCount > 0 Then Call Open_Invoices_From_DG4(DG4.CurrentRow.Index)
    End Sub
    ''' <summary>
    ''' Fixed colors for DG4 and DG5, set again on every formatting event like the other grids.
    ''' </summary>
    Private Sub DG4_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG4.CellFormatting
        DG4.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG4.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG5_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG5.CellFormatting
        DG5.DefaultCellStyle.BackColor = Color.Yellow
        DG5.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


End Class
