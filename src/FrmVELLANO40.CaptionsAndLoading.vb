' Lays out and fills this form's line grid, DG1. Auto_Size positions and sizes the window, builds
' the width, caption and order lists through Get_Fields, and sets the captions through C_Labels.
' DG_Size applies those lists to DG1, so Get_Fields must run before it; Ref calls DG_Size on every
' reload and then writes the rows it reads into the grid. CodeInv selects the layout: 20 hides the
' stock and customer fields, while 21 and 22 swap which of Stock and Customer fill columns 0 and
' 16.
Partial Public Class FrmVELLANO40
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets every caption and tooltip on the form from the TInvoices06, LCommand and OperationType2
    ''' text arrays, so the labels follow whichever text the arrays currently hold.
    ''' </summary>
    Private Sub C_Labels()

        Label3.Text = TInvoices06(7) & " : "                    '"ر/,س,م", "Invoice.No."
        Label6.Text = TInvoices06(17) & " : "  'التاريخ", "Date")
        Label40.Text = TInvoices06(18) & " : "   'مستحق حتى", "Due to")
        Label39.Text = TInvoices06(20) & " : "      'رقم الحالة", "Client Num.")
        Label5.Text = TInvoices06(6) & " : "         'المندوب", "SalesMen")
        Label1.Text = TInvoices06(21) & " : "     'الايجار", "Rent")
        SP.Text = TInvoices06(22)
        Audit.Text = TInvoices06(23)
        Send.Text = TInvoices06(24)
        EditAC.Text = TInvoices06(25)
        MoveAC.Text = TInvoices06(26)
        CmdMfact.Text = OperationType2(26)

        TabPage1.Text = " " & TInvoices06(27) & " "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))        ' Insert Line Before
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))        ' Copy
        ToolTip1.SetToolTip(CmdCut, LCommand(57))        ' Cut
        ToolTip1.SetToolTip(CmdPast, LCommand(58))        ' Past
        ToolTip1.SetToolTip(CmdDel, LCommand(59))        ' Delete
        ToolTip1.SetToolTip(CmdFind, LCommand(60))        ' Find
        ToolTip1.SetToolTip(CmdQty, LCommand(89))        ' Show Qty All Branches
        ToolTip1.SetToolTip(CmdXls, LCommand(61))        ' Export To Excel
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))        ' Import From Excel
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(91))        ' Refresh

        ToolTip1.SetToolTip(Total, TInvoices06(29))
        ToolTip1.SetToolTip(SumNum, TInvoices06(30))
        ToolTip1.SetToolTip(SumLines, TInvoices06(31))
        ToolTip1.SetToolTip(SumKg, TInvoices06(32))
        ToolTip1.SetToolTip(Label40, TInvoices06(19))
        ToolTip1.SetToolTip(Label1, LCommand(127)) ' retrieving deposits
        ' Label11 gets a different caption for CodeInv 21 and 22; for any other CodeInv it keeps
        ' its designer text.
        If CodeInv = 21 Then Label11.Text = TInvoices06(28) & " : "
        If CodeInv = 22 Then Label11.Text = TInvoices06(35) & " : "

        Label9.Text = TInvoices06(5) & " : "                'المخزن", "Stock")
        Label2.Text = TInvoices06(4) & " : "                'رقم االعميل", "Costumer No.")
        Label19.Text = TInvoices06(8) & " : "               'العرض", "Price Type")
        Label17.Text = TInvoices06(3) & " : "               'ملاحظات", "Note")

        EditLabel.Text = LCommand(26)                                        ' Edit
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)

        NewEdit = New_Edit(16)

    End Sub
    ''' <summary>
    ''' Read_TInvoices(06) runs before C_Labels, which reads TInvoices06 for its captions. The form
    ''' is then sized 40 pixels smaller than the main form's toolbar width and window height.
    ''' </summary>
    Private Sub Auto_Size()


        Read_TInvoices(06)

        Me.Top = 20
        Me.Left = 20
        Call Get_Fields()
        Call C_Labels()
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        ' With CodeInv 20 the stock and customer controls are hidden. The grid moves to the top
        ' and grows by 35 pixels to take their space.
        If CodeInv = 20 Then
            DG1.Top = 11 + 1
            DG1.Height += 35
            Label2.Visible = False
            Stock.Visible = False
            Label11.Visible = False
            Label9.Visible = False
            Customer.Visible = False
            SName.Visible = False
        End If

    End Sub
    Private Sub DG_Size()
        ' Any failing step, such as a column index the grid does not have, is skipped silently, so
        ' the rest of the layout still applies.
        On Error Resume Next
        With DG1
            Call CCel_Size(DG1, Width_List)

            ' Serial_List holds 1-based positions, so a stored 3 puts that column at DisplayIndex
            ' 2.
            For I = 0 To Caption_List.Items.Count - 1
                .Columns(I).HeaderText = Caption_List.Items(I)
                .Columns(I).DisplayIndex = Serial_List.Items(I) - 1
            Next

            ' Column 11 is filled with numeric values in Ref, so this format string takes effect
            ' on them.
            .Columns(11).DefaultCellStyle.Format = Users_Format
            .Columns(21).HeaderText = TInvoices06(34) '"الرقم ع",
            ' When Users_Check(11) is 0, Ref may split a serial into columns 7 and 21. Column 21
            ' is then shown directly after column 7, and column 7 is left-aligned.
            If Users_Check(11) = 0 Then
                .Columns(21).Width() = 55
                .Columns(21).Visible = True
                .Columns(21).DisplayIndex = .Columns(7).DisplayIndex + 1
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If

        End With
    End Sub

    Private Sub Get_Fields()
        Width_List.Items.Clear() : Serial_List.Items.Clear() : Caption_List.Items.Clear()
        ' The last element of each Transfer_Rec array is not copied. For example, an ItemsText of
        ' length 23 gives 22 entries, indexes 0 through 21.
        For I = 0 To Transfer_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Transfer_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Transfer_Rec.ItemsText(I))
            Serial_List.Items.Add(Transfer_Rec.ItemsSerial(I))
        Next
    End Sub
    Private Sub Ref()

        ' A runtime error, such as a failed read or a stored date that CDate cannot parse,
        ' stops the loading at LoadFailed, where it is shown.
        On Error GoTo LoadFailed

        Dim L As Integer = -1
        With DG1
            ' Each pass removes the current first row, so after RowCount passes the grid holds no
            ' rows.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            Call DG_Size()

            ' With no history open and a UUID, only that document's lines are read, from Stock_G0
            ' or Stock_G1 by Users_Check(11), with quotes doubled. With no UUID, Stock_V is
            ' queried for Number 0. Otherwise, the whole table is read through the history reader.
            If OpenHistory = 0 And UUID <> "" Then
                If Users_Check(11) = 1 Then
                    Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & UUID.Replace("'", "''") & "' Order By Num", "Stock_G", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & UUID.Replace("'", "''") & "' Order By Num", "Stock_G", DS)
                End If
            Else
                If OpenHistory = 0 And UUID = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                Else
                    If Users_Check(11) = 1 Then
                        Read_To_His_DataSet("SELECT * FROM [Stock_G0] Order By Num", "Stock_G", DS)
                    Else
                        Read_To_His_DataSet("SELECT * FROM [Stock_G1] Order By Num", "Stock_G", DS)
                    End If
                End If
            End If

            ' The header Stock box takes the first row's stock for CodeInv 21 and the second row's
            ' stock for CodeInv 22, and only when more than one row was read.
            If DS.Tables("Stock_G").Rows.Count > 1 And CodeInv = 21 Then
                Stock.Text = DS.Tables("Stock_G").Rows(0).Item("Stock").ToString
            ElseIf DS.Tables("Stock_G").Rows.Count > 1 And CodeInv = 22 Then
                Stock.Text = DS.Tables("Stock_G").Rows(1).Item("Stock").ToString
            End If
            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1

                .RowCount += 1
                L = L + 1
                .Rows(L).HeaderCell.Value = (L + 1).ToString

                .Item(0, L).Value = DS.Tables("Stock_G").Rows(I).Item("Stock").ToString
                .Item(1, L).Value = DS.Tables("Stock_G").Rows(I).Item("SGroup").ToString
                .Item(2, L).Value = DS.Tables("Stock_G").Rows(I).Item("Code").ToString
                .Item(3, L).Value = DS.Tables("Stock_G").Rows(I).Item("Name").ToString
                .Item(4, L).Value = DS.Tables("Stock_G").Rows(I).Item("BarCode").ToString
                .Item(5, L).Value = DS.Tables("Stock_G").Rows(I).Item("Mensure").ToString
                .Item(6, L).Value = DS.Tables("Stock_G").Rows(I).Item("Color").ToString

                If Users_Check(11) = 1 Then
                    .Item(7, L).Value = DS.Tables("Stock_G").Rows(I).Item("Serial").ToString
                Else
                    ' A serial holding "*" is split at the star. "AB12*X9" has the star at index
                    ' 4, so Mid(s,1,4) gives "AB12" for column 7 and Mid(s,6,30) gives "X9" for
                    ' column 21.
                    If DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*") = -1 Then
                        .Item(7, L).Value = DS.Tables("Stock_G").Rows(I).Item("Serial").ToString
                    Else
                        .Item(7, L).Value = Mid(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*"))
                        .Item(21, L).Value = Mid(DS.Tables("Stock_G").Rows(I).Item("Serial").ToString, DS.Tables("Stock_G").Rows(I).Item("Serial").ToString.IndexOf("*") + 2, 30)
                    End If
                End If

                .Item(8, L).Value = DS.Tables("Stock_G").Rows(I).Item("Qty").ToString
                .Item(9, L).Value = DS.Tables("Stock_G").Rows(I).Item("Type").ToString
                .Item(10, L).Value = DS.Tables("Stock_G").Rows(I).Item("UPrice").ToString
                .Item(11, L).Value = Val(DS.Tables("Stock_G").Rows(I).Item("Total").ToString)
                .Item(12, L).Value = DS.Tables("Stock_G").Rows(I).Item("Note").ToString
                .Item(13, L).Value = ProductStatus2(Val(DS.Tables("Stock_G").Rows(I).Item("NumCode").ToString))
                .Item(14, L).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date1").ToString), "dd/MM/yyyy")
                .Item(15, L).Value = Format(CDate(DS.Tables("Stock_G").Rows(I).Item("Date2").ToString), "dd/MM/yyyy")
                .Item(16, L).Value = DS.Tables("Stock_G").Rows(I + 1).Item("Stock").ToString

                ' Column 17 takes the current quantity matching the line's unit type, from
                ' QtyNow1, QtyNow2 or QtyNow3 by Type1 to Type3, rounded to 3 places. If no type
                ' matches, the cell stays empty.
                If DS.Tables("Stock_G").Rows(I).Item("Type1").ToString = .Item(9, L).Value Then
                    .Item(17, L).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow1").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(I).Item("Type2").ToString = .Item(9, L).Value Then
                    .Item(17, L).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow2").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(I).Item("Type3").ToString = .Item(9, L).Value Then
                    .Item(17, L).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I).Item("QtyNow3").ToString), 3)
                End If

                ' Column 18 then takes tKg for this line's code and type.
                Read_NameE(.Item(2, L).Value, .Item(9, L).Value)

                .Item(18, L).Value = tKg
                .Item(19, L).Value = DS.Tables("Stock_G").Rows(I).Item("TypeE").ToString
                .Item(20, L).Value = DS.Tables("Stock_G").Rows(I).Item("NumCode").ToString
                ' Gather's text is converted to Boolean, and a true value replaces column 19 with
                ' "X".
                If DS.Tables("Stock_G").Rows(I).Item("Gather").ToString Then .Item(19, L).Value = "X"

                I = I + 1
            Next

            ' Fifty blank lines are appended below the loaded ones for new entries.
            .RowCount += 50

            ' Clearing the table lets the next Ref start from an empty Stock_G table in DS.
            DS.Tables("Stock_G").Clear()
            ' For CodeInv 21 and 22, columns 0 and 16 are overwritten on every row, loaded ones
            ' included, from the Stock and Customer boxes, in opposite order for the two codes.
            ' CodeInv 20 keeps the values read from the rows.
            If CodeInv <> 20 Then
                For I = 0 To .RowCount - 1
                    If CodeInv = 21 Then
                        .Item(0, I).Value = Stock.Text
                        .Item(16, I).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        .Item(0, I).Value = Customer.Text
                        .Item(16, I).Value = Stock.Text
                    End If
                Next
            End If

        End With
        ' Stops here after a load that succeeded, so the error message below appears only after a
        ' failure.
        Exit Sub
LoadFailed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

End Class
