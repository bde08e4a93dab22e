' Sets the captions, widths, formats, display order and visibility of the form's grid columns.
' Get_Fields copies each width, caption and serial from Coll_Rec into three list controls, and
' DG_Size reads those lists for every grid except DG0. So Get_Fields must run first, or those
' grids get stale or empty captions and order. DG0 instead uses fixed widths and captions taken
' from LVoucher entries 91 to 100.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub DG_Size(ByVal Index As Integer)
        ' Any failing statement, such as a missing column index, is skipped so that the remaining
        ' settings still apply.
        On Error Resume Next
        If Index = 0 Then
            With DG0
                For I = 0 To 9
                    .Columns(I).HeaderText = LVoucher(91 + I)
                Next
                .Columns(0).DefaultCellStyle.Format = Users_Format : .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(0).Width = 90 : .Columns(1).Width = 90 : .Columns(2).Width = 90 : .Columns(3).Width = 180
                .Columns(4).Width = 90 : .Columns(5).Width = 150 : .Columns(7).Width = 90
                .Columns(8).Width = 60 : .Columns(9).Width = 90 : .Columns(10).Visible = False
                If Users_Check(30) = False Then .Columns(4).Visible = False
                If Users_Check(30) = False Then .Columns(5).Visible = False
                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                If Users_Check(31) = False Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        Else
            ' The grid is looked up by name through nested controls, so Index 3 finds "DG3".
            Dim DG As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            With DG
                CCel_Size(DG, Width_List)
                Dim I As Integer = Caption_List.Items.Count - 1
                For J = 0 To I
                    .Columns(J).HeaderText = Caption_List.Items(J)
                    ' Serials are 1-based, so serial 1 becomes display position 0.
                    .Columns(J).DisplayIndex = Serial_List.Items(J) - 1
                Next
                .Columns(11).DefaultCellStyle.Format = Users_Format
                .Columns(17).HeaderText = TInvoices05(52) : .Columns(22).HeaderText = TInvoices05(53)
                If Users_Check(11) = False Then
                    ' Column 22 is shown directly after column 7.
                    .Columns(22).Width = 55 : .Columns(22).Visible = True : .Columns(22).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns(17).Visible = Coll_Rec.Check(2)
                .Columns.Item(17).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub

    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' Length - 2 leaves the last ItemsText entry out of the lists.
        For I = 0 To Coll_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Coll_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Coll_Rec.ItemsText(I))
            Serial_List.Items.Add(Coll_Rec.ItemsSerial(I))
        Next I
    End Sub
End Class
