' Sets the headers, widths, formats and visibility of the form's data grids. DG0 gets fixed values
' and permission checks. Other grids are laid out from three list boxes, which Get_Fields fills
' from Coll_Rec, so it must run before DG_Size is called with a nonzero index.
Option Strict OFF
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub DG_Size(ByVal Index As Integer)
        ' Any failing step, such as a column index the grid lacks, is skipped and the rest still
        ' run.
        On Error Resume Next
        If Index = 0 Then
            With DG0
                For I = 0 To 9
                    ' Column 0 takes LVoucher(91) and column 9 takes LVoucher(100).
                    .Columns(I).HeaderText = LVoucher(91 + I)
                Next I
                .Columns(0).DefaultCellStyle.Format = Users_Format
                .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(0).Width = 90
                .Columns(1).Width = 90
                .Columns(2).Width = 90
                .Columns(3).Width = 180
                .Columns(4).Width = 90
                .Columns(5).Width = 150
                .Columns(7).Width = 90
                .Columns(8).Width = 60
                .Columns(9).Width = 90
                .Columns(10).Visible = False
                If Not Users_Check(30) Then .Columns(4).Visible = False
                If Not Users_Check(30) Then .Columns(5).Visible = False
                If Not Users_Check(13) Then .Columns(7).Visible = False
                If Not Users_Check(13) Then .Columns(8).Visible = False
                If Not Users_Check(31) Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With
        Else
            ' Searches nested controls by name, so Index 2 finds DG2. If there is no match, Grid
            ' is Nothing and every statement in the block fails and is skipped.
            Dim Grid As Object = Me.Controls.Find("DG" & CStr(Index), True).FirstOrDefault
            With Grid
                CCel_Size(Grid, Width_List)

                For i = 0 To (Caption_List.Items.Count - 1)
                    .Columns(i).HeaderText = Caption_List.Items(i)
                    ' Serial values are 1-based, so a serial of 1 becomes display index 0.
                    .Columns(i).DisplayIndex = Serial_List.Items(i) - 1
                Next i


                .Columns(11).DefaultCellStyle.Format = Users_Format
                .Columns(17).HeaderText = TInvoices05(52)
                .Columns(22).HeaderText = TInvoices05(53)
                If Not Users_Check(11) Then .Columns(22).Width = 55
                If Not Users_Check(11) Then .Columns(22).Visible = True
                ' Without permission 11, column 22 is shown directly after column 7.
                If Not Users_Check(11) Then .Columns(22).DisplayIndex = .Columns(7).DisplayIndex + 1
                If Not Users_Check(11) Then .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(17).Visible = Coll_Rec.Check(2)
                .Columns.Item(17).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With

        End If
    End Sub
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        ' Stops at Length - 2, so with five entries only indices 0 through 3 are copied.
        For I = 0 To CInt(Coll_Rec.ItemsText.Length) - 2
            Width_List.Items.Add(Coll_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Coll_Rec.ItemsText(I))
            Serial_List.Items.Add(Coll_Rec.ItemsSerial(I))
        Next I
    End Sub

End Class
