' Builds the item-button panel and fills the two grids of this form from database queries.
' Read_Items rebuilds the buttons for one stock group inside Panel1. It sizes and places each
' button from the panel's size and POS_Rec.ItemButtonW/H, and keeps the buttons in the shared
' ItemsList, which is emptied and disposed before each rebuild. Ref(1) loads document lines into
' DG1 and colours each row through Colors_DG; Ref(2) loads account entries into DG2. Each branch
' of Ref first calls DG_Size, which for DG1 takes headers, widths and order from the lists that
' Get_Fields fills from POS_Rec, so those lists should be filled before Ref(1). Both branches and
' Read_Items empty their DS table once its rows are copied out.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared fonts that Colors_DG reuses for every DG1 row, so styling a row creates no new Font.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

#Region "Read Items Button"
    ''' <summary>
    ''' SGroup is stored in GroupClick and filters the query; OO allows the name-search prompt,
    ''' which appears only if POS_Rec.Check(12) is also set.
    ''' </summary>
    Private Sub Read_Items(ByVal SGroup As String, ByVal OO As Boolean)
        Dim Ch As String = ""
        GroupClick = SGroup

        ' Runs only while DG1's top still sits 7 px below GroupBox4's top. The grid moves below
        ' GroupBox4 and loses GroupBox4's height, and because its top then no longer matches, a
        ' later call does not shrink it again.
        If SGroup <> "" And DG1.Top = GroupBox4.Top + 7 Then
            DG1.Top = GroupBox4.Top + GroupBox4.Height + 6
            DG1.Height = DG1.Height - GroupBox4.Height
        End If

        Dim Row As Integer, Col As Integer, FH As Integer, NoItem As Integer
        ' The typed text has single quotes doubled and must appear anywhere in NameA or NameE; if
        ' the dialog is cancelled, Ch stays empty and no name filter is added.
        If POS_Rec.Check(12) = True And OO = True Then
            Dim FrmK As New FrmKey
            FrmK.Text1.MaxLength = 255
            If FrmK.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Ch = " And (NameA like '%" & Replace(FrmK.Text1.Text, "'", "''") & "%' Or NameE like '%" & Replace(FrmK.Text1.Text, "'", "''") & "%')"
        End If

        ' Old buttons and their images are disposed before the list is cleared; Image.FromFile
        ' keeps the image file open until the image is disposed.
        For i = 0 To ItemsList.Count - 1
            If ItemsList(i).BackgroundImage IsNot Nothing Then ItemsList(i).BackgroundImage.Dispose()
            ItemsList(i).Dispose()
        Next
        ' The DefType literal depends on DatabaseType: a bare boolean for type 1, a quoted string
        ' otherwise.
        If DatabaseType = 1 Then
            Ch += " And [DefType] = False"
        Else
            Ch += " And [DefType] = 'False'"
        End If

        ItemsList.Clear()

        FH = 2
        Col = 0

        ' ItemButtonH is a count of rows, not pixels: a 409 px panel with ItemButtonH 4 gives
        ' buttons (409-9)/4 = 100 px high. The division result is rounded when stored in the
        ' Integer.
        Row = (Panel1.Height - 9) / POS_Rec.ItemButtonH
        ' At most 200 items of the group are read, ordered by Code.
        Read_To_DataSet("SELECT Top 200 * FROM [StockAB] Where [SGroup] = '" & Replace(SGroup, "'", "''") & "'" & Ch & SSP(1) & " Order By [Code]", "StockA_B", DS)

        ' ItemButtonW is the number of buttons per row, so this is the button width after a 27 px
        ' margin; the margin shrinks to 14 px below when every row fits in the panel.
        Col = (Panel1.Width - 27) / POS_Rec.ItemButtonW
        Dim SW As Integer
        ' SW is the number of button rows, rounded up: 10 items at 4 per row gives 10\4 + 1 = 3.
        If DS.Tables("StockA_B").Rows.Count Mod POS_Rec.ItemButtonW = 0 Then
            SW = DS.Tables("StockA_B").Rows.Count \ POS_Rec.ItemButtonW
        Else
            SW = (DS.Tables("StockA_B").Rows.Count \ POS_Rec.ItemButtonW) + 1
        End If
        ' With 3 rows of 100 px, 3*100 + 2 = 302 is less than a 409 px panel, so the wider buttons
        ' from (width-14)/ItemButtonW are used.
        If ((SW * Row) + FH) < Panel1.Height Then Col = (Panel1.Width - 14) / POS_Rec.ItemButtonW


        For i = 0 To DS.Tables("StockA_B").Rows.Count - 1
            Dim btn As Button = New Button
            btn.Width = Col
            btn.Height = Row
            btn.Name = "btn_Item"
            ' NoItem is the button's position within the current row and FH is the row's top, so
            ' the x offset is 7 + NoItem*Col.
            btn.Location = New Point(7 + ((NoItem * Col)), FH)
            ' With POS_Rec.Check(19) set, the button shows the Arabic and English names on two
            ' lines; otherwise it shows NameA only.
            If POS_Rec.Check(19) = True Then
                btn.Text = DS.Tables("StockA_B").Rows(i).Item("NameA").ToString & Chr(13) & DS.Tables("StockA_B").Rows(i).Item("NameE").ToString
            Else
                btn.Text = DS.Tables("StockA_B").Rows(i).Item("NameA").ToString
            End If
            ' TabIndex is loaded with the item's Number (converted from its text) rather than a
            ' tab order.
            btn.TabIndex = DS.Tables("StockA_B").Rows(i).Item("Number").ToString
            Panel1.Controls.Add(btn)
            ItemsList.Add(btn)

            AddHandler btn.Click, AddressOf Me.ButtonHandler

            ' Colour strings hold three 3-digit values at offsets 0, 5 and 10: characters 0-2 =
            ' 255, 5-7 = 128 and 10-12 = 064 give the colour (255,128,64).
            ItemsList(i).ForeColor = Color.FromArgb(CInt(POS_Rec.ItemButtonFColor.Substring(0, 3)), CInt(POS_Rec.ItemButtonFColor.Substring(5, 3)), CInt(POS_Rec.ItemButtonFColor.Substring(10, 3)))
            ItemsList(i).BackColor = Color.FromArgb(CInt(POS_Rec.ItemButtonBColor.Substring(0, 3)), CInt(POS_Rec.ItemButtonBColor.Substring(5, 3)), CInt(POS_Rec.ItemButtonBColor.Substring(10, 3)))

            ' An image is used only when FileName is non-empty and the file exists in
            ' Users_ImageFolder. The text then moves to the bottom so the zoomed image stays
            ' visible; without an image, the text is centred in a bold font of ItemButtonFSize.
            If IO.File.Exists(Users_ImageFolder & DS.Tables("StockA_B").Rows(i)("FileName").ToString) = True And DS.Tables("StockA_B").Rows(i)("FileName").ToString <> "" Then
                ItemsList(i).TextAlign = ContentAlignment.BottomCenter
                ItemsList(i).BackgroundImageLayout = ImageLayout.Zoom
                ItemsList(i).BackgroundImage = Image.FromFile(Users_ImageFolder & DS.Tables("StockA_B").Rows(i)("FileName").ToString)
            Else
                ItemsList(i).TextAlign = ContentAlignment.MiddleCenter
                ItemsList(i).Font = New Font("Tahoma", POS_Rec.ItemButtonFSize, FontStyle.Bold)
            End If

            ' A per-item Style string of exactly 13 characters, with ';' at positions 3 and 8,
            ' replaces the default back colour using the same 0/5/10 layout.
            If DS.Tables("StockA_B").Rows(i)("Style").ToString.Length = 13 Then
                If DS.Tables("StockA_B").Rows(i)("Style").ToString.Substring(3, 1) = ";" And DS.Tables("StockA_B").Rows(i)("Style").ToString.Substring(8, 1) = ";" Then ' Color First
                    ItemsList(i).BackColor = Color.FromArgb(CInt(DS.Tables("StockA_B").Rows(i)("Style").ToString.Substring(0, 3)), CInt(DS.Tables("StockA_B").Rows(i)("Style").ToString.Substring(5, 3)), CInt(DS.Tables("StockA_B").Rows(i)("Style").ToString.Substring(10, 3)))
                End If
            End If

            ' After every ItemButtonW-th button the layout starts a new row: with 4 per row,
            ' button index 3 ends row one, so index 4 goes to x = 7 and FH + Row.
            If (i + 1) Mod POS_Rec.ItemButtonW = 0 Then
                NoItem = 0
                FH = (FH + Row)
            Else
                NoItem = NoItem + 1
            End If
            ItemsList(i).Cursor = Cursors.Hand
            ' Tag keeps the button's final back colour, whether the default or the Style override.
            ItemsList(i).Tag = ItemsList(i).BackColor
            ToolTip1.SetToolTip(ItemsList(i), DS.Tables("StockA_B").Rows(i)("NameA").ToString & Chr(13) & DS.Tables("StockA_B").Rows(i)("NameE").ToString)
            Panel1.Refresh()
        Next i

        ' The buttons already hold their own text, colours and images, so the table rows are no
        ' longer needed.
        DS.Tables("StockA_B").Clear()
    End Sub

#End Region

#Region "Colors DG"

    ''' <summary>
    ''' VB evaluates And before Or, so the row turns red when column 22 is at least column 11 and
    ''' column 23 is not "G", or whenever column 8 is 0. For example, a row with quantity 0 is red
    ''' whatever its other values. Other rows alternate Color1 (even index) and Color2 (odd index).
    ''' </summary>
    Private Sub Colors_DG(ByVal XX As Integer)
        If (Val(DG1.Item(22, XX).Value) >= Val(DG1.Item(11, XX).Value) And DG1.Item(23, XX).Value <> "G" Or Val(DG1.Item(8, XX).Value) = 0) Then
            DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
        Else
            If XX Mod 2 = 0 Then
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(POS_Rec.Color1.Substring(0, 3)), CInt(POS_Rec.Color1.Substring(5, 3)), CInt(POS_Rec.Color1.Substring(10, 3)))
            Else
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(POS_Rec.Color2.Substring(0, 3)), CInt(POS_Rec.Color2.Substring(5, 3)), CInt(POS_Rec.Color2.Substring(10, 3)))
            End If
        End If

        ' Rows whose column 23 is "G" are bold. Ref writes "X" there for gathered rows, so those
        ' rows stay regular.
        If DG1.Item(23, XX).Value = "G" Then
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
        Else
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
        End If

    End Sub

#End Region

#Region "DG Style"
    Private Sub DG_Size(ByVal Index As Integer)
        ' With On Error Resume Next, a missing column or list entry skips that statement and the
        ' rest of the layout still runs.
        On Error Resume Next

        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)
                ' Captions come from Caption_List, and Serial_List holds 1-based positions: serial
                ' 1 becomes DisplayIndex 0.
                For i = 0 To Caption_List.Items.Count - 1
                    DG1.Columns(i).HeaderText = Caption_List.Items(i)
                    DG1.Columns(i).DisplayIndex = Serial_List.Items(i) - 1
                Next

                ' Columns 13-15 hold the VAT and totals that Ref writes, formatted with
                ' Users_Format.
                DG1.Columns(13).DefaultCellStyle.Format = Users_Format
                DG1.Columns(14).DefaultCellStyle.Format = Users_Format
                DG1.Columns(15).DefaultCellStyle.Format = Users_Format
                DG1.Columns(20).HeaderText = TInvoices04(41)
                DG1.Columns(24).HeaderText = TInvoices04(42)
                ' When Users_Check(11) is off, Ref puts the part of the serial after '*' into
                ' column 24, so that column is shown right after column 7.
                If Users_Check(11) = False Then
                    DG1.Columns(24).Width = 55
                    DG1.Columns(24).Visible = True
                    DG1.Columns(24).DisplayIndex = DG1.Columns(7).DisplayIndex + 1
                    DG1.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                ' Column 20 holds the English name and is visible only with Check(19). Columns
                ' 12-14 can be hidden by Check(35) but are never made visible here.
                .Columns(20).Visible = POS_Rec.Check(19)
                If .Columns(12).Visible = True Then .Columns(12).Visible = POS_Rec.Check(35)
                If .Columns(13).Visible = True Then .Columns(13).Visible = POS_Rec.Check(35)
                If .Columns(14).Visible = True Then .Columns(14).Visible = POS_Rec.Check(35)

                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                DG0.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With

        ElseIf Index = 2 Then
            With DG2
                ' DG2 headers for columns 0-9 come from LVoucher(91) to LVoucher(100); column 10
                ' is hidden and columns 11-13 keep their defaults.
                For i = 0 To 9
                    DG2.Columns(i).HeaderText = LVoucher(91 + i)
                Next
                DG2.Columns(0).DefaultCellStyle.Format = Users_Format
                DG2.Columns(1).DefaultCellStyle.Format = Users_Format
                DG2.Columns(0).Width = 90
                DG2.Columns(1).Width = 90
                DG2.Columns(2).Width = 90
                DG2.Columns(3).Width = 180
                DG2.Columns(4).Width = 90
                DG2.Columns(5).Width = 150
                DG2.Columns(7).Width = 90
                DG2.Columns(8).Width = 60
                DG2.Columns(9).Width = 90
                DG2.Columns(10).Visible = False
                ' Each Users_Check flag that is off hides its pair of columns: 30 hides 4-5, 13
                ' hides 7-8 and 31 hides 9.
                If Users_Check(30) = False Then DG2.Columns(4).Visible = False
                If Users_Check(30) = False Then DG2.Columns(5).Visible = False
                If Users_Check(13) = False Then DG2.Columns(7).Visible = False
                If Users_Check(13) = False Then DG2.Columns(8).Visible = False
                If Users_Check(31) = False Then DG2.Columns(9).Visible = False
                DG2.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With
        End If
    End Sub

#End Region

#Region "GET Fields"

    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' The loop stops at Length-2, so the last ItemsText entry is never added; ItemsWidth and
        ' ItemsSerial are read at the same indexes and need at least that many entries.
        For i = 0 To POS_Rec.ItemsText.Length - 2
            Width_List.Items.Add(POS_Rec.ItemsWidth(i))
            Caption_List.Items.Add(POS_Rec.ItemsText(i))
            Serial_List.Items.Add(POS_Rec.ItemsSerial(i))
        Next
    End Sub

#End Region

#Region "Read"
    Private Sub Ref(ByVal Index As Integer)
        ' Errors in any statement, such as a date CDate cannot parse, are skipped, and filling
        ' goes on with the next statement.
        On Error Resume Next
        Dim X As Integer

        If Index = 1 Then
            Dim DG As DataGridView
            DG = DG1

            ' Removing row 0 once per counted row empties the grid from the top before it is
            ' refilled.
            For i = 0 To DG.RowCount - 1
                DG.Rows.RemoveAt(0)
            Next i
            DG_Size(1)
            ' There are three sources. An open document is read by UUID from Stock_G0 when
            ' Users_Check(11) is on, otherwise from Stock_G1. With no UUID, Stock_V rows with
            ' Number 0 are read into the same table name. In history mode the same tables are read
            ' through Read_To_His_DataSet without a UUID filter. Rows with TypeE 'X' are left out
            ' of the queries on Stock_G0 and Stock_G1.
            If OpenHistory = False And UUID <> "" Then
                If Users_Check(11) = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                End If
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                If Users_Check(11) = True Then
                    Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                End If
            End If

            For X = 0 To DS.Tables("Stock_G").Rows.Count - 1
                DG.RowCount += 1
                ' The row header shows a 1-based line number.
                DG.Rows.Item(X).HeaderCell.Value = (X + 1).ToString
                DG.Item(0, X).Value = DS.Tables("Stock_G").Rows(X).Item("Stock").ToString
                DG.Item(1, X).Value = DS.Tables("Stock_G").Rows(X).Item("SGroup").ToString
                DG.Item(2, X).Value = DS.Tables("Stock_G").Rows(X).Item("Code").ToString
                DG.Item(3, X).Value = DS.Tables("Stock_G").Rows(X).Item("Name").ToString
                DG.Item(4, X).Value = DS.Tables("Stock_G").Rows(X).Item("BarCode").ToString
                DG.Item(5, X).Value = DS.Tables("Stock_G").Rows(X).Item("Mensure").ToString
                DG.Item(6, X).Value = DS.Tables("Stock_G").Rows(X).Item("Color").ToString
                If Users_Check(11) = True Then
                    DG.Item(7, X).Value = DS.Tables("Stock_G").Rows(X).Item("Serial").ToString
                Else
                    ' The serial is split at the first '*': the text before it goes to column 7
                    ' and up to 30 characters after it to column 24, so "AB12*7" gives "AB12" and
                    ' "7". Without a '*', column 7 gets the whole serial and column 24 is left
                    ' blank.
                    If DS.Tables("Stock_G").Rows(X).Item("Serial").ToString.IndexOf("*") = -1 Then
                        DG.Item(7, X).Value = DS.Tables("Stock_G").Rows(X).Item("Serial").ToString
                    Else
                        DG.Item(7, X).Value = Mid(DS.Tables("Stock_G").Rows(X).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(X).Item("Serial").ToString.IndexOf("*"))
                        DG.Item(24, X).Value = Mid(DS.Tables("Stock_G").Rows(X).Item("Serial").ToString, DS.Tables("Stock_G").Rows(X).Item("Serial").ToString.IndexOf("*") + 2, 30)
                    End If

                End If
                DG.Item(8, X).Value = DS.Tables("Stock_G").Rows(X).Item("Qty").ToString
                DG.Item(9, X).Value = DS.Tables("Stock_G").Rows(X).Item("Type").ToString
                DG.Item(10, X).Value = DS.Tables("Stock_G").Rows(X).Item("Discount").ToString
                DG.Item(11, X).Value = DS.Tables("Stock_G").Rows(X).Item("UPrice").ToString
                DG.Item(12, X).Value = DS.Tables("Stock_G").Rows(X).Item("VAT").ToString
                DG.Item(13, X).Value = Val(DS.Tables("Stock_G").Rows(X).Item("TVAT").ToString)
                ' With Check(35), column 14 is the total without VAT, rounded to Users_Digits: a
                ' Total of 115 with TVAT 15 gives 100. Without it, column 14 repeats the full
                ' Total.
                If POS_Rec.Check(35) = True Then
                    DG.Item(14, X).Value = Math.Round(DS.Tables("Stock_G").Rows(X).Item("Total").ToString - DS.Tables("Stock_G").Rows(X).Item("TVAT").ToString, Users_Digits)
                Else
                    DG.Item(14, X).Value = Val(DS.Tables("Stock_G").Rows(X).Item("Total").ToString)

                End If
                DG.Item(15, X).Value = Val(DS.Tables("Stock_G").Rows(X).Item("Total").ToString)
                DG.Item(16, X).Value = DS.Tables("Stock_G").Rows(X).Item("Note").ToString
                ' Both dates are reparsed and shown as yyyy/MM/dd.
                DG.Item(17, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X).Item("Date1").ToString), "yyyy/MM/dd")
                DG.Item(18, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X).Item("Date2").ToString), "yyyy/MM/dd")

                ' Column 19 takes the current quantity of whichever unit (Type1, Type2, Type3)
                ' matches the line's unit in column 9, rounded to 3 decimals. The first match
                ' wins, and with no match the cell is left empty.
                If DS.Tables("Stock_G").Rows(X).Item("Type1").ToString = DG.Item(9, X).Value Then
                    DG.Item(19, X).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(X).Item("QtyNow1").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(X).Item("Type2").ToString = DG.Item(9, X).Value Then
                    DG.Item(19, X).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(X).Item("QtyNow2").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(X).Item("Type3").ToString = DG.Item(9, X).Value Then
                    DG.Item(19, X).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(X).Item("QtyNow3").ToString), 3)
                End If
                DG.Item(20, X).Value = Read_NameE(DG.Item(2, X).Value, DG.Item(9, X).Value)
                DG.Item(22, X).Value = DS.Tables("Stock_G").Rows(X).Item("SolRet").ToString
                DG.Item(23, X).Value = DS.Tables("Stock_G").Rows(X).Item("TypeE").ToString
                ' A gathered row gets "X" in column 23 in place of its TypeE, so Colors_DG never
                ' bolds it.
                If DS.Tables("Stock_G").Rows(X).Item("Gather").ToString = True Then DG.Item(23, X).Value = "X"
                DG.Item(21, X).Value = tKg
                ' Colouring runs after columns 8, 11, 22 and 23 are filled, because Colors_DG
                ' reads them.
                Colors_DG(X)
            Next X
            ' Fifty blank rows are appended after the loaded lines.
            DG.RowCount += 50
            DS.Tables("Stock_G").Clear()
        ElseIf Index = 2 Then
            Dim DG As DataGridView
            DG = DG2
            For i = 0 To DG.RowCount - 1
                DG.Rows.RemoveAt(0)
            Next i
            DG_Size(2)
            ' The account-entry branch uses the same three sources as Ref(1), excluding entries
            ' whose RMoney is 'Expenses'.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            End If

            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                DG.RowCount += 1
                DG.Rows.Item(I).HeaderCell.Value = (I + 1).ToString
                ' The two amounts go through Val, so a blank or non-numeric value shows as 0.
                DG.Item(0, I).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString)
                DG.Item(1, I).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString)
                DG.Item(2, I).Value = DS.Tables("ACC_E").Rows(I).Item("Code").ToString
                DG.Item(3, I).Value = DS.Tables("ACC_E").Rows(I).Item("Name").ToString
                DG.Item(4, I).Value = DS.Tables("ACC_E").Rows(I).Item("CCode").ToString
                DG.Item(5, I).Value = DS.Tables("ACC_E").Rows(I).Item("Customer").ToString
                DG.Item(6, I).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
                DG.Item(7, I).Value = DS.Tables("ACC_E").Rows(I).Item("Money").ToString
                DG.Item(8, I).Value = DS.Tables("ACC_E").Rows(I).Item("SolM").ToString
                DG.Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString), "yyyy/MM/dd")
                DG.Item(10, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                DG.Item(11, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                DG.Item(12, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                DG.Item(13, I).Value = DS.Tables("ACC_E").Rows(I).Item("RMoney").ToString
            Next
            ' Fifty blank rows are appended here too, and the table is emptied once copied.
            DG.RowCount += 50
            DS.Tables("ACC_E").Clear()
        End If
    End Sub
#End Region

End Class
