' Fills the invoice form's two grids, items in DG1 and account entries in DG2, and sets up its
' captions and layout. Auto_Size loads the column settings into the hidden width, caption and
' serial lists, sets the captions, and sizes the form against FrmMain. Ref(1) and Ref(2) clear a
' grid and call DG_Size on it, then read rows into the shared DS table and copy them cell by cell.
' DG1 rows are then coloured by Colors_DG. Which rows Ref reads depends on OpenHistory and on
' whether UUID is empty.
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both fonts are shared by every instance of the form and reused for each row Colors_DG
    ''' styles, so no Font is created per row.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    Private Sub C_Labels()
        Label22.Text = TInvoices03(35)
        Label3.Text = TInvoices03(8) & " : "
        Label2.Text = TInvoices03(22) & " : "
        ' Only TableType values 0, 1 and 2 set Label11, and any other value leaves its previous
        ' text in place.
        If Inv_Rec.TableType = 0 Then
            Label11.Text = TInvoices03(23) & " : "
        ElseIf Inv_Rec.TableType = 1 Then
            Label11.Text = TInvoices03(4) & " : "
        ElseIf Inv_Rec.TableType = 2 Then
            Label11.Text = TInvoices03(24) & " : "
        End If
        Label9.Text = TInvoices03(5) & " : "
        Label6.Text = TInvoices03(25) & " : "
        Label5.Text = TInvoices03(7) & " : "
        Label8.Text = TInvoices03(26) & " : "
        Label16.Text = TInvoices03(27) & " : "
        Label40.Text = TInvoices03(28) & " : "
        Label39.Text = TInvoices03(30) & " : "
        Label1.Text = TInvoices03(32) & " : "
        Label7.Text = TInvoices03(31) & " : "
        Label4.Text = TInvoices03(3) & " : "
        Label12.Text = TInvoices03(33) & " : "
        Label14.Text = TInvoices03(34)

        SP.Text = TInvoices03(36)
        Audit.Text = TInvoices03(37)
        Send.Text = TInvoices03(38)
        RMoney10.Text = TInvoices03(39)
        TSaleE1.Text = TInvoices03(75)
        TSaleE2.Text = TInvoices03(76)
        EditAC.Text = TInvoices03(46)
        MoveAC.Text = TInvoices03(47)

        TabPage1.Text = " " & TInvoices03(63) & " "
        TabPage2.Text = " " & TInvoices03(64) & " "

        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, LCommand(88))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdCDiscount, LCommand(90))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(91))
        ToolTip1.SetToolTip(Label1, LCommand(127))
        ToolTip1.SetToolTip(Label3, TInvoices03(72))
        ToolTip1.SetToolTip(Label40, TInvoices03(29))
        ToolTip1.SetToolTip(Label21, TInvoices03(62))
        ToolTip1.SetToolTip(SolNet, TInvoices03(21))
        ToolTip1.SetToolTip(Total, TInvoices03(40))
        ToolTip1.SetToolTip(SumNum, TInvoices03(41))
        ToolTip1.SetToolTip(SumLines, TInvoices03(42))
        ToolTip1.SetToolTip(SumKg, TInvoices03(43))
        ToolTip1.SetToolTip(MVAT, TInvoices03(44))
        ToolTip1.SetToolTip(TotalCost, TInvoices03(45))
        ToolTip1.SetToolTip(Maden, TInvoices03(65))
        ToolTip1.SetToolTip(Daen, TInvoices03(66))
        ToolTip1.SetToolTip(Betwen, TInvoices03(67))

        Label10.Text = TInvoices03(56) & " : "
        Label20.Text = TInvoices03(57) & " : "
        Label24.Text = TInvoices03(58) & " : "
        Label19.Text = TInvoices03(59) & " : "
        Label21.Text = TInvoices03(60) & " : "
        Label15.Text = TInvoices03(61) & " : "
        Label18.Text = TInvoices03(9) & " : "
        Label17.Text = TInvoices03(6) & " : "

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)
        CmdBillPrint.Text = LCommand(100)
        CmdChange.Text = LCommand(101)
        ' NewEdit is set last, after all captions, from New_Edit(7).
        NewEdit = New_Edit(7)
    End Sub

    Private Sub Auto_Size()
        Read_TInvoices(3)
        Top = 20
        Left = 20
        ' Get_Fields must run before any Ref call, because DG_Size reads Width_List, Caption_List
        ' and Serial_List to lay out DG1.
        Get_Fields()
        C_Labels()
        ' With Top and Left at 20 and 40 taken off, the form keeps a 20-pixel margin against
        ' FrmMain's toolbar width and height.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' A is the width beyond 713 pixels. The right-hand controls are first reset to fixed
        ' positions, so repeated resizes do not add up. The first group then moves by two thirds
        ' of A and the second by one third. Example: width 1013 gives A = 300, so Label39 goes to
        ' 417 + 200 = 617 and Label4 to 198 + 100 = 298.
        Dim A As Integer = GroupBox2.Width - 810 + 97

        Label39.Left = 417
        SolM.Left = 280
        Label7.Left = 417
        TPay.Left = 280
        Label4.Left = 198
        SSend.Left = 117
        Label12.Left = 198
        PayTime.Left = 145
        Label14.Left = 117

        ' A / 3 is a Double, and adding it to the Integer Left property rounds the result. With A
        ' = 97, the shifts are 65 and 32.
        Label39.Left += (A / 3) * 2
        SolM.Left += (A / 3) * 2
        Label7.Left += (A / 3) * 2
        TPay.Left += (A / 3) * 2
        Label4.Left += A / 3
        SSend.Left += A / 3
        Label12.Left += A / 3
        PayTime.Left += A / 3
        Label14.Left += A / 3

    End Sub

    Private Sub Colors_DG(ByVal XX As Integer)
        ' When CodeInv is 4 the row keeps whatever colour and font it already had.
        If CodeInv = 4 Then Exit Sub
        ' A row turns red when cell 22 is at least the unit price in cell 11 and cell 23 is not
        ' "G", or when its quantity in cell 8 is zero. Example: cell 22 = 10 and cell 11 = 8 on a
        ' row with TypeE "T" gives red. Ref must set cells 8, 11, 22 and 23 before calling this.
        If ((Val(DG1.Rows(XX).Cells(22).Value) >= Val(DG1.Rows(XX).Cells(11).Value) And DG1.Rows(XX).Cells(23).Value <> "G") Or Val(DG1.Rows(XX).Cells(8).Value) = 0) Then
            DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
        Else
            If XX Mod 2 = 0 Then
                ' The colour string is read as three 3-character fields at offsets 0, 5 and 10 for
                ' red, green and blue. These are converted implicitly to integers, with even rows
                ' using Color1 and odd rows Color2.
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color1.Substring(0, 3), Inv_Rec.Color1.Substring(5, 3), Inv_Rec.Color1.Substring(10, 3))
            Else
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color2.Substring(0, 3), Inv_Rec.Color2.Substring(5, 3), Inv_Rec.Color2.Substring(10, 3))
            End If
        End If

        ' Rows marked "G" in cell 23 are drawn bold whatever their background, and all others
        ' regular.
        If DG1.Rows(XX).Cells(23).Value = "G" Then
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
        Else
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
        End If
    End Sub

    Private Sub DG_Size(ByVal Index As Integer)
        ' With On Error Resume Next, a statement that fails, such as a column index beyond the
        ' grid, is skipped and the rest of the layout still runs.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                Call CCel_Size(DG1, Width_List)
                For C1 As Integer = 0 To Caption_List.Items.Count - 1
                    .Columns(C1).HeaderText = Caption_List.Items(C1)
                    ' Serial_List stores 1-based positions, so 1 is subtracted to get the grid's
                    ' 0-based DisplayIndex.
                    .Columns(C1).DisplayIndex = Serial_List.Items(C1) - 1
                Next C1
                .Columns(03).DefaultCellStyle.Format = Users_Format
                .Columns(12).DefaultCellStyle.Format = Users_Format
                .Columns(13).DefaultCellStyle.Format = Users_Format
                .Columns(14).DefaultCellStyle.Format = Users_Format
                .Columns(15).DefaultCellStyle.Format = Users_Format
                .Columns(20).HeaderText = TInvoices03(69)
                .Columns(24).HeaderText = TInvoices03(70)
                ' When Users_Check(11) is False, Ref splits the serial at "*" into cells 7 and 24.
                ' Column 24 is therefore shown, placed right after column 7, and column 4 is
                ' widened.
                If Users_Check(11) = False Then
                    .Columns(4).Width = 500
                    .Columns(24).Width = 55
                    .Columns(24).Visible = True
                    .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                End If

                .Columns(20).Visible = Inv_Rec.Check(10)
                ' Columns 12 to 14 are only ever hidden here when TSaleE2 is checked, never
                ' reshown, so a column switched off by the saved settings stays hidden.
                If .Columns(12).Visible = True Then .Columns(12).Visible = Not TSaleE2.Checked
                If .Columns(13).Visible = True Then .Columns(13).Visible = Not TSaleE2.Checked
                If .Columns(14).Visible = True Then .Columns(14).Visible = Not TSaleE2.Checked

                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 2 Then
            With DG2
                For A As Integer = 0 To 9
                    ' Headers for columns 0 to 9 come from LVoucher(91) to LVoucher(100) in order.
                    .Columns(A).HeaderText = LVoucher(91 + A)
                Next A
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

                ' Users_Check(30) controls the customer columns 4 and 5, Users_Check(13) controls
                ' columns 7 and 8, and Users_Check(31) controls column 9.
                If Users_Check(30) = False Then .Columns(4).Visible = False
                If Users_Check(30) = False Then .Columns(5).Visible = False
                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                If Users_Check(31) = False Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub

    Private Sub Get_Fields()
        ' The three lists are cleared first so a second call does not append a duplicate set of
        ' columns.
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' The loop stops at Length - 2, so the last entry of ItemsText is not used. ItemsWidth and
        ' ItemsSerial must hold at least as many entries, since the lists are filled in parallel
        ' by the same index.
        For B As Integer = 0 To Inv_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Inv_Rec.ItemsWidth(B))
            Caption_List.Items.Add(Inv_Rec.ItemsText(B))
            Serial_List.Items.Add(Inv_Rec.ItemsSerial(B))
        Next B
    End Sub

    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next

        If Index = 1 Then
            With DG1
                ' Each pass removes the first row, so after RowCount passes the grid is emptied
                ' from the top.
                For A As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next A

                Call DG_Size(1)
                ' With a UUID and no history, only that invoice's rows are read, skipping TypeE
                ' "X". The view is Stock_G0 when Users_Check(11) is True and Stock_G1 otherwise.
                If OpenHistory = False And UUID <> "" Then
                    If Users_Check(11) = True Then
                        Call Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & UUID.Replace("'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Call Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & UUID.Replace("'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                ElseIf OpenHistory = False And UUID = "" Then
                    ' With no UUID, the query on Stock_V with Number = 0 still fills the "Stock_G"
                    ' table, so the copy loop below runs over whatever rows it returns.
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                Else
                    ' In history mode Read_To_His_DataSet is used and no UUID filter is applied.
                    If Users_Check(11) = True Then
                        Call Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Call Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                End If
                For A As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    .RowCount += 1
                    .Rows(A).HeaderCell.Value = (A + 1).ToString
                    .Rows(A).Cells(00).Value = DS.Tables("Stock_G").Rows(A).Item("Stock").ToString
                    .Rows(A).Cells(01).Value = DS.Tables("Stock_G").Rows(A).Item("SGroup").ToString
                    .Rows(A).Cells(02).Value = DS.Tables("Stock_G").Rows(A).Item("Code").ToString
                    .Rows(A).Cells(03).Value = DS.Tables("Stock_G").Rows(A).Item("Name").ToString
                    .Rows(A).Cells(04).Value = DS.Tables("Stock_G").Rows(A).Item("BarCode").ToString
                    .Rows(A).Cells(05).Value = DS.Tables("Stock_G").Rows(A).Item("Mensure").ToString
                    .Rows(A).Cells(06).Value = DS.Tables("Stock_G").Rows(A).Item("Color").ToString
                    ' Users_Check(11) chooses between the Stock_G0 and Stock_G1 views, and with it
                    ' how the serial is shown.
                    If Users_Check(11) = True Then
                        .Rows(A).Cells(07).Value = DS.Tables("Stock_G").Rows(A).Item("Serial").ToString
                    Else
                        ' Mid is 1-based and IndexOf is 0-based, so the length passed equals the
                        ' count of characters before "*". Example: "AB12*XY" gives IndexOf 4, so
                        ' cell 7 is "AB12" and cell 24 is "XY", with at most 30 characters after
                        ' the star. With no "*" cell 7 gets the whole serial and cell 24 is left
                        ' blank.
                        If DS.Tables("Stock_G").Rows(A).Item("Serial").ToString.IndexOf("*") = -1 Then
                            .Rows(A).Cells(07).Value = DS.Tables("Stock_G").Rows(A).Item("Serial").ToString
                        Else
                            .Rows(A).Cells(07).Value = Mid(DS.Tables("Stock_G").Rows(A).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(A).Item("Serial").ToString.IndexOf("*"))
                            .Rows(A).Cells(24).Value = Mid(DS.Tables("Stock_G").Rows(A).Item("Serial").ToString, DS.Tables("Stock_G").Rows(A).Item("Serial").ToString.IndexOf("*") + 2, 30)
                        End If
                    End If
                    .Rows(A).Cells(08).Value = DS.Tables("Stock_G").Rows(A).Item("Qty").ToString
                    .Rows(A).Cells(09).Value = DS.Tables("Stock_G").Rows(A).Item("Type").ToString
                    .Rows(A).Cells(10).Value = DS.Tables("Stock_G").Rows(A).Item("Discount").ToString
                    .Rows(A).Cells(11).Value = DS.Tables("Stock_G").Rows(A).Item("UPrice").ToString
                    .Rows(A).Cells(12).Value = DS.Tables("Stock_G").Rows(A).Item("VAT").ToString
                    .Rows(A).Cells(13).Value = Val(DS.Tables("Stock_G").Rows(A).Item("TVAT").ToString)
                    ' When TSaleE2 is unchecked, cell 14 is the line total without VAT, rounded to
                    ' Users_Digits. Example: Total 115 and TVAT 15 give 100. When it is checked,
                    ' cell 14 holds the full total, the same as cell 15.
                    If TSaleE2.Checked = False Then
                        .Rows(A).Cells(14).Value = Math.Round(DS.Tables("Stock_G").Rows(A).Item("Total").ToString - DS.Tables("Stock_G").Rows(A).Item("TVAT").ToString, Users_Digits)
                    Else
                        .Rows(A).Cells(14).Value = Val(DS.Tables("Stock_G").Rows(A).Item("Total").ToString)
                    End If
                    .Rows(A).Cells(15).Value = Val(DS.Tables("Stock_G").Rows(A).Item("Total").ToString)
                    .Rows(A).Cells(16).Value = DS.Tables("Stock_G").Rows(A).Item("Note").ToString
                    ' Both dates are parsed with CDate and shown as year/month/day, so a value
                    ' CDate cannot read triggers the error handler for that statement.
                    .Rows(A).Cells(17).Value = Format(CDate(DS.Tables("Stock_G").Rows(A).Item("Date1").ToString), "yyyy/MM/dd")
                    .Rows(A).Cells(18).Value = Format(CDate(DS.Tables("Stock_G").Rows(A).Item("Date2").ToString), "yyyy/MM/dd")


                    ' Cell 19 shows the stock on hand for whichever of the three unit types
                    ' matches the row's unit in cell 9, rounded to 3 decimals, so 2.34567 becomes
                    ' 2.346. If no type matches, the cell stays empty.
                    If DS.Tables("Stock_G").Rows(A).Item("Type1").ToString = .Rows(A).Cells(9).Value Then
                        .Rows(A).Cells(19).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(A).Item("QtyNow1").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(A).Item("Type2").ToString = .Rows(A).Cells(9).Value Then
                        .Rows(A).Cells(19).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(A).Item("QtyNow2").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(A).Item("Type3").ToString = .Rows(A).Cells(9).Value Then
                        .Rows(A).Cells(19).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(A).Item("QtyNow3").ToString), 3)
                    End If
                    ' Read_NameE is looked up by item code and unit, and its result fills column
                    ' 20, whose header DG_Size sets.
                    .Rows(A).Cells(20).Value = Read_NameE(.Rows(A).Cells(2).Value, .Rows(A).Cells(9).Value)
                    .Rows(A).Cells(22).Value = DS.Tables("Stock_G").Rows(A).Item("SolRet").ToString
                    .Rows(A).Cells(23).Value = DS.Tables("Stock_G").Rows(A).Item("TypeE").ToString
                    ' Cell 23 is set to "X" when Gather is True, overriding TypeE. As that is not
                    ' "G", such a row is drawn in the regular font.
                    If DS.Tables("Stock_G").Rows(A).Item("Gather").ToString = True Then .Rows(A).Cells(23).Value = "X"
                    .Rows(A).Cells(21).Value = tKG

                    ' Colouring runs only after every cell it reads has been filled for this row.
                    Call Colors_DG(A)
                Next A
                ' Fifty blank rows are added after the data so lines can be typed in below the
                ' loaded ones.
                .RowCount += 50
                ' The rows in DS's "Stock_G" table are cleared so the shared DataSet does not
                ' carry this invoice's rows into the next read.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For A As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next A

                Call DG_Size(2)
                ' The same three cases as for DG1 pick the rows, here from ACC_E. Rows whose
                ' RMoney is 'Expenses' are left out in every case.
                If OpenHistory = False And UUID <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID.Replace("'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                ElseIf OpenHistory = False And UUID = "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                Else
                    Call Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                End If
                For A As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    .RowCount += 1
                    .Rows(A).HeaderCell.Value = (A + 1).ToString
                    ' The amount fields in cells 0 and 1 go through Val, so a blank or non-numeric
                    ' value becomes 0.
                    .Rows(A).Cells(00).Value = Val(DS.Tables("ACC_E").Rows(A).Item("Maden").ToString)
                    .Rows(A).Cells(01).Value = Val(DS.Tables("ACC_E").Rows(A).Item("Daen").ToString)
                    .Rows(A).Cells(02).Value = DS.Tables("ACC_E").Rows(A).Item("Code").ToString
                    .Rows(A).Cells(03).Value = DS.Tables("ACC_E").Rows(A).Item("Name").ToString
                    .Rows(A).Cells(04).Value = DS.Tables("ACC_E").Rows(A).Item("CCode").ToString
                    .Rows(A).Cells(05).Value = DS.Tables("ACC_E").Rows(A).Item("Customer").ToString
                    .Rows(A).Cells(06).Value = DS.Tables("ACC_E").Rows(A).Item("Note").ToString
                    .Rows(A).Cells(07).Value = DS.Tables("ACC_E").Rows(A).Item("Money").ToString
                    .Rows(A).Cells(08).Value = DS.Tables("ACC_E").Rows(A).Item("SolM").ToString
                    .Rows(A).Cells(09).Value = Format(CDate(DS.Tables("ACC_E").Rows(A).Item("Date").ToString), "yyyy/MM/dd")
                    .Rows(A).Cells(10).Value = DS.Tables("ACC_E").Rows(A).Item("SNumDoc").ToString
                    .Rows(A).Cells(11).Value = DS.Tables("ACC_E").Rows(A).Item("NumDoc").ToString
                    .Rows(A).Cells(12).Value = DS.Tables("ACC_E").Rows(A).Item("Type").ToString
                    .Rows(A).Cells(13).Value = DS.Tables("ACC_E").Rows(A).Item("RMoney").ToString
                    ' Only rows of type "Invoice" whose account code differs from the code in
                    ' SCode are passed to Find_Inv_Account, together with their name and note.
                    If .Rows(A).Cells(2).Value <> SCode.Text And .Rows(A).Cells(13).Value = "Invoice" Then
                        Call Find_Inv_Account(Inv_Rec, .Rows(A).Cells(2).Value, .Rows(A).Cells(3).Value, .Rows(A).Cells(6).Value)
                    End If
                Next A
                ' As with DG1, 50 empty rows follow the data, and the "ACC_E" table rows are then
                ' cleared.
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
End Class
