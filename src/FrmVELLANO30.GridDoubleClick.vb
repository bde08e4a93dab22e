' A double-click on a cell in one of three item grids opens the editor that fits that column. DG1,
' DG2 and DG3 share this handler, and the sender's Tag builds the names of the matching grid, date
' picker and combo box. Most columns load choices into the combo, call Activation_Item with mode 1
' and copy the cell value into it. Other columns open FrmBL1, a price dialog, an InputBox or the
' date picker, and some branches depend on Users_Check flags and CodeInv.
Imports System.Data.SqlClient
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module02
Imports ACCOUNT.Module08
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Analog
Imports System.Drawing.Printing
Imports System.Web
Imports zxing
Imports System.Data.OleDb
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Text.Json
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.VisualBasic.CompilerServices
Imports UblLarsen.Ubl2
Imports UblLarsen.Ubl2.Cac
Imports UblLarsen.Ubl2.Cbc
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick, DG2.CellDoubleClick, DG3.CellDoubleClick
        ' Controls.Find searches nested controls too; if no control has the built name,
        ' FirstOrDefault yields Nothing and the member calls below fail.
        Dim Co As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Dim T As Object = Controls.Find("TDate" & sender.Tag, True).FirstOrDefault
        Dim A As Object = Controls.Find("ACombo" & sender.Tag, True).FirstOrDefault
        ' Double-clicking a header gives RowIndex -1, so header clicks and grids without a current
        ' cell end here.
        If e.RowIndex < 0 Or Co.CurrentCell Is Nothing Then Exit Sub
        If Co.CurrentCell.ColumnIndex = 0 Then
            ' The combo list is loaded first, then shown, then given the cell's text.
            Read_Stock(A)
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(0, Co.CurrentRow.Index).Value
        ElseIf Co.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(A)
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(1, Co.CurrentRow.Index).Value
        ElseIf Co.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2, 3 and 4 open FrmBL1 with the column-2 value, the column-3 value or
            ' neither, always passing column 1.
            Activation_FrmBL1(Val(sender.Tag), Co.Item(2, Co.CurrentRow.Index).Value, "", Co.Item(1, Co.CurrentRow.Index).Value, 0, 0)
        ElseIf Co.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(Val(sender.Tag), "", Co.Item(3, Co.CurrentRow.Index).Value, Co.Item(1, Co.CurrentRow.Index).Value, 0, 0)
        ElseIf Co.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(Val(sender.Tag), "", "", Co.Item(1, Co.CurrentRow.Index).Value, 0, 0)
        ElseIf Co.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            Read_Text(A, "Stock_G", "Mensure")
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(5, Co.CurrentRow.Index).Value
        ElseIf Co.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(A, "Stock_G", "Color")
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(6, Co.CurrentRow.Index).Value
        ElseIf Co.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = True Then
            Read_Special(A, Co.Item(2, Co.CurrentRow.Index).Value, "Serial")
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(7, Co.CurrentRow.Index).Value
        ElseIf Co.CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And Users_Check(35) = False Then
            ' With flag 11 on and flag 35 off, column 7 is typed into an InputBox titled STitle
            ' and prefilled with the cell.
            Dim X As String = Co.Columns(7).HeaderText
            Dim Y As String = STitle
            ' Mid keeps at most 30 characters; an empty answer, as Cancel gives, leaves the cell
            ' unchanged.
            Dim U As String = Mid(InputBox(X, Y, Co.Item(7, Co.CurrentRow.Index).Value), 1, 30)
            If U <> "" Then
                Co.Item(7, Co.CurrentRow.Index).Value = U
                ' After the edit, focus moves to the column that CCell returns for this one.
                i = CCell(Co, Co.CurrentCell.ColumnIndex)
                Co.CurrentCell = Co.Rows(Co.CurrentRow.Index).Cells(i)
            End If
        ElseIf Co.CurrentCell.ColumnIndex = 9 Then
            ' Column 9 choices depend on the item code in column 2.
            Read_Type(A, Co.Item(2, Co.CurrentRow.Index).Value)
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(9, Co.CurrentRow.Index).Value
        ElseIf Co.Item(2, Co.CurrentRow.Index).Value <> "" And Co.CurrentCell.ColumnIndex = 10 Then
            Dim FrmPrice As New FrmPriceE
            ' The dialog gets its inputs through shared fields set just before ShowDialog.
            gStr = Co.Item(2, Co.CurrentRow.Index).Value
            gStr1 = Co.Item(9, Co.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If FrmPrice.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Val turns the CutS result into a number, so text that is not numeric becomes 0;
                ' then Sum_Qty recalculates and the form is marked changed.
                Co.Item(10, Co.CurrentRow.Index).Value = Val(CutS(FrmPrice.List1.Text))
                Sum_Qty(Val(sender.Tag), Co.CurrentCell.ColumnIndex, Co.CurrentRow.Index)

                SomethingChanged()
            End If
            ' The dialog is disposed whether or not OK was chosen.
            FrmPrice.Dispose()
        ElseIf Co.CurrentCell.ColumnIndex = 13 Then
            Read_ProductStatus(A, False)
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(13, Co.CurrentRow.Index).Value
        ElseIf Co.CurrentCell.ColumnIndex = 14 And ((Val(sender.Tag) = 1 And CodeInv = 16) Or (Val(sender.Tag) = 2 And CodeInv = 17)) Then
            ' For grid 1 with CodeInv 16 or grid 2 with CodeInv 17, columns 14 and 15 use the date
            ' picker (mode 3); these branches come first, so they win over the list branches
            ' below.
            Activation_Item(Val(sender.Tag), 3)
            ' An empty date cell, or one that holds no valid date, starts the picker at the invoice date.
            If Co.Item(14, Co.CurrentRow.Index).Value = "" Or Not IsDate(Co.Item(14, Co.CurrentRow.Index).Value) Then T.Value = SDate.Value Else T.Value = CDate(Co.Item(14, Co.CurrentRow.Index).Value)
        ElseIf Co.CurrentCell.ColumnIndex = 15 And ((Val(sender.Tag) = 1 And CodeInv = 16) Or (Val(sender.Tag) = 2 And CodeInv = 17)) Then
            Activation_Item(Val(sender.Tag), 3)
            If Co.Item(15, Co.CurrentRow.Index).Value = "" Or Not IsDate(Co.Item(15, Co.CurrentRow.Index).Value) Then T.Value = SDate.Value Else T.Value = CDate(Co.Item(15, Co.CurrentRow.Index).Value)
        ElseIf Co.CurrentCell.ColumnIndex = 14 And Users_Check(35) Then
            ' In other cases columns 14 and 15 get lists from Read_Special keyed by the column-2
            ' code with "Date1" or "Date2".
            Read_Special(A, Co.Item(2, Co.CurrentRow.Index).Value, "Date1")
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(14, Co.CurrentRow.Index).Value
        ElseIf Co.CurrentCell.ColumnIndex = 15 And Users_Check(35) Then
            Read_Special(A, Co.Item(2, Co.CurrentRow.Index).Value, "Date2")
            Activation_Item(Val(sender.Tag), 1)
            A.Text = Co.Item(15, Co.CurrentRow.Index).Value
        End If
    End Sub

End Class
