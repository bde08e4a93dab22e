' Handles the mouse and keyboard events of two grids on one form, DG1 for stock rows and DG2 for
' account rows, plus a few header labels. Double-clicks and F4 are routed by column index: some
' columns fill a shared combo or date picker through Activation_Item, and others open a lookup
' form for the row's code or name. Right-clicks store MenuType, T_UUID and tCode, and then show
' PopMnu. EditAC_Click and MoveAC_Click read MenuType to decide which form to open. The inline
' editors of DG2 share bDoNotEdit, LastCol and LastRow with PSetCellValue, which writes back the
' pending value.
Imports System.Windows.Forms.DataGridView
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

#Region "DataGridView1 Event"
    ''' <summary>
    ''' Column index selects the action. For combo columns, the list is loaded first (Read_Stock,
    ''' Read_SGroup, Read_Text and so on), then the editor is activated, and only then is Text set
    ''' to the cell's current value. Columns 5, 6 and 7 need flag 35 from Users_Check; if it is
    ''' False, columns 5 and 6 fall through every branch and do nothing.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' RowIndex is -1 for a header double-click, so header cells never start an edit.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2, 3 and 4 all pass the group from column 1. Column 2 also passes the code,
            ' column 3 passes the name, and column 4 passes neither.
            Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
            Dim S As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If S <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = S
                ' CCell returns the column to move to after the current one, so focus advances
                ' right after the value is stored.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim FCC As New FrmPriceA
            ' The row's code and column 9 value, together with the header's SCode, SolM and
            ' SMoney, are placed in shared fields before ShowDialog. Doing so after the dialog
            ' opened would be too late for it to use them.
            gStr = DG1(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If FCC.ShowDialog(Me) = DialogResult.OK Then
                ' Val returns 0 for text that is not numeric, so an unusable selection stores 0.
                ' Sum_Qty then recomputes from this cell, and SomethingChanged runs only on OK.
                DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(FCC.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            FCC.Dispose()
        ElseIf DG1.CurrentCell.ColumnIndex = 17 Then
            Activation_Item(1, 3)
            ' An empty date cell defaults the picker to the document date in SDate; otherwise the
            ' cell text is converted to the picker's date.
            If DG1(17, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 Then
            Activation_Item(1, 3)
            If DG1(18, DG1.CurrentRow.Index).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1(18, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While an inline editor is open, clicking any cell first writes the pending value to the
        ' saved LastCol/LastRow, not to the cell just clicked.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        ' The RowCount guard matters because CurrentCell is Nothing on an empty grid. Each typed
        ' character is handed to pEditGrid with grid number 1.
        If DG1.RowCount > 0 Then pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 and Color2 are read as three 3-digit fields at offsets 0, 5 and 10. For example,
        ' "255, 240, 200" gives 255, 240 and 200. A string shorter than 13 characters throws here.
        ' The grid-wide styles are reassigned on every cell formatting event.
        DG1.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(Inv_Rec.Color1.Substring(0, 3), Inv_Rec.Color1.Substring(5, 3), Inv_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color2.Substring(0, 3), Inv_Rec.Color2.Substring(5, 3), Inv_Rec.Color2.Substring(10, 3))
    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        ' HitTest gives -1 when the pointer is below the last row, so the current row is used
        ' instead.
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG1.CurrentRow.Index
        ' Rows without a code get no context menu.
        If DG1(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices02(48) : MoveAC.Text = TInvoices02(49)
            EditAC.Enabled = Users_CheckL(12) : MoveAC.Enabled = Users_CheckL(161)
            ' MenuType 4 makes EditAC and MoveAC open the stock forms.
            MenuType = 4 : PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)

            ' Single quotes are doubled so that the code stays one SQL string literal, and & ""
            ' turns a Nothing cell into an empty string.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1(2, R).Value & "", "'", "''") & "'", "StockAB", DS)
            ' T_UUID is cleared first so that a code with no StockAB row leaves it empty instead
            ' of holding an earlier value.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            ' DS is shared, so its tables are emptied right after the UUID is read.
            DS.Clear()

            tCode = DG1(2, R).Value
            tGroup = DG1(1, R).Value
        End If
    End Sub
#End Region

#Region "DataGridView2 Event"
    ''' <summary>
    ''' Enter writes the value back and moves to the next column. When CCell returns -1 there is no
    ''' next column, so the cursor moves to the next row at CCell(DG2, -1).
    ''' </summary>
    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            ' Escape drops the edit: the editor is hidden without a PSetCellValue call, so the
            ' cell keeps its old value.
            Case Keys.Escape : bDoNotEdit = False : Text2.Visible = False : DG2.Focus()
            ' Up and Down commit first, then refocus the grid and resend the arrow key so that the
            ' grid itself moves the selection.
            Case Keys.Up : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            Case Keys.Escape : bDoNotEdit = False : ACombo2.Visible = False : DG2.Focus()
        End Select
    End Sub

    Private Sub TDate2_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            Case Keys.Escape : bDoNotEdit = False : TDate2.Visible = False : DG2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' F2 opens the editor with Chr(0) as the typed character. F3 copies the value from the row
    ''' above, which is why row 0 is excluded. F4 mirrors the double-click actions. F8 deletes the
    ''' row and recomputes the totals of grid 2.
    ''' </summary>
    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value : SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL01(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG2(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG2(4, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG2(5, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                Read_Text(ACombo2, "ACC_X", "Note")
                Activation_Item(2, 1)
                ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2(7, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(2, 3)
                If DG2(9, DG2.CurrentRow.Index).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2(9, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False) : SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops both the grid's own move-down on Enter and the KeyPress
                ' event, so pEditGrid is not called for Enter.
                e.SuppressKeyPress = True
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same column mapping as the F4 branches of DG2_KeyDown, so double-click and F4 stay
    ''' equivalent.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If e.RowIndex < 0 Or DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1)
            ACombo2.Text = DG2(6, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2) : Activation_Item(2, 1)
            ACombo2.Text = DG2(7, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            If DG2(9, DG2.CurrentRow.Index).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2(9, DG2.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' DG2 uses fixed yellow and white rows, unlike DG1, which reads its colours from Inv_Rec.
        DG2.DefaultCellStyle.BackColor = System.Drawing.Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Same flow as DG1_MouseDown, but for ACC_A records with MenuType 0. tGroup is left untouched
    ''' here.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        If DG2(2, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices02(46) : MoveAC.Text = TInvoices02(47)
            EditAC.Enabled = Users_CheckL(2) : MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0 : PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()

            tCode = DG2(2, R).Value
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Right-clicking the header label targets the document's own party. TableType 0, 1 or 2 picks
    ''' MenuType and the permission used for EditAC. Any other TableType keeps the previous
    ''' MenuType, while the labels and enabled state stay as they were.
    ''' </summary>
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Inv_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Text = TInvoices02(46) : MoveAC.Text = TInvoices02(47)
                EditAC.Enabled = Users_CheckL(2)
            ElseIf Inv_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Text = TInvoices02(50) : MoveAC.Text = TInvoices02(51)
                EditAC.Enabled = Users_EmpChk(52)
            ElseIf Inv_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Text = TInvoices02(52) : MoveAC.Text = TInvoices02(53)
                EditAC.Enabled = Users_EmpChk(62)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            ' T_UUID is set from NumCode instead of from a database lookup as in the grid
            ' handlers.
            T_UUID = NumCode : tCode = SCode.Text
        End If
    End Sub

    ''' <summary>
    ''' Customer label menu: MenuType 3, with T_UUID taken from NCustomer and tCode from CCode.
    ''' </summary>
    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices02(54) : MoveAC.Text = TInvoices02(55)
            EditAC.Enabled = Users_EmpChk(72) : MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3 : PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            T_UUID = NCustomer : tCode = CCode.Text
        End If
    End Sub

    ''' <summary>
    ''' For each MenuType, a slot in New_Edit and Is_Save is prepared before the form is created and
    ''' shown. The mapping is 0→0, 1→4, 2→5, 3→1 and 4→3, and the GSearch index equals MenuType.
    ''' Flag 10 from Users_Check decides between a modeless Show and a modal ShowDialog.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim AC As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) = True Then AC.Show(Me) Else AC.ShowDialog(Me)
        ElseIf MenuType = 1 Then
            Dim FNA02 As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) = True Then FNA02.Show(Me) Else FNA02.ShowDialog(Me)
        ElseIf MenuType = 2 Then
            Dim FNA03 As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) = True Then FNA03.Show(Me) Else FNA03.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim AC As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) = True Then AC.Show(Me) Else AC.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            Dim AC As New FrmBNA1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) = True Then AC.Show(Me) Else AC.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' MenuTypes 0 to 2 share FrmAAA11. For MenuType 4, tGroup is overwritten with SCode, replacing
    ''' the row group stored by DG1_MouseDown.
    ''' </summary>
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim AC As New FrmAAA11
            If Users_Check(10) = True Then AC.Show(Me) Else AC.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim AC As New FrmAAA12
            If Users_Check(10) = True Then AC.Show(Me) Else AC.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            Dim AC As New FrmBAA44
            tColor = CCode.Text : tGroup = SCode.Text
            If Users_Check(10) = True Then AC.Show(Me) Else AC.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        Print_Invoice_Payment(UUID, 0)
    End Sub

    ''' <summary>
    ''' A record chosen in FrmSLA00 is loaded by swapping its id into UUID for the Ref(1) call, then
    ''' restoring the form's own UUID from T_UUID. As a result, T_UUID no longer holds the menu
    ''' target afterwards.
    ''' </summary>
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        On Error Resume Next
        If OpenHistory Then Exit Sub
        Dim Search12 As New FrmSLA00 With {.Tag = Inv_Rec.Shortcut1}
        If Search12.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Search12.Dispose() : Exit Sub
        T_UUID = UUID : UUID = Search12.DG.Item(0, Search12.DG.CurrentRow.Index).Value
        Ref(1) : UUID = T_UUID
        ' Every DG1 row is recollected after Ref, and both grids are then re-summed so that the
        ' totals match the imported rows.
        For Row As Integer = 0 To DG1.RowCount - 1 : Collect_Numbers(DG1, Audit.Checked, 0, Row, Not TSaleE2.Checked, Inv_Rec.Check(30), 1) : Next
        SumNumbers(1, False) : SumNumbers(2, False)
        ' A non-empty LastDataBase means the search switched databases, so the connection to
        ' DataName is restored.
        If Search12.LastDataBase.Text <> "" Then GeneralConnection(DataName, False)
        Search12.Dispose()
    End Sub

End Class
