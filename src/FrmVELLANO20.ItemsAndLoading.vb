' Builds the point-of-sale item buttons and loads the form's two grids. Read_Items queries up to
' 200 stock items of one group, optionally narrowed by a name search, and lays them out as colored
' buttons in Panel1, some with images, whose clicks go to ButtonHandler. Ref reloads DG1 with
' invoice lines or DG2 with account entries, picking the current, empty or history source from
' OpenHistory and UUID. Each branch of Ref first calls DG_Size, and DG_Size(1) reads the width,
' caption and order lists that Get_Fields fills from POS_Rec. Each loaded DS table is cleared once
' its rows are copied out.
Imports System.IO
Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These fonts are shared by every row that Colors_DG styles, so restyling rows does not create
    ''' a new Font each time.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    ''' <summary>
    ''' SGroup selects the group whose items become buttons and is stored in GroupClick. OO allows
    ''' the search prompt.
    ''' </summary>
    Private Sub Read_Items(ByVal SGroup As String, ByVal OO As Boolean)

        Dim Add_Str As String = ""

        GroupClick = SGroup

        ' DG1 is moved below GroupBox4 and shortened by its height only while it still sits at its
        ' top position, so repeated calls shift it once.
        If SGroup <> "" And DG1.Top = GroupBox4.Top + 7 Then
            DG1.Top = GroupBox4.Top + GroupBox4.Height + 6
            DG1.Height -= GroupBox4.Height
        End If

        ' When POS_Rec.Check(12) and OO are both true, FrmKey asks for text. On OK the filter
        ' matches that text anywhere in NameA or NameE, with quotes doubled for the SQL literal.
        ' On Cancel no name filter is added.
        If POS_Rec.Check(12) = True And OO = True Then
            Dim F_Key As New FrmKey
            F_Key.Text1.MaxLength = 255
            If F_Key.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Add_Str = " And (NameA like '%" & Replace(F_Key.Text1.Text, "'", "''") & "%' Or NameE like '%" & Replace(F_Key.Text1.Text, "'", "''") & "%')"
            End If
        End If

        Dim X As Integer

        ' Buttons from the previous call are disposed along with their background images, which
        ' releases the files opened by Image.FromFile. ItemsList is then emptied.
        For X = 0 To ItemsList.Count - 1
            If ItemsList(X).BackgroundImage IsNot Nothing Then ItemsList(X).BackgroundImage.Dispose()
            ItemsList(X).Dispose()
        Next

        ' The DefType literal depends on DatabaseType: it is a bare False when DatabaseType is 1
        ' and a quoted 'False' otherwise.
        If DatabaseType = 1 Then
            Add_Str = Add_Str & " And [DefType] = False"
        Else
            Add_Str = Add_Str & " And [DefType] = 'False'"
        End If

        ItemsList.Clear()


        Dim YY As Integer = 2
        Dim XX As Integer = 0
        ' Button height is the panel height less 9, divided by ItemButtonH. For example, a
        ' 409-pixel panel with ItemButtonH 4 gives 100.
        Dim H As Integer = CInt((Panel1.Height - 9) / POS_Rec.ItemButtonH)
        Dim Y As Integer

        ' The name and DefType filters and SSP(1) are appended before the ordering, so at most 200
        ' rows of the group come back sorted by Code.
        Read_To_DataSet("SELECT Top 200 * FROM [StockAB] Where [SGroup] = '" & Replace(SGroup, "'", "''") & "'" & Add_Str & SSP(1) & " Order By [Code]", "StockA_B", DS)

        Dim Q As Integer

        ' ItemButtonW serves as the number of buttons per row, so the usable width is split into
        ' that many equal parts. For example, width 627 with 6 per row gives 100.
        Q = CInt((Panel1.Width - 27) / POS_Rec.ItemButtonW)

        ' Y is the number of button rows, rounded up. For example, 13 items at 6 per row give 3
        ' rows.
        If DS.Tables("StockA_B").Rows.Count Mod POS_Rec.ItemButtonW = 0 Then
            Y = DS.Tables("StockA_B").Rows.Count \ POS_Rec.ItemButtonW
        Else
            Y = DS.Tables("StockA_B").Rows.Count \ POS_Rec.ItemButtonW + 1
        End If

        ' When Y rows of height H, plus the 2-pixel top offset, fit inside the panel, only 14
        ' pixels are reserved instead of 27. With the example above this gives 613 / 6, rounded to
        ' 102.
        If Y * H + YY < Panel1.Height Then
            Q = CInt((Panel1.Width - 14) / POS_Rec.ItemButtonW)
        End If

        For XQ As Integer = 0 To DS.Tables("StockA_B").Rows.Count - 1
            Dim Btn As New Button

            Btn.Width = Q
            Btn.Height = H
            Btn.Name = "btn_Item"

            ' Each button sits 7 pixels in from the left, at column XX times the button width, and
            ' at vertical offset YY.
            Btn.Location = New Point(7 + XX * Q, YY)

            If POS_Rec.Check(19) = True Then
                Btn.Text = DS.Tables("StockA_B").Rows(XQ).Item("NameA").ToString & vbCr & DS.Tables("StockA_B").Rows(XQ).Item("NameE").ToString
            Else
                Btn.Text = DS.Tables("StockA_B").Rows(XQ).Item("NameA").ToString
            End If
            ' The item's Number is stored in TabIndex through implicit string-to-integer
            ' conversion.
            Btn.TabIndex = DS.Tables("StockA_B").Rows(XQ).Item("Number").ToString

            Panel1.Controls.Add(Btn)
            ItemsList.Add(Btn)
            AddHandler Btn.Click, AddressOf ButtonHandler

            ' Each color component is read as three digits at offsets 0, 5 and 10, so
            ' ItemButtonFColor and ItemButtonBColor need at least 13 characters.
            ItemsList(XQ).ForeColor = Color.FromArgb(POS_Rec.ItemButtonFColor.Substring(0, 3), POS_Rec.ItemButtonFColor.Substring(5, 3), POS_Rec.ItemButtonFColor.Substring(10, 3))
            ItemsList(XQ).BackColor = Color.FromArgb(POS_Rec.ItemButtonBColor.Substring(0, 3), POS_Rec.ItemButtonBColor.Substring(5, 3), POS_Rec.ItemButtonBColor.Substring(10, 3))

            ' When the item has an existing image file, the text moves to the bottom and the image
            ' is zoomed. Otherwise the text is centered in bold at ItemButtonFSize.
            If File.Exists(Users_ImageFolder & DS.Tables("StockA_B").Rows(XQ).Item("FileName").ToString) And DS.Tables("StockA_B").Rows(XQ).Item("FileName").ToString <> "" Then
                ItemsList(XQ).TextAlign = ContentAlignment.BottomCenter
                ItemsList(XQ).BackgroundImageLayout = ImageLayout.Zoom
                ItemsList(XQ).BackgroundImage = Image.FromFile(Users_ImageFolder & DS.Tables("StockA_B").Rows(XQ).Item("FileName").ToString)
            Else
                ItemsList(XQ).TextAlign = ContentAlignment.MiddleCenter
                ItemsList(XQ).Font = New Font("Tahoma", POS_Rec.ItemButtonFSize, FontStyle.Bold)
            End If

            ' A Style of exactly 13 characters with ";" at positions 3 and 8 overrides the back
            ' color, using the same three-digit layout at 0, 5 and 10. Positions 4 and 9 are not
            ' checked.
            If DS.Tables("StockA_B").Rows(XQ).Item("Style").ToString.Length = 13 Then
                If DS.Tables("StockA_B").Rows(XQ).Item("Style").ToString.Substring(3, 1) = ";" And DS.Tables("StockA_B").Rows(XQ).Item("Style").ToString.Substring(8, 1) = ";" Then
                    ItemsList(XQ).BackColor = Color.FromArgb(DS.Tables("StockA_B").Rows(XQ).Item("Style").ToString.Substring(0, 3), DS.Tables("StockA_B").Rows(XQ).Item("Style").ToString.Substring(5, 3), DS.Tables("StockA_B").Rows(XQ).Item("Style").ToString.Substring(10, 3))
                End If
            End If

            ' After every ItemButtonW-th button, the layout wraps to column 0 of the next row.
            If (XQ + 1) Mod POS_Rec.ItemButtonW = 0 Then
                XX = 0
                YY += H
            Else
                XX += 1
            End If

            ItemsList(XQ).Cursor = Cursors.Hand
            ' Tag keeps the final back color, after any Style override has been applied.
            ItemsList(XQ).Tag = ItemsList(XQ).BackColor

            ToolTip1.SetToolTip(ItemsList(XQ), DS.Tables("StockA_B").Rows(XQ).Item("NameA").ToString & vbCr & DS.Tables("StockA_B").Rows(XQ).Item("NameE").ToString)

            Panel1.Refresh()
        Next

        ' The table is emptied once the buttons hold everything they need from it.
        DS.Tables("StockA_B").Clear()

    End Sub

    ''' <summary>
    ''' Row XX turns red when column 22 is at least column 11 and column 23 is not "G", or when
    ''' column 8 is zero. And binds tighter than Or, so a zero quantity alone gives red. Otherwise
    ''' rows alternate between Color1 and Color2 by parity. Column 23 equal to "G" makes the row
    ''' bold.
    ''' </summary>
    Private Sub Colors_DG(ByVal XX As Integer)

        If Val(DG1.Item(22, XX).Value) >= Val(DG1.Item(11, XX).Value) And DG1.Item(23, XX).Value <> "G" Or Val(DG1.Item(8, XX).Value) = 0 Then
            DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
        Else
            If XX Mod 2 = 0 Then
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(POS_Rec.Color1.Substring(0, 3), POS_Rec.Color1.Substring(5, 3), POS_Rec.Color1.Substring(10, 3))
            Else
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
            End If
        End If

        If DG1.Item(23, XX).Value = "G" Then
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
        Else
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
        End If

    End Sub

    ''' <summary>
    ''' Because of On Error Resume Next, a failing column index or list entry is skipped and the
    ''' rest of the setup still runs.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)

        On Error Resume Next

        If Index = 1 Then

            With DG1
                CCel_Size(DG1, Width_List)

                For X As Integer = 0 To Caption_List.Items.Count - 1
                    .Columns(X).HeaderText = Caption_List.Items(X)
                    ' Serial_List holds 1-based positions, while DisplayIndex is 0-based, so a
                    ' value of 1 puts the column first.
                    .Columns(X).DisplayIndex = Serial_List.Items(X) - 1
                Next

                .Columns(13).DefaultCellStyle.Format = Users_Format
                .Columns(14).DefaultCellStyle.Format = Users_Format
                .Columns(15).DefaultCellStyle.Format = Users_Format

                .Columns(20).HeaderText = TInvoices04(41)
                .Columns(24).HeaderText = TInvoices04(42)

                ' When Users_Check(11) is false, column 24 is shown right after column 7. In Ref,
                ' that column receives the part of the serial after "*".
                If Users_Check(11) = False Then
                    .Columns(24).Width = 55
                    .Columns(24).Visible = True
                    .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If

                .Columns(20).Visible = POS_Rec.Check(19)

                ' POS_Rec.Check(35) can only hide columns 12 to 14 here; a column that is already
                ' hidden stays hidden.
                If .Columns(12).Visible = True Then .Columns(12).Visible = POS_Rec.Check(35)
                If .Columns(13).Visible = True Then .Columns(13).Visible = POS_Rec.Check(35)
                If .Columns(14).Visible = True Then .Columns(14).Visible = POS_Rec.Check(35)

                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                DG0.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With

        Else

            If Index = 2 Then
                With DG2

                    ' The ten DG2 headers come from LVoucher(91) through LVoucher(100).
                    For X As Integer = 0 To 9
                        .Columns(X).HeaderText = LVoucher(91 + X)
                    Next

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

                    ' Each Users_Check flag that is false hides its columns in the voucher grid.
                    If Users_Check(30) = False Then .Columns(4).Visible = False

                    If Users_Check(30) = False Then .Columns(5).Visible = False

                    If Users_Check(13) = False Then .Columns(7).Visible = False
                    If Users_Check(13) = False Then .Columns(8).Visible = False
                    If Users_Check(31) = False Then .Columns(9).Visible = False

                    .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' The loop stops at Length - 2, so the last ItemsText entry is skipped. ItemsWidth and
    ''' ItemsSerial must have at least as many entries as ItemsText uses.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        For X As Integer = 0 To POS_Rec.ItemsText.Length - 2
            Width_List.Items.Add(POS_Rec.ItemsWidth(X))
            Caption_List.Items.Add(POS_Rec.ItemsText(X))
            Serial_List.Items.Add(POS_Rec.ItemsSerial(X))
        Next
    End Sub

    ''' <summary>
    ''' Index 1 reloads DG1 and Index 2 reloads DG2. Any other value does nothing.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)

        On Error Resume Next

        If Index = 1 Then

            With DG1

                ' Each pass removes the first row. The count is fixed when the loop starts, so it
                ' runs once per row present at that moment.
                For X As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                DG_Size(1)

                ' A current UUID reads Stock_G0 or Stock_G1 for that UUID, with TypeE 'X'
                ' excluded. No UUID outside history reads Stock_V where Number is 0. History mode
                ' uses Read_To_His_DataSet without a UUID filter. Users_Check(11) picks the table
                ' and also decides how serials are split below.
                If OpenHistory = False And UUID <> "" Then

                    If Users_Check(11) = True Then
                        Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If

                Else

                    If OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                    Else

                        If Users_Check(11) = True Then
                            Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If

                    End If
                End If

                For X As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' RowCount grows by one before each row is filled, so row X exists before its
                    ' cells are written.
                    .RowCount += 1
                    .Rows(X).HeaderCell.Value = (X + 1).ToString
                    .Item(0, X).Value = DS.Tables("Stock_G").Rows(X).Item("Stock").ToString
                    .Item(1, X).Value = DS.Tables("Stock_G").Rows(X).Item("SGroup").ToString
                    .Item(2, X).Value = DS.Tables("Stock_G").Rows(X).Item("Code").ToString
                    .Item(3, X).Value = DS.Tables("Stock_G").Rows(X).Item("Name").ToString
                    .Item(4, X).Value = DS.Tables("Stock_G").Rows(X).Item("BarCode").ToString
                    .Item(5, X).Value = DS.Tables("Stock_G").Rows(X).Item("Mensure").ToString
                    .Item(6, X).Value = DS.Tables("Stock_G").Rows(X).Item("Color").ToString

                    If Users_Check(11) = True Then
                        .Item(7, X).Value = DS.Tables("Stock_G").Rows(X).Item("Serial").ToString
                    Else
                        ' Splits the serial at "*". For "A12*B7", column 7 gets "A12" and column
                        ' 24 gets "B7", up to 30 characters. Without a "*", column 7 gets the whole
                        ' serial and column 24 is left blank.
                        If DS.Tables("Stock_G").Rows(X).Item("Serial").ToString.IndexOf("*") = -1 Then
                            .Item(7, X).Value = DS.Tables("Stock_G").Rows(X).Item("Serial").ToString
                        Else
                            .Item(7, X).Value = Mid(DS.Tables("Stock_G").Rows(X).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(X).Item("Serial").ToString.IndexOf("*"))
                            .Item(24, X).Value = Mid(DS.Tables("Stock_G").Rows(X).Item("Serial").ToString, DS.Tables("Stock_G").Rows(X).Item("Serial").ToString.IndexOf("*") + 2, 30)
                        End If
                    End If

                    .Item(8, X).Value = DS.Tables("Stock_G").Rows(X).Item("Qty").ToString
                    .Item(9, X).Value = DS.Tables("Stock_G").Rows(X).Item("Type").ToString
                    .Item(10, X).Value = DS.Tables("Stock_G").Rows(X).Item("Discount").ToString
                    .Item(11, X).Value = DS.Tables("Stock_G").Rows(X).Item("UPrice").ToString
                    .Item(12, X).Value = DS.Tables("Stock_G").Rows(X).Item("VAT").ToString
                    .Item(13, X).Value = Val(DS.Tables("Stock_G").Rows(X).Item("TVAT").ToString)

                    If POS_Rec.Check(35) = True Then
                        ' With POS_Rec.Check(35), column 14 is Total minus TVAT, rounded to
                        ' Users_Digits. For example, 115 and 15 give 100. Otherwise column 14 is
                        ' the full Total.
                        .Item(14, X).Value = Math.Round(CDbl(DS.Tables("Stock_G").Rows(X).Item("Total").ToString) - CDbl(DS.Tables("Stock_G").Rows(X).Item("TVAT").ToString), CInt(Users_Digits))
                    Else
                        .Item(14, X).Value = Val(DS.Tables("Stock_G").Rows(X).Item("Total").ToString)
                    End If

                    .Item(15, X).Value = Val(DS.Tables("Stock_G").Rows(X).Item("Total").ToString)
                    .Item(16, X).Value = DS.Tables("Stock_G").Rows(X).Item("Note").ToString
                    ' CDate parses the stored text, and the date is redisplayed as day/month/year.
                    .Item(17, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X).Item("Date1").ToString), "dd/MM/yyyy")
                    .Item(18, X).Value = Format(CDate(DS.Tables("Stock_G").Rows(X).Item("Date2").ToString), "dd/MM/yyyy")

                    ' Column 19 takes whichever of QtyNow1 to QtyNow3 belongs to the Type1 to
                    ' Type3 that matches the line's Type in column 9, rounded to 3 decimals. When
                    ' none matches, column 19 stays blank.
                    If DS.Tables("Stock_G").Rows(X).Item("Type1").ToString = .Item(9, X).Value Then
                        .Item(19, X).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(X).Item("QtyNow1").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(X).Item("Type2").ToString = .Item(9, X).Value Then
                        .Item(19, X).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(X).Item("QtyNow2").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(X).Item("Type3").ToString = .Item(9, X).Value Then
                        .Item(19, X).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(X).Item("QtyNow3").ToString), 3)
                    End If

                    .Item(20, X).Value = Read_NameE(.Item(2, X).Value, .Item(9, X).Value)
                    .Item(22, X).Value = DS.Tables("Stock_G").Rows(X).Item("SolRet").ToString
                    .Item(23, X).Value = DS.Tables("Stock_G").Rows(X).Item("TypeE").ToString

                    ' A true Gather replaces column 23 with "X". This keeps the row out of the
                    ' bold "G" style and makes it eligible for the red rule in Colors_DG.
                    If CBool(DS.Tables("Stock_G").Rows(X).Item("Gather").ToString) = True Then
                        .Item(23, X).Value = "X"
                    End If

                    .Item(21, X).Value = tKg

                    ' Coloring runs after all cells are written, because Colors_DG reads columns
                    ' 8, 11, 22 and 23.
                    Colors_DG(X)

                Next

                ' Fifty blank rows are appended after the loaded lines.
                .RowCount += 50
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then

            With DG2

                For X As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                DG_Size(2)

                ' This follows the same three-source choice as DG1, reading ACC_E rows and
                ' excluding those whose RMoney is 'Expenses'.
                If OpenHistory = False And UUID <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(UUID, "'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                Else
                    If OpenHistory = False And UUID = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                    Else
                        Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    End If

                End If

                For X As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    .RowCount += 1
                    .Rows(X).HeaderCell.Value = (X + 1).ToString
                    ' Val turns non-numeric Maden or Daen text into 0, so both columns always hold
                    ' numbers.
                    .Item(0, X).Value = Val(DS.Tables("ACC_E").Rows(X).Item("Maden").ToString)
                    .Item(1, X).Value = Val(DS.Tables("ACC_E").Rows(X).Item("Daen").ToString)
                    .Item(2, X).Value = DS.Tables("ACC_E").Rows(X).Item("Code").ToString
                    .Item(3, X).Value = DS.Tables("ACC_E").Rows(X).Item("Name").ToString
                    .Item(4, X).Value = DS.Tables("ACC_E").Rows(X).Item("CCode").ToString
                    .Item(5, X).Value = DS.Tables("ACC_E").Rows(X).Item("Customer").ToString
                    .Item(6, X).Value = DS.Tables("ACC_E").Rows(X).Item("Note").ToString
                    .Item(7, X).Value = DS.Tables("ACC_E").Rows(X).Item("Money").ToString
                    .Item(8, X).Value = DS.Tables("ACC_E").Rows(X).Item("SolM").ToString
                    .Item(9, X).Value = Format(CDate(DS.Tables("ACC_E").Rows(X).Item("Date").ToString), "dd/MM/yyyy")
                    .Item(10, X).Value = DS.Tables("ACC_E").Rows(X).Item("SNumDoc").ToString
                    .Item(11, X).Value = DS.Tables("ACC_E").Rows(X).Item("NumDoc").ToString
                    .Item(12, X).Value = DS.Tables("ACC_E").Rows(X).Item("Type").ToString
                    .Item(13, X).Value = DS.Tables("ACC_E").Rows(X).Item("RMoney").ToString
                Next

                ' As in DG1, fifty blank rows follow the entries, and the shared table is then
                ' emptied.
                .RowCount += 50
                DS.Tables("ACC_E").Clear()

            End With
        End If

    End Sub


End Class
