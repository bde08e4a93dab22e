' Sets up a stock-movement form and loads its line grid, DG1. Auto_Size sizes and positions the
' form, fills three layout lists through Get_Fields, then sets captions through C_Labels. Ref
' reloads DG1 from one of several queries and calls DG_Size to apply those lists, so Get_Fields
' must have run first. The shared CodeInv value decides which labels appear, which controls are
' hidden, and how the Stock and Customer boxes map onto grid columns 0 and 16.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmSNA40
    Inherits Form

    ''' <summary>
    ''' Sets every caption and tooltip from the TInvoices06, LCommand and OperationType1 text
    ''' tables, so the form's wording comes from those tables and not from the designer.
    ''' </summary>
    Private Sub C_Labels()
        Label3.Text = TInvoices06(7) + " : "
        Label6.Text = TInvoices06(17) + " : "
        Label40.Text = TInvoices06(18) + " : "
        Label39.Text = TInvoices06(20) + " : "
        Label5.Text = TInvoices06(6) + " : "
        Label1.Text = TInvoices06(21) + " : "
        SP.Text = TInvoices06(22)
        Audit.Text = TInvoices06(23)
        Send.Text = TInvoices06(24)
        EditAC.Text = TInvoices06(25)
        MoveAC.Text = TInvoices06(26)
        CmdMfact.Text = OperationType1(26)
        TabPage1.Text = " " + TInvoices06(27) + " "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(91))
        ToolTip1.SetToolTip(Total, TInvoices06(29))
        ToolTip1.SetToolTip(SumNum, TInvoices06(30))
        ToolTip1.SetToolTip(SumLines, TInvoices06(31))
        ToolTip1.SetToolTip(SumKg, TInvoices06(32))
        ToolTip1.SetToolTip(Label40, TInvoices06(19))
        ToolTip1.SetToolTip(Label1, LCommand(127))
        ' Label11's caption exists only for CodeInv 21 and 22; for 20 the label is hidden by
        ' Auto_Size.
        If CodeInv = 21 Then
            Label11.Text = TInvoices06(28) + " : "
        ElseIf CodeInv = 22 Then
            Label11.Text = TInvoices06(35) + " : "
        End If
        Label9.Text = TInvoices06(5) + " : "
        Label2.Text = TInvoices06(4) + " : "
        Label19.Text = TInvoices06(8) + " : "
        Label17.Text = TInvoices06(3) + " : "
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        NewEdit = New_Edit(16)
    End Sub
    Private Sub Auto_Size()
        ' Read_TInvoices(6) runs before C_Labels, which reads TInvoices06.
        Read_TInvoices(6)
        Me.Top = 20
        Me.Left = 20

        Call Get_Fields()
        Call C_Labels()

        ' The form is sized from FrmMain and kept 40 pixels smaller than it, to match the main
        ' window.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40


        ' With CodeInv 20, the stock and customer fields are hidden, so the grid moves to the top
        ' and grows by 35 pixels to use the freed space.
        If CodeInv = 20 Then
            DG1.Top = 12
            DG1.Height = DG1.Height + 35

            Label2.Visible = False
            Stock.Visible = False
            Label11.Visible = False
            Label9.Visible = False
            Customer.Visible = False
            SName.Visible = False
        End If
    End Sub

    Private Sub DG_Size()
        ' Any failing step is skipped rather than raised, for example when Caption_List holds more
        ' entries than DG1 has columns.
        On Error Resume Next

        With DG1
            Call CCel_Size(DG1, Width_List)

            For i = 0 To Caption_List.Items.Count - 1
                .Columns(i).HeaderText = Caption_List.Items(i)
                ' Serial_List holds 1-based positions, so a serial of 3 puts the column at display
                ' index 2.
                .Columns(i).DisplayIndex = Serial_List.Items(i) - 1
            Next i
            ' The format only takes effect on numbers, which is why Ref stores column 11 through
            ' Val.
            .Columns(11).DefaultCellStyle.Format = Users_Format

            .Columns(21).HeaderText = TInvoices06(34)

            ' Column 21 holds the part of a serial after '*', which Ref splits off only when
            ' Users_Check(11) is False; the column is then shown beside column 7 so both halves
            ' sit together.
            If Users_Check(11) = False Then
                .Columns(21).Width = 55
                .Columns(21).Visible = True
                .Columns(21).DisplayIndex = .Columns(7).DisplayIndex + 1
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If

        End With

    End Sub
    ''' <summary>
    ''' Copies the width, caption and order of each column from Transfer_Rec into the three lists
    ''' that DG_Size applies.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        ' The bound comes from ItemsText alone and stops one short of its last element, so with 5
        ' texts only indices 0 to 3 are copied; ItemsWidth and ItemsSerial must be at least that
        ' long.
        For i = 0 To Transfer_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Transfer_Rec.ItemsWidth(i))
            Caption_List.Items.Add(Transfer_Rec.ItemsText(i))
            Serial_List.Items.Add(Transfer_Rec.ItemsSerial(i))
        Next i

    End Sub
    Private Sub Ref()
        ' A runtime error, such as a failed read or a stored date that CDate cannot parse,
        ' stops the loading at LoadFailed, where it is shown.
        On Error GoTo LoadFailed
        Dim NRows As Integer
        NRows = -1

        With DG1
            ' Removing row 0 once per existing row empties the grid before it is refilled.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next i

            Call DG_Size()

            ' An open document with a UUID loads only its lines, and Users_Check(11) chooses the
            ' Stock_G0 or Stock_G1 source; the UUID's quotes are doubled to keep the SQL literal
            ' intact.
            If OpenHistory = False And UUID <> "" Then
                If Users_Check(11) = True Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & UUID.Replace("'", "''") & "' Order By Num", "Stock_G", DS)
                Else
                    Call Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & UUID.Replace("'", "''") & "' Order By Num", "Stock_G", DS)
                End If
            ElseIf OpenHistory = False And UUID = "" Then

                ' With no UUID, the Stock_V query on Number = 0 fills the same "Stock_G" table
                ' name, so the code below works unchanged.
                Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                ' History mode reads the whole source with no UUID filter through
                ' Read_To_His_DataSet.
                If Users_Check(11) = True Then
                    Call Read_To_His_DataSet("SELECT * FROM [Stock_G0] Order By Num", "Stock_G", DS)
                Else
                    Call Read_To_His_DataSet("SELECT * FROM [Stock_G1] Order By Num", "Stock_G", DS)
                End If
            End If

            ' CodeInv 21 takes the Stock box from the first row of a pair and CodeInv 22 from the
            ' second, matching the swap of columns 0 and 16 below.
            If DS.Tables("Stock_G").Rows.Count > 1 And CodeInv = 21 Then
                Stock.Text = DS.Tables("Stock_G").Rows(0)("Stock").ToString
            ElseIf DS.Tables("Stock_G").Rows.Count > 1 And CodeInv = 22 Then
                Stock.Text = DS.Tables("Stock_G").Rows(1)("Stock").ToString
            End If

            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                .RowCount += 1
                NRows += 1
                .Rows(NRows).HeaderCell.Value = (NRows + 1).ToString

                .Item(0, NRows).Value = DS.Tables("Stock_G").Rows(I)("Stock").ToString
                .Item(1, NRows).Value = DS.Tables("Stock_G").Rows(I)("SGroup").ToString
                .Item(2, NRows).Value = DS.Tables("Stock_G").Rows(I)("Code").ToString
                .Item(3, NRows).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                .Item(4, NRows).Value = DS.Tables("Stock_G").Rows(I)("BarCode").ToString
                .Item(5, NRows).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                .Item(6, NRows).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                If Users_Check(11) = True Then
                    .Item(7, NRows).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                Else
                    If DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") = -1 Then
                        .Item(7, NRows).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                    Else
                        ' For a serial of "AB*CD", IndexOf gives 2, so column 7 gets Mid(s,1,2) =
                        ' "AB" and column 21 gets Mid(s,4,30) = "CD", at most 30 characters.
                        .Item(7, NRows).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*"))
                        .Item(21, NRows).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") + 2, 30)
                    End If
                End If

                .Item(8, NRows).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                .Item(9, NRows).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                .Item(10, NRows).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                .Item(11, NRows).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                .Item(12, NRows).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                .Item(13, NRows).Value = ProductStatus1(Val(DS.Tables("Stock_G").Rows(I)("NumCode").ToString))
                .Item(14, NRows).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "yyyy/MM/dd")
                .Item(15, NRows).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "yyyy/MM/dd")
                ' The second row of the pair supplies only its Stock value, for column 16.
                .Item(16, NRows).Value = DS.Tables("Stock_G").Rows(I + 1)("Stock").ToString

                ' Column 17 shows whichever of QtyNow1 to QtyNow3 has a Type that matches the
                ' line's unit in column 9, rounded to 3 decimals; if none matches, it stays empty.
                If DS.Tables("Stock_G").Rows(I)("Type1").ToString = .Item(9, NRows).Value Then
                    .Item(17, NRows).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow1").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(I)("Type2").ToString = .Item(9, NRows).Value Then
                    .Item(17, NRows).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow2").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(I)("Type3").ToString = .Item(9, NRows).Value Then
                    .Item(17, NRows).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow3").ToString), 3)
                End If

                ' tKg is read straight after Read_NameE is called with the line's code and unit.
                Call Read_NameE(.Item(2, NRows).Value, .Item(9, NRows).Value)
                .Item(18, NRows).Value = tKg
                .Item(19, NRows).Value = DS.Tables("Stock_G").Rows(I)("TypeE").ToString
                .Item(20, NRows).Value = DS.Tables("Stock_G").Rows(I)("NumCode").ToString

                ' Gather is converted to Boolean from its text; when True, the "X" replaces the
                ' TypeE value in column 19.
                If DS.Tables("Stock_G").Rows(I)("Gather").ToString Then .Item(19, NRows).Value = "X"

                I += 1
            Next
            ' Fifty blank rows are added so new lines can be typed under the loaded ones.
            .RowCount += 50

            ' Clearing the table keeps the next Ref call from adding to rows already loaded.
            DS.Tables("Stock_G").Clear()

            ' Every row, blank or loaded, has columns 0 and 16 overwritten from the Stock and
            ' Customer boxes, replacing the values read above; CodeInv 22 swaps the two.
            If Not CodeInv = 20 Then
                For i = 0 To .RowCount - 1
                    If CodeInv = 21 Then
                        .Item(0, i).Value = Stock.Text
                        .Item(16, i).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        .Item(0, i).Value = Customer.Text
                        .Item(16, i).Value = Stock.Text
                    End If
                Next i
            End If

        End With
        Exit Sub
LoadFailed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)

    End Sub


End Class
