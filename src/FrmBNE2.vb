''' <summary>
''' Builds an inventory adjustment from stock rows: it fills an editable grid, lets the user enter a
''' new quantity per row, works out each row's difference from the source quantity, and saves every
''' row with a nonzero difference as a document of code 4 with a matching ACC_D header of code 17.
''' Users_Check(11) picks one of two grid layouts: a 17-column one with one row per nonzero unit
''' quantity, or a 23-column one with one row per item that converts between two units with a
''' factor. On load, Auto_Size selects the first NoInv entry, whose SelectedIndexChanged handler
''' fills Inv_Rec and SolM, and then Ref(1) fills the grid from TempDG. A barcode form can later
''' refill it through Ref(2) from Temp_DG. Text1 floats over the current cell as the editor, and
''' IsChanged, Ok and SExit decide when Save is enabled and whether the form may close.
''' </summary>
Public Class FrmBNE2
    ''' <summary>
    ''' Taken from the SolM column of the ACC_Y row whose Money matches Inv_Rec.Money, or 1 when no
    ''' row matches; it is passed to every price lookup and written with each saved line and both
    ''' header rows.
    ''' </summary>
    Dim SolM As Double
    ''' <summary>
    ''' Read by Me_FormClosing to decide whether the close goes ahead; it is set True only once the
    ''' exit path has finished, and the close is cancelled while it is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Result of the last S_Save call: False on a sync conflict, a missing account or a declined
    ''' confirmation, True once the writes run; CmdSave_Click and Sub_Exit read it to decide whether
    ''' to close.
    ''' </summary>
    Public Ok As Boolean
    ''' <summary>
    ''' Shared scratch DataSet for single lookups in StockAB, ACC_B and ACC_Y; each user clears it
    ''' right after reading, so the next Read_To_DataSet starts from empty tables.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Settings of the document type chosen in NoInv, loaded by NoInv_SelectedIndexChanged; Ref
    ''' reads its Stock, Money and MethodOfPrice1, and S_Save reads its Check flags, Shortcut codes
    ''' and CCode.
    ''' </summary>
    Dim Inv_Rec As Inv_Recs
    ''' <summary>
    ''' Amount of the line being saved: its difference quantity times its unit price, rounded to
    ''' Users_Digits places.
    ''' </summary>
    Dim Total As Double
    ''' <summary>
    ''' Document total. S_Save sums it once for the history text, resets it, then sums it again in
    ''' the line loop; the rounded result goes to Ins_To_Flex2 and both header rows.
    ''' </summary>
    Dim STotal As Double
    ''' <summary>
    ''' After a barcode load this refers to the returned form's DG1, and Ref(2) reads its rows from
    ''' here.
    ''' </summary>
    Dim Temp_DG As New DataGridView
    ''' <summary>
    ''' Set by the first change event through SomethingChanged and reset by Ref; Majed enables Save
    ''' only while it is True and the grid has rows.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while Text1 is open over a cell; DG_CellClick uses it to commit the pending value
    ''' before the click moves the selection.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Column and row of the cell Text1 was opened on, captured by Activation_Item, so the commit
    ''' writes back there even if the current cell has since changed.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer
    ''' <summary>
    ''' Name read from ACC_B for Inv_Rec.CCode during S_Save; it stays empty when no row matches.
    ''' </summary>
    Dim Customer As String
    ''' <summary>
    ''' Document number written by S_Save into the history entry, every line, every voucher row and
    ''' both header rows.
    ''' </summary>
    Dim NumInv As String
    ''' <summary>
    ''' UUID of the account found from SCode or SName; an empty value means no account was found,
    ''' and S_Save refuses to run.
    ''' </summary>
    Dim NumCode As String
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example ab'c
    ''' becomes ab''c. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Sets the captions from the language arrays, sizes the form against FrmMain, fills NoInv from
    ''' the ACC_T rows matching the filter, and selects the first entry. That selection raises
    ''' NoInv_SelectedIndexChanged, which loads Inv_Rec and SolM, so Me_Load must call this before
    ''' Ref(1).
    ''' </summary>
    Private Sub Auto_Size()
        Read_TWarehouses(4)
        '
        Me.CmdXLS.Text = LCommand(25)      'Excel
        Me.CmdSave.Text = LCommand(3)      'Save
        Me.CmdExit.Text = LCommand(1)      'Cancel
        Me.CmdPrint.Text = LCommand(16)    'Print
        Me.CmdBarcode.Text = TWarehouses02(8)     'Barcode
        '
        Me.Edit_E.Text = TWarehouses04(1)     'Product Card
        Me.Move_E.Text = TWarehouses04(2)     'Statement
        '
        Me.Text = TWarehouses04(0) + " ..."  'Inventory Adjustment
        Me.Label12.Text = TWarehouses04(20) + " : "  'Adjustment Note
        Me.Label11.Text = TWarehouses04(21) + " : "  'Account Name
        '
        Me.Top = 20
        Me.Left = 20
        ' The form sits 20 pixels in from the top-left corner, and its width and height are 40
        ' pixels less than FrmMain's toolstrip width and FrmMain's height.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '
        Read_Text_Where(Me.NoInv, "ACC_T", "NumDoc", " Where [T_UUID] = '0' And [Amount] = 4 And [Num] = 102")
        '
        Me.NoInv.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Sets the buttons from the grid contents, IsChanged and the permission checks. Save needs
    ''' rows, a pending change and permission 72. Excel and Print need rows and permission 75. With
    ''' an empty grid all three are off. Edit_E and Move_E depend only on permissions 12 and 161.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If DG.RowCount > 0 Then
            If IsChanged = True Then
                CmdSave.Enabled = Users_CheckL(72)   'Enable or Disable Save
            Else
                CmdSave.Enabled = False  'Enable or Disable Save
            End If
            CmdXLS.Enabled = Users_CheckL(75)    'Report
            CmdPrint.Enabled = Users_CheckL(75)    'Report
        Else
            CmdSave.Enabled = False  'Enable or Disable Save
            CmdXLS.Enabled = False   'Report
            CmdPrint.Enabled = False   'Report
        End If
        Edit_E.Enabled = Users_CheckL(12)    'Enable or Disable Edit
        Move_E.Enabled = Users_CheckL(161)    'Enable or Disable Statement
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch. Index 1 reads TempDG; any other index, in practice 2 from
    ''' the barcode form, reads Temp_DG. K is the last filled row: it starts at -1, so the first
    ''' added row is 0 and each header cell shows K + 1. Users_Check(11) True gives the 17-column
    ''' layout, whose editable new quantity is column 10 and whose difference is column 16. False
    ''' gives the 23-column layout, whose editable count is column 12 and whose differences are
    ''' columns 20 and 22.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim K As Integer = -1
        Me.Cursor = Cursors.WaitCursor
        With DG
            If Users_Check(11) = True Then
                ' 17-column layout: column 0 is a hidden key (DG_MouseDown copies it to T_UUID), 1
                ' to 4 are copied item fields with the code in 3, 5 to 8 are optional attributes,
                ' 9 is the source quantity, 10 the new quantity, 11 the unit, 12 the unit price,
                ' 14 the money, 15 SolM, and 16 the hidden difference, 10 minus 9.
                .ColumnCount = 17
                '
                For S = 1 To 15
                    ' Column S takes TwWarehouses04 entry S + 2, so column 1 shows entry 3 and
                    ' column 15 shows entry 17.
                    .Columns(S).HeaderText = TWarehouses04(S + 2)  '(0)'Adjustment
                Next S
                '
                For S = 0 To .RowCount - 1
                    ' RowCount was read once when the loop began, so removing row 0 that many
                    ' times empties the grid.
                    .Rows.RemoveAt(0)
                Next S
                '
                If Index = 1 Then
                    ' Each TempDG row gives one grid row for each nonzero quantity column, 16, 19
                    ' and 22, paired with unit columns 15, 18 and 21. For example, quantities 5, 0
                    ' and 2 give two rows: 5 in the first unit and 2 in the third. A row whose
                    ' three quantities are all zero adds nothing.
                    For S = 0 To TempDG.RowCount - 1
                        If Val(TempDG.Item(16, S).Value) <> 0 Then
                            ' The grid grows by one row at a time, and K moves to the new last
                            ' row.
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = TempDG.Item(0, S).Value
                            '
                            If TempDG.Item(1, S).Visible = True Then
                                .Item(1, K).Value = TempDG.Item(1, S).Value
                            Else
                                ' When TempDG hides its column 1, every row takes Inv_Rec.Stock
                                ' instead of a per-row value.
                                .Item(1, K).Value = Inv_Rec.Stock
                            End If
                            .Item(2, K).Value = TempDG.Item(2, S).Value
                            .Item(3, K).Value = TempDG.Item(3, S).Value
                            .Item(4, K).Value = TempDG.Item(4, S).Value
                            '
                            .Item(5, K).Value = TempDG.Item(7, S).Value
                            .Item(6, K).Value = TempDG.Item(11, S).Value
                            .Item(7, K).Value = TempDG.Item(13, S).Value
                            ' TempDG column 14 is converted with CDate and shown as dd/MM/yyyy.
                            .Item(8, K).Value = Format(CDate(TempDG.Item(14, S).Value), "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = TempDG.Item(16, S).Value
                            ' Column 10 is left empty on this path, so Val reads column 16 as 0
                            ' and S_Save skips the row until the user types a new quantity, which
                            ' PSetCellValue turns into a difference.
                            .Item(11, K).Value = TempDG.Item(15, S).Value
                            ' The price is looked up for the item code in column 3 and the unit in
                            ' column 11, using the UnitPrice1 entry at MethodOfPrice1 + 1 together
                            ' with SolM and the document money.
                            .Item(12, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(11, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(14, K).Value = Inv_Rec.Money
                            .Item(15, K).Value = SolM
                            ' 'المستودع الاساسي(0)
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        End If
                        'Qty2
                        If Val(TempDG.Item(19, S).Value) <> 0 Then
                            ' The same row build as above, for the second quantity (column 19) and
                            ' its unit (column 18).
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = TempDG.Item(0, S).Value
                            If TempDG.Item(1, S).Visible = True Then
                                .Item(1, K).Value = TempDG.Item(1, S).Value
                            Else
                                .Item(1, K).Value = Inv_Rec.Stock
                            End If
                            .Item(2, K).Value = TempDG.Item(2, S).Value
                            .Item(3, K).Value = TempDG.Item(3, S).Value
                            .Item(4, K).Value = TempDG.Item(4, S).Value
                            '
                            .Item(5, K).Value = TempDG.Item(7, S).Value
                            .Item(6, K).Value = TempDG.Item(11, S).Value
                            .Item(7, K).Value = TempDG.Item(13, S).Value
                            .Item(8, K).Value = Format(CDate(TempDG.Item(14, S).Value), "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = TempDG.Item(19, S).Value
                            .Item(11, K).Value = TempDG.Item(18, S).Value
                            .Item(12, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(11, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(14, K).Value = Inv_Rec.Money
                            .Item(15, K).Value = SolM
                            ' 'المستودع الاساسي(0)
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        End If
                        'Qty3
                        If Val(TempDG.Item(22, S).Value) <> 0 Then
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = TempDG.Item(0, S).Value
                            If TempDG.Item(1, S).Visible = True Then
                                .Item(1, K).Value = TempDG.Item(1, S).Value
                            Else
                                .Item(1, K).Value = Inv_Rec.Stock
                            End If
                            .Item(2, K).Value = TempDG.Item(2, S).Value
                            .Item(3, K).Value = TempDG.Item(3, S).Value
                            .Item(4, K).Value = TempDG.Item(4, S).Value
                            '
                            .Item(5, K).Value = TempDG.Item(7, S).Value
                            .Item(6, K).Value = TempDG.Item(11, S).Value
                            .Item(7, K).Value = TempDG.Item(13, S).Value
                            .Item(8, K).Value = Format(CDate(TempDG.Item(14, S).Value), "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = TempDG.Item(22, S).Value
                            .Item(11, K).Value = TempDG.Item(21, S).Value
                            .Item(12, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(11, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(14, K).Value = Inv_Rec.Money
                            .Item(15, K).Value = SolM
                            ' 'المستودع الاساسي(0)
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        End If
                        '
                        .Columns(5).Visible = TempDG.Columns(7).Visible
                        .Columns(6).Visible = TempDG.Columns(11).Visible
                        .Columns(7).Visible = TempDG.Columns(13).Visible
                        .Columns(8).Visible = TempDG.Columns(14).Visible
                        '
                        Application.DoEvents()
                    Next S
                Else
                    ' Only barcode rows whose column 7 is nonzero are copied, with their key from
                    ' Temp_DG column 9 and item fields from columns 0 to 3.
                    For S = 0 To Temp_DG.RowCount - 1
                        If Val(Temp_DG.Item(7, S).Value) <> 0 Then
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = Temp_DG.Item(9, S).Value
                            .Item(1, K).Value = Temp_DG.Item(0, S).Value
                            .Item(2, K).Value = Temp_DG.Item(1, S).Value
                            .Item(3, K).Value = Temp_DG.Item(2, S).Value
                            .Item(4, K).Value = Temp_DG.Item(3, S).Value
                            '
                            .Item(5, K).Value = ""
                            .Item(6, K).Value = ""
                            .Item(7, K).Value = ProductStatus2(0)
                            .Item(8, K).Value = Format(Now.Date, "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = Temp_DG.Item(6, S).Value
                            ' Column 9 takes Temp_DG column 6 and column 10 takes column 5, so the
                            ' difference in column 16 can be computed at once, rounded to three
                            ' decimals as PSetCellValue does. For example, 10 and 12 give 2.
                            .Item(10, K).Value = Temp_DG.Item(5, S).Value
                            .Item(11, K).Value = Temp_DG.Item(8, S).Value
                            '
                            .Item(12, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(11, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(14, K).Value = Inv_Rec.Money
                            .Item(15, K).Value = SolM
                            '
                            .Item(16, K).Value = Math.Round(Val(.Item(10, K).Value) - Val(.Item(9, K).Value), 3)
                            '
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        End If
                        '
                        Application.DoEvents()
                    Next S
                End If
                '
                .Columns(1).Width = 110
                .Columns(2).Width = 110
                .Columns(3).Width = 90
                .Columns(5).Width = 110
                .Columns(6).Width = 110
                .Columns(7).Width = 60
                .Columns(8).Width = 90
                .Columns(9).Width = 70
                .Columns(10).Width = 70
                .Columns(11).Width = 55
                .Columns(12).Width = 70
                .Columns(14).Width = 90
                .Columns(15).Width = 60
                '
                .Columns(0).Visible = False
                .Columns(13).Visible = False
                .Columns(16).Visible = False
                '
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                ' 23-column layout, one row per item. Column 11 holds the quantity in the unit of
                ' column 15, and column 9 holds it in units that the factor in column 13 converts
                ' into that unit. Column 12 is the count the user types, and 14 is that count
                ' times the factor. Column 20 is the difference 12 minus 9, and 22 is the
                ' difference 14 minus 11. Column 16 is the price, 18 the money, 19 SolM, and 21
                ' repeats the factor for S_Save.
                .ColumnCount = 23
                '
                For S = 1 To 8
                    ' Columns 1 to 8 take TWarehouses04 entries 3 to 10; the remaining headers are
                    ' set one by one.
                    .Columns(S).HeaderText = TWarehouses04(S + 2)   '(0)'Adjustment
                Next S
                .Columns(9).HeaderText = TWarehouses04(22)      'المستودع الاساسي(0)
                .Columns(10).HeaderText = TWarehouses04(19)     'مخزن التحويل(0)
                .Columns(11).HeaderText = TWarehouses04(11)     'الكمية الواردة في المخزن الاول
                .Columns(12).HeaderText = TWarehouses04(18)     'المستودع الاساسي(0)
                .Columns(13).HeaderText = TWarehouses04(19)     'مخزن التحويل(0)
                .Columns(14).HeaderText = TWarehouses04(12)     'الكمية الواردة في المخزن الثاني
                .Columns(15).HeaderText = TWarehouses04(13)     'Qty3
                .Columns(16).HeaderText = TWarehouses04(14)     'Unit3
                .Columns(17).HeaderText = TWarehouses04(15)     'Special Price3
                .Columns(18).HeaderText = TWarehouses04(16)     'Total
                .Columns(19).HeaderText = TWarehouses04(17)     'Currency Type
                '
                For S = 0 To .RowCount - 1
                    ' As in the 17-column layout, RowCount is fixed when the loop starts, so this
                    ' empties the grid.
                    .Rows.RemoveAt(0)
                Next S
                '
                If Index = 1 Then
                    For S = 0 To TempDG.RowCount - 1
                        ' The StockAB row for the item code supplies the NumType and NoPecE
                        ' factors. The unit is chosen by which unit columns are empty. If columns
                        ' 18 and 21 are both empty, the first unit is used with factor 1. If only
                        ' 21 is empty, quantities 16 and 19 are used with unit 18 and factor
                        ' NumType. Otherwise quantities 19 and 22 are used with unit 21 and factor
                        ' NoPecE.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(TempDG.Item(3, S).Value) & "'", "StockAB", DS)
                        '
                        If TempDG.Item(21, S).Value = "" And TempDG.Item(18, S).Value = "" Then
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = TempDG.Item(0, S).Value
                            If TempDG.Item(1, S).Visible = True Then
                                .Item(1, K).Value = TempDG.Item(1, S).Value
                            Else
                                .Item(1, K).Value = Inv_Rec.Stock
                            End If
                            .Item(2, K).Value = TempDG.Item(2, S).Value
                            .Item(3, K).Value = TempDG.Item(3, S).Value
                            .Item(4, K).Value = TempDG.Item(4, S).Value
                            '
                            .Item(5, K).Value = TempDG.Item(7, S).Value
                            .Item(6, K).Value = TempDG.Item(11, S).Value
                            .Item(7, K).Value = TempDG.Item(13, S).Value
                            .Item(8, K).Value = Format(CDate(TempDG.Item(14, S).Value), "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = TempDG.Item(16, S).Value
                            ' With factor 1, column 11 repeats column 16, so the typed count and
                            ' both differences are in the same unit.
                            .Item(10, K).Value = 1
                            .Item(11, K).Value = TempDG.Item(16, S).Value
                            .Item(13, K).Value = 1
                            .Item(15, K).Value = TempDG.Item(15, S).Value
                            .Item(16, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(15, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(18, K).Value = Inv_Rec.Money
                            .Item(19, K).Value = SolM
                            .Item(21, K).Value = 1
                            '
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        ElseIf TempDG.Item(21, S).Value = "" Then
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = TempDG.Item(0, S).Value
                            If TempDG.Item(1, S).Visible = True Then
                                .Item(1, K).Value = TempDG.Item(1, S).Value
                            Else
                                .Item(1, K).Value = Inv_Rec.Stock
                            End If
                            .Item(2, K).Value = TempDG.Item(2, S).Value
                            .Item(3, K).Value = TempDG.Item(3, S).Value
                            .Item(4, K).Value = TempDG.Item(4, S).Value
                            '
                            .Item(5, K).Value = TempDG.Item(7, S).Value
                            .Item(6, K).Value = TempDG.Item(11, S).Value
                            .Item(7, K).Value = TempDG.Item(13, S).Value
                            .Item(8, K).Value = Format(CDate(TempDG.Item(14, S).Value), "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = TempDG.Item(16, S).Value
                            ' NumType is the factor. For example, with NumType 12 and quantities 3
                            ' and 40, column 9 is 3, column 11 is 40, and a typed count of 4 later
                            ' gives 48 to compare with 40.
                            .Item(10, K).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                            .Item(11, K).Value = TempDG.Item(19, S).Value
                            .Item(13, K).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                            .Item(15, K).Value = TempDG.Item(18, S).Value
                            .Item(16, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(15, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(18, K).Value = Inv_Rec.Money
                            .Item(19, K).Value = SolM
                            .Item(21, K).Value = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                            '
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        Else
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = TempDG.Item(0, S).Value
                            If TempDG.Item(1, S).Visible = True Then
                                .Item(1, K).Value = TempDG.Item(1, S).Value
                            Else
                                .Item(1, K).Value = Inv_Rec.Stock
                            End If
                            .Item(2, K).Value = TempDG.Item(2, S).Value
                            .Item(3, K).Value = TempDG.Item(3, S).Value
                            .Item(4, K).Value = TempDG.Item(4, S).Value
                            '
                            .Item(5, K).Value = TempDG.Item(7, S).Value
                            .Item(6, K).Value = TempDG.Item(11, S).Value
                            .Item(7, K).Value = TempDG.Item(13, S).Value
                            .Item(8, K).Value = Format(CDate(TempDG.Item(14, S).Value), "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = TempDG.Item(19, S).Value
                            ' This case moves both quantities one level down: column 9 takes
                            ' quantity 19 and column 11 takes quantity 22, with NoPecE from
                            ' StockAB as the factor.
                            .Item(10, K).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                            .Item(11, K).Value = TempDG.Item(22, S).Value
                            .Item(13, K).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                            .Item(15, K).Value = TempDG.Item(21, S).Value
                            .Item(16, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(15, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(18, K).Value = Inv_Rec.Money
                            .Item(19, K).Value = SolM
                            .Item(21, K).Value = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
                            '
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        End If
                        '
                        .Columns(5).Visible = TempDG.Columns(7).Visible
                        .Columns(6).Visible = TempDG.Columns(11).Visible
                        .Columns(7).Visible = TempDG.Columns(13).Visible
                        .Columns(8).Visible = TempDG.Columns(14).Visible
                        '
                        Application.DoEvents()
                        ' Clearing DS on every pass makes Rows(0) on the next pass refer only to
                        ' that item's StockAB row.
                        DS.Clear()
                    Next S
                    '
                Else
                    '
                    For S = 0 To Temp_DG.RowCount - 1
                        ' Barcode rows with a nonzero column 7 arrive complete. The factor from
                        ' Temp_DG column 13 fills columns 10, 13 and 21, the count goes into 12,
                        ' and the two differences from columns 12 and 7 go into 20 and 22, so the
                        ' row can be saved without editing.
                        If Val(Temp_DG.Item(7, S).Value) <> 0 Then
                            .RowCount = .RowCount + 1
                            K = K + 1
                            '
                            .Item(0, K).Value = Temp_DG.Item(9, S).Value
                            .Item(1, K).Value = Temp_DG.Item(0, S).Value
                            .Item(2, K).Value = Temp_DG.Item(1, S).Value
                            .Item(3, K).Value = Temp_DG.Item(2, S).Value
                            .Item(4, K).Value = Temp_DG.Item(3, S).Value
                            '
                            .Item(5, K).Value = ""
                            .Item(6, K).Value = ""
                            ' The first ProductStatus1 entry is the status S_Save matches in
                            ' column 7 to derive each line's Send value.
                            .Item(7, K).Value = ProductStatus1(0)
                            .Item(8, K).Value = Format(Now.Date, "dd/MM/yyyy")
                            '
                            .Item(9, K).Value = Temp_DG.Item(11, S).Value
                            .Item(10, K).Value = Temp_DG.Item(13, S).Value
                            .Item(11, K).Value = Temp_DG.Item(6, S).Value
                            .Item(12, K).Value = Temp_DG.Item(10, S).Value
                            .Item(13, K).Value = Temp_DG.Item(13, S).Value
                            .Item(14, K).Value = Temp_DG.Item(5, S).Value
                            .Item(15, K).Value = Temp_DG.Item(8, S).Value
                            .Item(16, K).Value = Get_UPrice(.Item(3, K).Value, "", .Item(15, K).Value, UnitPrice1(Inv_Rec.MethodOfPrice1 + 1), SolM, Inv_Rec.Money, True, "")
                            .Item(18, K).Value = Inv_Rec.Money
                            .Item(19, K).Value = SolM
                            .Item(20, K).Value = Temp_DG.Item(12, S).Value
                            .Item(21, K).Value = Temp_DG.Item(13, S).Value
                            .Item(22, K).Value = Temp_DG.Item(7, S).Value
                            '
                            .Rows(K).HeaderCell.Value = (K + 1).ToString '(1)الرقم التسلسلي 
                        End If
                        '
                        Application.DoEvents()
                    Next S
                End If
                '
                .Columns(1).Width = 110
                .Columns(2).Width = 110
                .Columns(3).Width = 90
                .Columns(5).Width = 110
                .Columns(6).Width = 110
                .Columns(7).Width = 60
                .Columns(8).Width = 90
                .Columns(9).Width = 60
                .Columns(10).Width = 60
                .Columns(11).Width = 70
                .Columns(12).Width = 60
                .Columns(13).Width = 60
                .Columns(14).Width = 70
                .Columns(15).Width = 55
                .Columns(16).Width = 70
                .Columns(18).Width = 90
                .Columns(19).Width = 60
                '
                .Columns(0).Visible = False
                ' The key, the unused column 17, the upper-unit difference, the factor and the
                ' saved difference stay in the grid but are hidden.
                .Columns(17).Visible = False
                .Columns(20).Visible = False
                .Columns(21).Visible = False
                .Columns(22).Visible = False
                '
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If
        End With
        '
        NumCode = ""
        Me.SName.Text = ""
        Me.SCode.Text = Users_PEquation
        ' This must follow the SCode and SName assignments. Once Me_Load has wired their
        ' TextChanged handlers, as on a barcode reload, those assignments set IsChanged, and this
        ' line resets it. A barcode load (Index 2) already holds differences, so Save stays
        ' enabled then.
        IsChanged = (Index = 2)
        ' Buttons are refreshed after IsChanged is set, so Save reflects whether the grid already
        ' holds differences.
        Majed()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Commits Text1 into the cell it was opened on and updates the derived columns. In the
    ''' 17-column layout, column 16 becomes the new value minus column 9; for example, 12 over 10
    ''' gives 2. In the 23-column layout, with factor 12, column 9 = 3, column 11 = 40 and count 4,
    ''' columns 14, 20 and 22 become 48, 1 and 8. bDoNotEdit is cleared even when Text1 was not
    ''' showing.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                ' Val keeps only the leading number, so text that is not a number is stored as 0.
                .Item(Col, Row).Value = Val(Text1.Text)   'القيمة الجديدة
                If Users_Check(11) = True Then
                    .Item(16, Row).Value = Math.Round(Val(Text1.Text) - Val(.Item(9, Row).Value), 3)      'التعديل
                Else
                    .Item(14, Row).Value = Math.Round(Val(.Item(12, Row).Value) * Val(.Item(13, Row).Value), 3)      'الكمية الاولى 
                    .Item(20, Row).Value = Math.Round(Val(.Item(12, Row).Value) - Val(.Item(9, Row).Value), 3)      'الكمية الاولى 
                    .Item(22, Row).Value = Math.Round(Val(.Item(14, Row).Value) - Val(.Item(11, Row).Value), 3)      'الكمية الاولى 
                End If
                Text1.Visible = False
            End If
        End With
        '
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Places Text1 exactly over the current cell. It adds the grid's offset to the cell's display
    ''' rectangle to get form coordinates, copies the cell's size and colours, then shows Text1 and
    ''' focuses it. LastRow and LastCol are taken first, so a later commit lands on this cell.
    ''' </summary>
    Private Sub Activation_Item()
        On Error Resume Next
        '
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        '
        Dim c As DataGridViewCell
        c = DG.CurrentCell
        Dim r As Rectangle
        r = DG.GetCellDisplayRectangle(c.ColumnIndex, c.RowIndex, True)
        Text1.Size = DG.CurrentCell.Size
        Text1.Left = r.Left + DG.Left
        Text1.Top = r.Top + DG.Top
        Text1.BackColor = DG.CurrentCell.Style.BackColor
        Text1.ForeColor = DG.CurrentCell.Style.ForeColor
        Text1.Visible = True
        Text1.Focus()
    End Sub
    ''' <summary>
    ''' Opens the editor only on the editable column: 10 when Users_Check(11) is True, 12 otherwise.
    ''' Any other column returns at once, and Enter or Escape never open it.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        '
        If Col <> 10 And Users_Check(11) = True Then Exit Sub
        If Col <> 12 And Users_Check(11) = False Then Exit Sub
        ' 
        If Asc(KeyCode) <> System.Windows.Forms.Keys.Enter And Asc(KeyCode) <> System.Windows.Forms.Keys.Escape Then
            ' Chr(0) stands for F2, passed from DG_KeyDown, and opens the editor with the current
            ' value. Any other key opens it empty and replays that key into it.
            If Asc(KeyCode) = 0 Then
                Activation_Item()
                Text1.Text = DG.Item(Col, Row).Value
                ' {End} leaves the caret after the copied value, so typing appends to it.
                SendKeys.Send("{End}")
            Else
                Activation_Item()
                Text1.Text = ""
                ' The key that opened the editor is passed through Key_Text and sent to the
                ' now-focused Text1, so it begins the new value.
                SendKeys.Send(Key_Text(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills DG2 for document code 4 from Inv_Rec, the account in SCode and SName, Customer, money,
    ''' SolM, the date, NumInv and T_UUID, with STotal as the amount. S_Save calls it after the line
    ''' loop, when STotal holds the final rounded total.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Flex(DG2, Inv_Rec, 4, False, STotal, 0, 0, 0, 0, 0, 0, SCode.Text, SName.Text, Inv_Rec.CCode, Customer, "", "", Inv_Rec.Money, SolM, SDate.Value, NumInv, T_UUID, False)
    End Sub
    ''' <summary>
    ''' Writes the document in this order: checks and confirmation, the Sn flag string, the customer
    ''' name, document numbers, a history entry, empty Stock_F and ACC_D header rows, one saved line
    ''' per nonzero difference, voucher rows from DG2, and finally updates to both headers with
    ''' totals and cross-references. Ok reports the outcome to the caller.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Dim Sn As String
        Dim Send As Byte
        Dim NumRec As Integer
        Dim NumB As Integer
        Dim NumB2 As Integer
        '
        If Check_Sync(True) = True Then
            ' When Check_Sync returns True, nothing is written and Ok stays False.
            Ok = False
            Exit Sub
        End If
        '
        If NumCode = "" Then
            ' NumCode is filled only when SCode or SName matched an ACC_A row, so without a match
            ' the save stops here and focus returns to SCode.
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)     'لايمكنك حفظ البيانات لعدم توفر رقم الحساب
            Ok = False
            SCode.Focus()
            Exit Sub
        End If
        '
        If MsgBox(LMessage(25), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            NumB2 = 0
            ' Sn gets one character per Inv_Rec.Check flag, in the order 7, 30, 18, 19, 20, 22,
            ' 23, 24, 25, 14: "1" when set, "0" otherwise. With only 7 and 14 set it reads
            ' 1000000001. It goes into Stock_F RMoney and into every saved line.
            Sn = ""
            ' NumInv and NumB2 are cleared here; the values they hold after Read_NumB_StockF are
            ' the document number and the Stock_F NumB used below.
            NumInv = ""
            Customer = ""
            '
            Me.Cursor = Cursors.WaitCursor
            '
            Open_Net()
            Ok = True
            '
            If Inv_Rec.Check(7) = True Then   'Admin
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(30) = True Then    'عرض نوع العملة للكمية
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(18) = True Then  'حفظ سعر الجملة عند الشراء
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(19) = True Then  'حفظ سعر الجملة عند الشراء
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(20) = True Then   'حفظ سعر الجملة عند الشراء
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(22) = True Then   'عدم نقص المخزن عند عدم القبض
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(23) = True Then   'عدم نقص المخزن عند عدم القبض
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(24) = True Then   'عدم نقص المخزن عند عدم القبض
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(25) = True Then   'عدم نقص المخزن عند عدم القبض
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            If Inv_Rec.Check(14) = True Then   'Deferred Tax
                Sn = Sn + "1"
            Else
                Sn = Sn + "0"
            End If
            '
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(Inv_Rec.CCode) & "'", "ACC_B", DS)
            ' Customer stays empty when no ACC_B row has Inv_Rec.CCode.
            If DS.Tables("ACC_B").Rows.Count > 0 Then Customer = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            DS.Clear()
            STotal = 0
            Total = 0
            Send = 0
            '
            Read_NumB_StockF(4, Inv_Rec.Shortcut1, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB2, NumInv)
            ' The history entry takes its text at the first write below, so the document total is
            ' summed here the way the line loop sums it.
            For H As Integer = 0 To DG.RowCount - 1
                If Users_Check(11) = True Then
                    STotal = STotal + Math.Round(Val(DG.Item(16, H).Value) * Val(DG.Item(12, H).Value), Users_Digits)
                Else
                    STotal = STotal + Math.Round(Val(DG.Item(22, H).Value) * Val(DG.Item(16, H).Value), Users_Digits)
                End If
            Next
            History_Check(75, NumInv, Inv_Rec.Shortcut2, SName.Text + " - " + CStr(Math.Round(STotal, Users_Digits)) + " " + Inv_Rec.Money)
            ' Reset so the line loop can sum the total again while saving. Add_Empty_Rec then
            ' creates the Stock_F header for T_UUID, and the record number it returns is later
            ' written to the ACC_D header's NumInv.
            STotal = 0
            '
            T_NumRec = Add_Empty_Rec(13, "Stock_F", 4, NumInv, Inv_Rec.Shortcut1, T_UUID)
            '
            Dim PosB As Integer
            Dim SNumDoc As String
            Dim SNumDoc2 As String
            Dim STypeDoc As String
            Dim NumType As Integer
            Dim TypeDoc As String
            '
            SNumDoc = ""
            SNumDoc2 = ""
            STypeDoc = ""
            ' 17 is the ACC_D code used throughout: for the number lookup, the empty record, the
            ' header's Code column and the last argument to Save_Accounts_To_Vouchers.
            PosB = 17
            '
            NumType = 0
            TypeDoc = ""
            '
            Read_NumB_ACC_D(PosB, SNumDoc, SNumDoc2, STypeDoc, NumB, NumType, TypeDoc)
            ' The ACC_D header row is created next to the Stock_F one; its record number goes into
            ' Stock_F NumRec, so each header points at the other. Read_NumB_ACC_D supplies NumB
            ' for the ACC_D header. The document date is then forced to today, whatever the picker
            ' showed.
            NumRec = Add_Empty_Rec(25, "ACC_D", 17, NumInv, Inv_Rec.Shortcut1, T_UUID)
            '
            NumP = 1
            '
            SDate.Value = Now.Date
            '
            Dim i As Integer
            ' Every grid row is visited, but only rows with a nonzero difference are saved. NumP
            ' starts at 1 and advances once per saved line.
            With DG
                For i = 0 To .RowCount - 1
                    ' Send is the index of the ProductStatus1 entry equal to column 7, or 0 when
                    ' none matches; if several match, the last one wins. After the loop it still
                    ' holds the last row's value, which goes into Stock_F SSend.
                    Send = 0
                    '
                    For S = 0 To ProductStatus1.Length - 1   'Sended
                        If .Item(7, i).Value = ProductStatus1(S) Then Send = S
                    Next S
                    '
                    If .Columns(5).Visible = False Then .Item(5, i).Value = ""
                    ' Values in hidden attribute columns 5, 6 and 8 are blanked, so they are not
                    ' saved with the line.
                    If .Columns(6).Visible = False Then .Item(6, i).Value = ""
                    If .Columns(8).Visible = False Then .Item(8, i).Value = ""
                    '
                    If Users_Check(11) = True Then
                        ' The 17-column layout saves column 16 as the quantity, at the price in
                        ' column 12 and the unit in column 11. A difference of -3 at 2.5 gives a
                        ' Total of -7.5, so losses and gains both post with their sign.
                        If Val(.Item(16, i).Value) <> 0 Then
                            Total = Math.Round(Val(.Item(16, i).Value) * Val(.Item(12, i).Value), Users_Digits)
                            '
                            Save_Items_To_Invoices(.Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, "", .Item(5, i).Value, .Item(6, i).Value, "", Val(.Item(16, i).Value), .Item(11, i).Value, 0, Val(.Item(12, i).Value), 0, 0, Total, Total, "", "", .Item(8, i).Value, 0, "", 0,
                                                   T_UUID, SDate.Value, 4, Inv_Rec.Shortcut1, NumInv, Users_PartName, Inv_Rec.Money, SolM, Sn, Inv_Rec.Check(26), Send, 0, 0, 0, 0, "", "", False)
                            STotal = STotal + Total
                            '
                            NumP = NumP + 1
                        End If
                    Else
                        If Users_Check(11) = False Then
                            ' The 23-column layout saves column 22, the difference in the unit of
                            ' column 15, at the price in column 16, with column 20 and factor 21
                            ' as the second quantity. A difference of 8 at 0.5 gives a Total of 4.
                            If Val(.Item(22, i).Value) <> 0 Then
                                Total = Math.Round(Val(.Item(22, i).Value) * Val(.Item(16, i).Value), Users_Digits)
                                '
                                Save_Items_To_Invoices(.Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, "", .Item(5, i).Value, .Item(6, i).Value, Val(.Item(20, i).Value), Val(.Item(22, i).Value), .Item(15, i).Value, 0, Val(.Item(16, i).Value), 0, 0, Total, Total, "", "", .Item(8, i).Value, 0, "", Val(.Item(21, i).Value),
                                                       T_UUID, SDate.Value, 4, Inv_Rec.Shortcut1, NumInv, Users_PartName, Inv_Rec.Money, SolM, Sn, Inv_Rec.Check(26), Send, 0, 0, 0, 0, "", "", False)
                                STotal = STotal + Total
                                '
                                NumP = NumP + 1
                            End If
                        End If
                    End If
                Next i
            End With
            ' The rounded total goes to Ins_To_Flex2 and to both header updates.
            STotal = Math.Round(STotal, Users_Digits)
            '
            If Inv_Rec.Check(13) = True Then          'Include allowances in price
                ' DG2 is filled only when Inv_Rec.Check(13) is set, but the voucher loop below
                ' still posts whatever rows DG2 holds.
                Ins_To_Flex2()
            End If
            '
            NumP = 1
            '
            With DG2
                ' Each DG2 row is posted as a voucher line tied to T_UUID, NumInv and code 17.
                For S = 0 To .RowCount - 1
                    '
                    If .Item(9, S).Value = "" And .Item(2, S).Value <> "" Then .Item(9, S).Value = Format(SDate.Value, "dd/MM/yyyy")
                    ' A voucher row with text in column 2 but no date gets the document date.
                    ' Column 11 becomes T_UUID when column 10 is not blank, and empty otherwise.
                    If Trim(.Item(10, S).Value) = "" Then .Item(11, S).Value = ""
                    If Trim(.Item(10, S).Value) <> "" Then .Item(11, S).Value = T_UUID
                    Save_Accounts_To_Vouchers(Val(.Item(0, S).Value), Val(.Item(1, S).Value), .Item(2, S).Value, .Item(3, S).Value, .Item(4, S).Value, .Item(5, S).Value, .Item(6, S).Value, .Item(7, S).Value, Val(.Item(8, S).Value), .Item(13, S).Value, Inv_Rec.Shortcut1, 4, .Item(10, S).Value, .Item(11, S).Value, 0, .Item(9, S).Value,
                                              T_UUID, NumInv, Inv_Rec.Shortcut1, Inv_Rec.Money, SolM, Inv_Rec.Check(14), "", 0, "", 17)
                Next S
            End With
            ' Completes both headers created above, each found by T_UUID. The ACC_D row gets NumB,
            ' code 17, the Stock_F record number, STotal in both Maden and Daen, and Check(14) as
            ' Send. The Stock_F row that follows gets NumB2, NumRec, code 4, STotal as Total and
            ' SolNet, Sn, the account and customer, Check(26) as Send, and the last row's status
            ' as SSend.
            DataUpDate("ACC_D", "[NumRec] = '" + SqlText(NumInv.Trim) + "'," +
               " [Date] = '" + Format(SDate.Value, S_Date) + "'," +
               " [NumB] = " + CStr(NumB) + "," +
               " [Code] = 17," +
               " [NoInv] = '" + SqlText(Inv_Rec.Shortcut1) + "'," +
               " [NoInvE] = '" + SqlText(Inv_Rec.Shortcut2) + "'," +
               " [NumInv] = " + CStr(T_NumRec) + "," +
               " [Maden] = " + CStr(STotal) + "," +
               " [Daen] = " + CStr(STotal) + "," +
               " [Money] = '" + SqlText(Inv_Rec.Money) + "'," +
               " [SolM] = " + CStr(SolM) + "," +
               " [NameD] = '" + SqlText(Users_PartName) + "'," +
               " [Send] = " + Change_To_String(Inv_Rec.Check(14)) + "," + 'Deferred Tax
               " [UserName] = '" + SqlText(Users_UserName) + "'," +
               " [LastDate] = '" + Format(Now.Date, S_Date) + "'",
               " Where [UUID] = '" & SqlText(T_UUID) & "'", NumInv, Inv_Rec.Shortcut1, 0, False)
            '
            DataUpDate("Stock_F", "[NumInv] = '" + SqlText(NumInv.Trim) + "'," +
               " [Date] = '" + Format(SDate.Value, S_Date) + "'," +
               " [NumB] = " + CStr(NumB2) + "," +
               " [NumRec] = " + CStr(NumRec) + "," +
               " [CodeInv] = 4," +
               " [NoInv] = '" + SqlText(Inv_Rec.Shortcut1) + "'," +
               " [NoInvE] = '" + SqlText(Inv_Rec.Shortcut2) + "'," +
               " [Total] = " + CStr(STotal) + "," +
               " [SolNet] = " + CStr(STotal) + "," +
               " [Money] = '" + SqlText(Inv_Rec.Money) + "'," +
               " [RMoney] = '" + SqlText(Sn) + "'," +
               " [SolM] = " + CStr(SolM) + "," +
               " [Code] = '" + SqlText(SCode.Text.Trim) + "'," +
               " [Name] = '" + SqlText(SName.Text.Trim) + "'," +
               " [CCode] = '" + SqlText(Inv_Rec.CCode) + "'," +
               " [Customer] = '" + SqlText(Customer.Trim) + "'," +
               " [TSale] = '" + SqlText(UnitPrice1(Inv_Rec.MethodOfPrice1 + 1)) + "'," +
               " [TPay] = '" + SqlText(PaymentType1(5)) + "'," +
               " [TPayE] = '" + SqlText(Users_PartName) + "'," +
               " [Send] = " + Change_To_String(Inv_Rec.Check(26)) + "," + 'Adj Posted
               " [SSend] = '" + CStr(Send) + "'," +
               " [UserName] = '" + SqlText(Users_UserName) + "'," +
               " [LastDate] = '" + Format(Now.Date, S_Date) + "'",
               " Where [UUID] = '" & SqlText(T_UUID) & "'", NumInv, Inv_Rec.Shortcut1, 0, False)
            '
            Close_Net()
            '
            Me.Cursor = Cursors.Default
        Else
            ' Declining the confirmation writes nothing and reports failure to the caller.
            Ok = False
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The export dialog gets this grid itself, with ViewHide False, and is shown modally.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXLS.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Header and Footer are set before Print_DataGridView runs; the title is the adjustment
    ''' caption between asterisks.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Header = "* " + TWarehouses04(0) + " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' After a successful save, this opens FrmVELLANO13 for the current document type with code 4
    ''' and a cleared GSearch(7). It then sets SExit, so FormClosing lets the form close without
    ''' asking again.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
        If Ok = True Then
            Dim FrmVELLANO13 As New FrmVELLANO13
            '
            GSearch(7) = ""
            '
            tNoInv = Inv_Rec.Shortcut1
            tCodeInv = 4 'CodeInv
            ' Save's enabled state at this point is passed to the next form as its edit
            ' permission.
            New_Edit(7) = CmdSave.Enabled
            '
            FrmVELLANO13.ShowDialog(Me)
            SExit = True : Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBNE4 for the stock of the first grid row, or for Users_Stock when that is empty.
    ''' When the dialog sets its AccessibleName to "Save", Temp_DG is pointed at its DG1, and Ref(2)
    ''' rebuilds this grid with IsChanged left True.
    ''' </summary>
    Private Sub CmdBarcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBarcode.Click
        On Error Resume Next
        '
        Dim FrmBNE4_1 As New FrmBNE4
        '
        FrmBNE4_1.AccessibleName = "1"
        ' With an empty grid this read fails and is skipped under On Error Resume Next, and the
        ' test below then falls back to Users_Stock.
        FrmBNE4_1.Tag = DG.Item(1, 0).Value
        If FrmBNE4_1.Tag = "" Then FrmBNE4_1.Tag = Users_Stock
        FrmBNE4_1.ShowDialog(Me)
        If FrmBNE4_1.AccessibleName = "Save" Then
            Temp_DG = FrmBNE4_1.DG1
            Ref(2)
        End If
    End Sub
    Private Sub Sub_Exit()
        If CmdSave.Enabled = True And Users_Check(3) = True Then  'Question Before Exit
            Dim MSG As Integer = CInt(MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)) 'Yes,No=6,7
            ' Cancel returns with SExit unchanged; when the call came from FormClosing, that keeps
            ' the form open.
            If MSG = 2 Then
                Exit Sub
            End If
            ' Ok starts True so that answering No closes without saving; answering Yes replaces it
            ' with S_Save's result, and a failed save keeps the form open.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If MSG = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
        '
    End Sub
    ''' <summary>
    ''' SExit is cleared first so Sub_Exit alone decides whether the close goes through.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while Save is enabled; F12 takes the same path as the Cancel button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then   'Save 
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then    'Exit
            CmdExit.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Order matters. Auto_Size selects the document type, loading Inv_Rec and SolM, before Ref(1)
    ''' uses them. The change handlers are attached only after that, so the initial fill does not
    ''' count as an edit.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Auto_Size() : Ref(1) : Ok = False
        '
        For Each co As Control In GetAllControls(Me.Controls)
            ' Every TextBox, ComboBox and DateTimePicker found reports its edits through
            ' SomethingChanged; text boxes and combo boxes also get Field_KeyPress.
            If TypeOf co Is TextBox Then
                AddHandler DirectCast(co, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(co, TextBox).TextChanged, Sub(a As Object, b As EventArgs)
                                                                    SomethingChanged()
                                                                End Sub
            ElseIf TypeOf co Is ComboBox Then
                AddHandler DirectCast(co, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(co, ComboBox).TextChanged, Sub(a As Object, b As EventArgs)
                                                                     SomethingChanged()
                                                                 End Sub
                '
                AddHandler DirectCast(co, ComboBox).SelectedIndexChanged, Sub(a As Object, b As EventArgs)
                                                                              SomethingChanged()
                                                                          End Sub
            ElseIf TypeOf co Is DateTimePicker Then
                AddHandler DirectCast(co, DateTimePicker).ValueChanged, Sub(a As Object, b As EventArgs)
                                                                            SomethingChanged()
                                                                        End Sub
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If co.AccessibleName = "K" Then AddHandler co.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    ''' <summary>
    ''' A close not started through Sub_Exit, such as the window's close box, runs Sub_Exit first;
    ''' the close is cancelled unless SExit ends up True.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Only the first change after a reset sets IsChanged and refreshes the buttons; later changes
    ''' do nothing here.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
    ''' <summary>
    ''' Loads Inv_Rec for the chosen entry, then sets SolM from the first ACC_Y row whose Money
    ''' matches Inv_Rec.Money, or 1 when there is none.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NoInv.SelectedIndexChanged
        Read_Inv_Rec(0, NoInv.Text, 4, Inv_Rec)
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlText(Inv_Rec.Money) & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then SolM = CStr(DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString) Else SolM = 1
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Looks up the ACC_A account by code among rows whose NoName is false; DatabaseType 1 compares
    ''' with a bare False, other types with the text 'False'. A match sets NumCode to the row's UUID
    ''' and SName to its name; no match or an empty code clears both. Writing SName here raises
    ''' SName_TextChanged, which does nothing because SCode is not empty.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS_Code As New DataSet
            '
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DS_Code)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS_Code)
            End If
            '
            If DS_Code.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS_Code.Tables("ACC_A").Rows(0).Item("UUID").ToString
                Me.SName.Text = DS_Code.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Me.SName.Text = ""
                NumCode = ""
            End If
            DS_Code.Clear()
        Else
            Me.SName.Text = ""
            NumCode = ""
        End If
    End Sub
    ''' <summary>
    ''' Acts only when a name is present while SCode is empty. A matching ACC_A row sets NumCode and
    ''' writes its code into SCode, which raises SCode_TextChanged to look the account up again by
    ''' code and rewrite SName with the stored name. No match clears NumCode.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS_Name As New DataSet
            '
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = False", "ACC_A", DS_Name)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = 'False'", "ACC_A", DS_Name)
            End If
            '
            If DS_Name.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS_Name.Tables("ACC_A").Rows(0).Item("UUID").ToString
                Me.SCode.Text = DS_Name.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = ""
            End If
            DS_Name.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the next control with a Tab. F4, when Users_CheckL(1) allows, opens the
    ''' FrmALE01 picker, seeded through tCode and tName with the current code and name.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then   'بطاقة اصناف اصناف الخزينة
            Dim FrmALE01_1 As New FrmALE01
            '
            tCode = SCode.Text
            tName = SName.Text
            '
            i = FrmALE01_1.ShowDialog(Me)
            ' A result of 1 or 6 (OK or Yes) copies column 1 of the picked row into SCode, whose
            ' TextChanged handler then finds the account.
            If i = 1 Or i = 6 Then
                SCode.Text = FrmALE01_1.DG(1, FrmALE01_1.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter moves on only once an account has been found. Enter without a found account, or F4,
    ''' opens the same picker as SCode_KeyDown when permitted.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) = True Then
            Dim FrmALE01_1 As New FrmALE01
            '
            tCode = SCode.Text
            tName = SName.Text
            '
            i = FrmALE01_1.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = FrmALE01_1.DG(1, FrmALE01_1.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter commits to the cell Text1 was opened on and moves to the next cell. Escape closes the
    ''' editor without writing. Up and Down commit, then send the arrow to the grid to change row.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                '
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' CCell returns -1 when the current column is the last stop, and the move wraps to
                ' the first cell it gives for the next row.
                If i = -1 Then  'التالي
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' F2 opens the editor with the cell's current value by passing Chr(0). F8 removes the current
    ''' row, so S_Save will not save it. Enter is swallowed and becomes the same next-cell move as
    ''' in Text1_KeyDown.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then         'Edit Grid
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                '
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter handling, so only the move below
                ' takes place.
                e.SuppressKeyPress = True
                '
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then  'التالي
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
                '
            End If
        End If
    End Sub
    ''' <summary>
    ''' A click while the editor is open commits its value into the cell it was opened on, not the
    ''' clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Every typed character goes to pEditGrid, which ignores columns that cannot be edited.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then
            pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        End If
    End Sub
    ''' <summary>
    ''' Sets the grid's default and alternating row colours, light green and white, each time a cell
    ''' is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right-click on a row that has a code opens PopMnu at the pointer and stores the row's
    ''' column 3, column 2 and hidden column 0 in tCode, tGroup and T_UUID. Edit_E and Move_E open
    ''' forms after this, and S_Save passes T_UUID to Add_Empty_Rec and finds both header rows by
    ''' it.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click below the last row hits no row, so the current row is used.
        If R < 0 Then R = DG.CurrentRow.Index
        If DG.Item(3, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            tCode = DG.Item(3, R).Value
            tGroup = DG.Item(2, R).Value
            T_UUID = DG.Item(0, R).Value
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBNE1 without blocking when Users_Check(10) is set and as a modal dialog otherwise,
    ''' after clearing Is_Save(3) and GSearch(4) and passing permission 12 through New_Edit(3).
    ''' </summary>
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim FrmBNE1_1 As New FrmBNE1
        '
        Is_Save(3) = False
        GSearch(4) = "" : New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then
            FrmBNE1_1.Show(Me)
        Else
            FrmBNE1_1.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBAE44 the same way, clearing tColor and tGroup first so that only tCode from the
    ''' right-clicked row is still set.
    ''' </summary>
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim FrmBAE44_1 As New FrmBAE44
        '
        tColor = ""
        tGroup = ""
        If Users_Check(10) = True Then
            FrmBAE44_1.Show(Me)
        Else
            FrmBAE44_1.ShowDialog(Me)
        End If
    End Sub
End Class
