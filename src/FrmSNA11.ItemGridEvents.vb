' Keyboard, mouse and pop-up editor handling for the form's two item grids, DG1 and DG2. Keys
' typed into a DG1 cell go to pEditGrid, and function keys and double-clicks open a chooser in
' ACombo1, a price dialog, an input box or Activation_FrmBL1, depending on the current column. The
' editors Text2, ACombo2 and TDate2 do the same for DG2. On Enter, each editor passes its value
' back through PSetCellValue with the grid number and the saved LastCol/LastRow, then moves to the
' cell CCell picks. bDoNotEdit is shared with the editors' Escape branches and with DG1_CellClick.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Math
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Drawing.Graphics
Imports System.Drawing.SystemIcons
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports Microsoft.SqlServer.Management.Smo
Imports System.Net.Http.Headers
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports UblLarsen.Ubl2
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice

Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    '----------------------------------
    '----------------------------------
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        ' On Error Resume Next lets any failing statement be skipped, so moving past the last row
        ' or reading a missing previous row does not stop the handler.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Grid number 1 and the position saved in LastCol/LastRow tell PSetCellValue which
                ' DG1 cell gets the combo's value. The grid only takes focus back after this call.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' CCell gets the current column and returns either a column index or -1. When it
                ' returns -1, the caret goes to the next row at the column CCell gives for -1.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    'AutoCode On
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    ' On a new row, a blank item name (column 0) is copied from the row above. The
                    ' group (column 1) is copied only when Inv_Rec.SGroup is not empty.
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else
                    ' CCell returned a column on the same row, so the caret stays on this row.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If

            ' Escape closes the combo without calling PSetCellValue, so the cell keeps its old
            ' value.
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        ' Every branch reads the current cell, so nothing runs while the grid has no rows.
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' F1 on columns 2, 3 or 4 calls Activation_FrmBL1 with column 2, column 3 or neither,
            ' plus the group from column 1. The last argument is 1, where the F4 branches below
            ' pass 0.
            If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then      'Show Zoom
                Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
                '------------------------------------------------------------------------------------------------------
            ElseIf e.KeyCode = Keys.F2 Then
                ' F2 passes Chr(0) in the slot that KeyPress
                ' fills with the typed character.
                pEditGrid(1, Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
                '------------------------------------------------------------------------------------------------------
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value of the cell directly above into the current cell. It is
                ' limited to rows after the first.
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                SomethingChanged()
                '--------------------------------------------------------------------------------------
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then                  'Select Item Name
                ' Each F4 chooser fills ACombo1 with a list, shows it through Activation_Item(1,
                ' 1), then preselects the cell's current text.
                Read_Stock(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_SGroup(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
                '--------------------------------------------------------------------------------
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then                  'Change  Code
                Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then         'Select Mensure
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) Then          'Select Serial Number
                ' With both Users_Check(11) and (35) set, serial numbers are listed for the item
                ' code in column 2.
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
                Dim ss As String
                ' Without Users_Check(35), the serial is typed into an InputBox that starts with
                ' the current value. Mid keeps at most 30 characters, so 35 typed characters store
                ' the first 30.
                ss = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
                ' InputBox returns an empty string on Cancel, so an empty answer leaves the cell
                ' as it was.
                If ss <> "" Then
                    DG1(7, DG1.CurrentRow.Index).Value = ss
                    ' After a typed serial, the caret moves to the column CCell gives, on the same
                    ' row.
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then                  'Select Type & Vat
                ' The Type list for column 9 depends on the item code in column 2.
                Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
                Dim F As New FrmPriceA
                ' The code, column 9 value, SCode, SolM and SMoney are put in form-level fields
                ' before the dialog opens.
                gStr = DG1(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1(9, DG1.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The chosen list line goes through CutS and Val into column 11. Sum_Qty then
                    ' gets the column and row, and the two SumNumbers totals are not called here.
                    DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(F.List1.Text))
                    Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And Users_Check(35) = True Then         'Select Date1
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
                Activation_Item(1, 1)
                ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value
                '-----------------------------------------
            ElseIf e.KeyCode = Keys.F5 Then                 'Copy 
                ' F5, F6 and F7 pass DG1 to the Cmd_*_S1 helpers. Totals are recalculated only
                ' when cut or paste returns True.
                Call Cmd_Copy_S1(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then                 'Cut  
                If Cmd_Cut_S1(DG1, SDate) = True Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then                 'Past   
                If Cmd_Past_S1(DG1, False) = True Then
                    SumNumbers(1, False)
                    SumNumbers(2, False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then                 'Delete
                ' F8 deletes the current row outright. Both SumNumbers totals are recomputed after
                ' the removal, so they leave out the deleted row.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SomethingChanged()
                SumNumbers(1, False)
                SumNumbers(2, False)
                '-----------------------------------------------------
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move, so only the CCell-driven move
                ' below happens.
                e.SuppressKeyPress = True

                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    'AutoCode On
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    ' Same AutoCode rule as in ACombo1_KeyDown: the item name always carries down,
                    ' and the group only when Inv_Rec.SGroup is set.
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets the new current cell be handled before the handler returns.
                System.Windows.Forms.Application.DoEvents()

            End If
        End If
    End Sub
    ''' <summary>
    ''' A RowIndex of -1 is the header row, and it is ignored.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' The branches below read DG1.CurrentCell, not e.ColumnIndex, so they act on the cell the
        ' grid made current. They match the F4 branches of DG1_KeyDown, except that F1 has no
        ' double-click form.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then          'Select Item Name
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
            '--------------------------------------------------------------------------------
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then          'Change  Code
            Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) = True Then         'Select Mensure
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) = True Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) Then           'Select Serial Number
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
            Dim s As String
            ' Same 30-character cap and empty-means-unchanged rule as the F4 serial input.
            s = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If s <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = s
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then                  'Select Type & Vat
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 Then
            Dim F As New FrmPriceA
            gStr = DG1(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Same flow as F4 on column 11. Here the dialog is disposed after it closes.
                DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(F.List1.Text))
                Call Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            F.Dispose()
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And Users_Check(35) = True Then         'Select Date1
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And Users_Check(35) = True Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1, 1)
            ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' When an editor is still open (bDoNotEdit True), a click anywhere in the grid first hands
        ' its value to PSetCellValue for the saved LastCol/LastRow.
        If bDoNotEdit = True Then
            PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Each typed character goes to pEditGrid with the current cell. F2 uses the same entry
        ' with Chr(0).
        If DG1.RowCount > 0 Then
            pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        End If
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 and Color2 hold three 3-digit parts at offsets 0, 5 and 10, and each is converted
        ' to an integer for FromArgb. For example, "255, 240, 200" gives red 255, green 240 and
        ' blue 200. Both styles are set again on every CellFormatting event.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color1.Substring(0, 3), Inv_Rec.Color1.Substring(5, 3), Inv_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color2.Substring(0, 3), Inv_Rec.Color2.Substring(5, 3), Inv_Rec.Color2.Substring(10, 3))
    End Sub
    Private Sub DG1_MouseDown(sender As Object, e As MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' No menu is shown for an empty grid or while OpenHistory is True.
        If DG1.RowCount = 0 Or OpenHistory = True Then Exit Sub
        ' A click below the last row or on a header gives a HitTest row below 0, so the current
        ' row is used instead.
        Dim R As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG1.CurrentRow.Index
        ' Rows without an item code in column 2 get no menu.
        If DG1(2, R).Value = "" Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices01(48)
            MoveAC.Text = TInvoices01(49)
            ' The texts come from TInvoices01, entries 48 and 49. Each item is enabled by a
            ' separate Users_CheckL right, 12 and 161.
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            ' MenuType 4 is set before the menu is shown.
            MenuType = 4
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            'GET The UUID By item Code
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1(2, R).Value & "", "'", "''") & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                ' Only the first matching StockAB row's UUID is used. With no match, T_UUID is
                ' emptied so a value from an earlier click is not kept.
                T_UUID = DS.Tables("StockAB").Rows(0)("UUID").ToString
            Else
                T_UUID = ""
            End If
            ' DS is cleared after reading.
            DS.Clear()

            ' The code and group of the clicked row are kept in tCode and tGroup.
            tCode = DG1(2, R).Value
            tGroup = DG1(1, R).Value
            '--------------------------------------------------------------------------
        End If
    End Sub
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' For DG2 the editors pass grid number 2 to PSetCellValue, and no AutoCode copying
                ' is done on a new row.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Up and Down first pass Text2's value through PSetCellValue. They then return
                ' focus and send the same arrow key to DG2, so the grid moves its own current row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter flow as Text2: the value goes through PSetCellValue, then CCell picks
                ' the next DG2 column or the next row.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If

            Case Keys.Escape
                ' Escape only clears bDoNotEdit and hides the combo, so the DG2 cell is left
                ' unchanged.
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub
    Private Sub TDate2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter flow as Text2 and ACombo2, passing the date editor's value to the
                ' saved DG2 cell.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape closes the date editor without writing to the grid.
                bDoNotEdit = False
                TDate2.Visible = False
                DG2.Focus()
        End Select
    End Sub
End Class
