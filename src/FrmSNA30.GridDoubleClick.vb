' Handles double-clicks on the three detail grids, choosing an editor from the clicked column.
' Each grid's Tag number picks its own sibling controls by name (DG, TDate and ACombo plus that
' number), so one handler serves all three grids. Depending on the column, the invoice type and
' user permissions (Users_Check), it loads a list into the combo and preselects the cell's value,
' opens another form, asks for free text, or seeds the date picker from the cell.
Imports System.Runtime.InteropServices.ComTypes
Imports System.Security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine
Imports Zatca.EInvoice.SDK.Contracts.Models

Partial Public Class FrmSNA30
    Inherits Form

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick, DG2.CellDoubleClick, DG3.CellDoubleClick
        ' With Tag 1 these lookups find DG1, TDate1 and ACombo1; Find searches nested containers
        ' because the last argument is True.
        Dim DG As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Dim p As Object = Controls.Find("TDate" & sender.Tag, True).FirstOrDefault
        Dim m As Object = Controls.Find("ACombo" & sender.Tag, True).FirstOrDefault
        ' Header clicks give RowIndex -1 and are ignored.
        If e.RowIndex < 0 Or DG.CurrentCell Is Nothing Then Exit Sub
        ' In each list branch the combo's list is loaded and Activation_Item is called before Text
        ' is set to the cell value, so the combo opens on the current choice.
        If DG.CurrentCell.ColumnIndex = 0 Then 'Item Name
            Read_Stock(m)
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then 'Group Name
            Read_SGroup(m)
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2 to 4 all pass the column 1 value, plus the column 2 value, the column 3
            ' value or neither.
            Activation_FrmBL1(Val(sender.Tag), DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(Val(sender.Tag), "", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(Val(sender.Tag), "", "", DG.Item(1, DG.CurrentRow.Index).Value, 0, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then 'Select Mensure
            Read_Text(m, "Stock_G", "Mensure")
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(5, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then 'Select Color
            Read_Text(m, "Stock_G", "Color")
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then 'Select Serial
            Read_Special(m, DG.Item(2, DG.CurrentRow.Index).Value, "Serial")
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(7, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = False Then
            Dim t As String = DG.Columns(7).HeaderText
            Dim u As String = STitle
            Dim v As String = InputBox(t, u, DG.Item(7, DG.CurrentRow.Index).Value)
            ' The entry is cut to 30 characters; Cancel or an empty entry yields "" and leaves the
            ' cell unchanged.
            Dim v1 As String = Mid(v, 1, 30)
            If v1 <> "" Then
                DG.Item(7, DG.CurrentRow.Index).Value = v1
                ' After writing, the current cell moves to the column index that CCell returns for
                ' column 7.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_Type(m, DG.Item(2, DG.CurrentRow.Index).Value)
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(9, DG.CurrentRow.Index).Value
        ElseIf DG.Item(2, DG.CurrentRow.Index).Value <> "" And DG.CurrentCell.ColumnIndex = 10 Then
            With New FrmPriceA
                gStr = DG.Item(2, DG.CurrentRow.Index).Value
                gStr1 = DG.Item(9, DG.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If .ShowDialog(Me) = DialogResult.OK Then
                    ' Only on OK is the List1 text run through CutS and Val, then written to
                    ' column 10, after which the row totals are recomputed and the change is
                    ' flagged.
                    DG.Item(10, DG.CurrentRow.Index).Value = Val(CutS(.List1.Text))
                    Sum_Qty(Val(sender.Tag), DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
                    SomethingChanged()
                End If
                ' Dispose is needed because a form shown with ShowDialog is not disposed when it
                ' closes.
                .Dispose()
            End With
        ElseIf DG.CurrentCell.ColumnIndex = 13 Then 'Select Product Status
            Read_ProductStatus(m, False)
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(13, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 14 And (Val(sender.Tag) = 1 And CodeInv = 16 Or Val(sender.Tag) = 2 And CodeInv = 17) Then
            Activation_Item(Val(sender.Tag), 3)
            ' An empty date cell, or one that holds no valid date, starts the picker at the
            ' invoice date.
            If DG.Item(14, DG.CurrentRow.Index).Value = "" Or Not IsDate(DG.Item(14, DG.CurrentRow.Index).Value) Then
                p.Value = SDate.Value
            Else
                p.Value = CDate(DG.Item(14, DG.CurrentRow.Index).Value)
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 15 And (Val(sender.Tag) = 1 And CodeInv = 16 Or Val(sender.Tag) = 2 And CodeInv = 17) Then
            Activation_Item(Val(sender.Tag), 3)
            If DG.Item(15, DG.CurrentRow.Index).Value = "" Or Not IsDate(DG.Item(15, DG.CurrentRow.Index).Value) Then
                p.Value = SDate.Value
            Else
                p.Value = CDate(DG.Item(15, DG.CurrentRow.Index).Value)
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 14 And Users_Check(35) Then
            Read_Special(m, DG.Item(2, DG.CurrentRow.Index).Value, "Date1")
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(14, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 15 And Users_Check(35) Then
            Read_Special(m, DG.Item(2, DG.CurrentRow.Index).Value, "Date2")
            Activation_Item(Val(sender.Tag), 1)
            m.Text = DG.Item(15, DG.CurrentRow.Index).Value
        End If
    End Sub
End Class
