''' <summary>
''' Edits and re-saves one stored invoice, identified by the UUID taken from T_UUID when the form
''' loads. Me_Load reads the POS settings and the column layout, then Ref copies the Stock_F header
''' into the form's fields and the item lines into DG1, reading from Stock_G0 or Stock_G1 depending
''' on Users_Check(11). Cells are edited through two floating editors, Text1 and ACombo1, which
''' Activation_Item lays over the current cell. PSetCellValue passes their text to Check_Wafa, which
''' looks items up in StockAB and fills the row, falling back to the FrmBLA1 picker through
''' Activation_FrmBL1. The three payment buttons run Save, which takes the payment split from a
''' dialog and then calls S_Save(True) to rewrite lines, vouchers, ACC_D and Stock_F; closing the
''' form instead offers S_Save(False), which reverses and rewrites only the lines and the Stock_F
''' header. The form-level fields, the shared DataSet DS and the editor state in bDoNotEdit, LastCol
''' and LastRow carry data between these steps.
''' </summary>
Public Class FrmSMA00
    ''' <summary>
    ''' Invoice number read from the global tNoInv at load; it is written back unchanged to Stock_F,
    ''' ACC_D and every saved line.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Invoice kind read from tCodeInv at load. It selects the POS settings record, makes the grid
    ''' read-only when it is 8 and POS_Rec.Check(23) is set, and decides how lines with TypeE X are
    ''' reversed in S_Save.
    ''' </summary>
    Private CodeInv As Integer
    ''' <summary>
    ''' Shared by the loops in DG_Size and Ref and reused for ShowDialog results and for CCell's
    ''' next-column index, so no caller can keep a value in it across those calls.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Single DataSet shared by every query in the form; each lookup fills a named table into it
    ''' and then clears it, so a method must read what it needs before the next DS.Clear.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Key of the invoice being edited; every Stock_F, Stock_G and ACC_D read or write in this form
    ''' is filtered by it, and Stock_D rows are deleted by matching it against their NumInv.
    ''' </summary>
    Private UUID As String = ""
    ''' <summary>
    ''' Settings for this invoice kind, filled by Read_POS_Rec at load; its Check flags gate
    ''' editing, column visibility and the DG2 step in S_Save, and its arrays give the column
    ''' layout.
    ''' </summary>
    Private POS_Rec As POS_Recs
    ''' <summary>
    ''' SExit lets Me_FormClosing allow the close; Ok reports whether Save or Sub_Exit finished, and
    ''' is copied into SExit before the form closes itself.
    ''' </summary>
    Private SExit, Ok As Boolean
    ''' <summary>
    ''' The three lists run in step, one entry per grid column: width, 1-based display position and
    ''' header text, filled by Get_Fields and applied by DG_Size.
    ''' </summary>
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    ''' <summary>
    ''' True from the moment Activation_Item opens a floating editor until PSetCellValue commits it
    ''' or Escape hides it; DG1_CellClick reads it to commit on click, and Activation_FrmBL1 reads
    ''' it to decide which row to fill.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Set True by S_Save before it writes the lines; nothing in the form sets it back.
    ''' </summary>
    Public Is_Save As Boolean = False
    ''' <summary>
    ''' Cell the open floating editor belongs to, recorded by Activation_Item, so the text is
    ''' committed there even after the grid's current cell has moved.
    ''' </summary>
    Private LastCol, LastRow As Integer
    ''' <summary>
    ''' Loaded from the header; SumRate is written back to Stock_F's SolRet column and Discount to
    ''' its Discount column.
    ''' </summary>
    Private SumRate, Discount As Double

    ''' <summary>
    ''' NumRec comes from the header's Number column and is written to ACC_D's NumInv; PayTime goes
    ''' back to Stock_F unchanged.
    ''' </summary>
    Private NumRec, PayTime As Integer
    ''' <summary>
    ''' NCustomer (0, 1 or 2) chooses the payment rule in S_Save; NumQ is written back to Stock_F's
    ''' NumRec column.
    ''' </summary>
    Private NumB, NumQ, NCustomer, NumCode As Integer
    ''' <summary>
    ''' Money totals of the header. Maden, Daen and Betwen are produced by SumNumbers(2), MVAT_Gift
    ''' and TotalGift by SumNumbers(1); the others come from Stock_F in Ref and go back there in
    ''' S_Save.
    ''' </summary>
    Private SolNet, SolM, SolH, MVAT, Total, SolOther, Maden, Daen, Betwen, MVAT_Gift, TotalGift As Double
    ''' <summary>
    ''' Text fields of the header, loaded by Ref. CodeD and NameD hold the account chosen in the
    ''' payment dialog; TPay is stored as CodeD followed by NameD, cut to 20 characters.
    ''' </summary>
    Private SCode, NumOrder, TSaleE, CodeD, NameD, NumInv, SName, Customer, SMoney, RMoney, Note, CCode, SalesMan, Pay, PayE, TSale, TPayE, NoInvE, TPay As String
    ''' <summary>
    ''' SDate is the invoice date, also given to any DG2 row that has a column 2 value but no date
    ''' when vouchers are saved.
    ''' </summary>
    Private SDate, FPay As Date
    ''' <summary>
    ''' RMoney10 is True when the tenth character of the header's RMoney text is 1; S_Save writes it
    ''' to ACC_D's Send column and passes it with every voucher.
    ''' </summary>
    Private Send, Audit, SP, RMoney10 As Boolean
    ''' <summary>
    ''' Cash and credit parts of the net amount and their sum; S_Save sets them from PayE and
    ''' NCustomer before writing the header.
    ''' </summary>
    Public SolD, Payment, SolPay As Double

    ''' <summary>
    ''' Applies the saved column layout to DG1, then the fixed rules: number format on columns 13 to
    ''' 15, headers of 20 and 24 from TInvoices04, and visibility of 12 to 14, 20 and 24 from the
    ''' settings flags. Ref calls it before filling rows, so Get_Fields must have run first. Under
    ''' On Error Resume Next any failing statement, such as one naming a column past the last, is
    ''' skipped and the next one runs.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG1
            CCel_Size(DG1, Width_List)
            For i = 0 To Caption_List.Items.Count - 1
                .Columns(i).HeaderText = Caption_List.Items(i)
                ' Serial entries are 1-based and DisplayIndex is 0-based, so an entry of 3 puts
                ' that column third in the display order.
                .Columns(i).DisplayIndex = Serial_List.Items(i) - 1
            Next

            .Columns(13).DefaultCellStyle.Format = Users_Format
            .Columns(14).DefaultCellStyle.Format = Users_Format
            .Columns(15).DefaultCellStyle.Format = Users_Format

            .Columns(20).HeaderText = TInvoices04(41)
            .Columns(24).HeaderText = TInvoices04(42)

            ' Only when Users_Check(11) is off does column 24 appear, 55 pixels wide and placed
            ' straight after column 7 in display order; Ref writes the second half of the split
            ' serial into it.
            If Users_Check(11) = False Then
                .Columns(24).Width = 55 : .Columns(24).Visible = True
                .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If
            ' Column 20 is shown only when POS_Rec.Check(19) is on, whatever its saved width.
            .Columns(20).Visible = POS_Rec.Check(19)

            ' These lines only ever hide: a column already hidden stays hidden even when
            ' POS_Rec.Check(35) is on.
            If .Columns(12).Visible = True Then .Columns(12).Visible = POS_Rec.Check(35)
            If .Columns(13).Visible = True Then .Columns(13).Visible = POS_Rec.Check(35)
            If .Columns(14).Visible = True Then .Columns(14).Visible = POS_Rec.Check(35)
            ' Column 20 takes whatever width the other columns leave.
            .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub

    ''' <summary>
    ''' Copies POS_Rec's layout arrays into the three lists that DG_Size reads. The loop stops at
    ''' Length - 2, so the last entry of ItemsText is not copied: with 26 entries, indices 0 to 24
    ''' are taken, one per grid column 0 to 24. ItemsWidth and ItemsSerial are read at the same
    ''' indices and need at least that many entries.
    ''' </summary>
    Private Sub Get_Fields()
        Dim Loop_Reset As Integer

        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        For Loop_Reset = 0 To POS_Rec.ItemsText.Length - 2
            Width_List.Items.Add(POS_Rec.ItemsWidth(Loop_Reset))
            Caption_List.Items.Add(POS_Rec.ItemsText(Loop_Reset))
            Serial_List.Items.Add(POS_Rec.ItemsSerial(Loop_Reset))
        Next
    End Sub

    ''' <summary>
    ''' Reloads the invoice: empties DG1, reapplies the layout, fills one grid row per stored line,
    ''' copies the Stock_F header into the form's fields and resolves the payment account from TPay.
    ''' Lines whose TypeE is X are left out of the grid by the query. Everything runs under On Error
    ''' Resume Next, so a missing column or an unreadable date skips that one assignment and leaves
    ''' its cell or field as it was.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG1
            ' RowCount is read once when the loop starts, so removing index 0 that many times
            ' empties the grid whatever its size.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            Call DG_Size()

            ' Both item tables are loaded under the name Stock_G, so the filling loop below is the
            ' same whichever one Users_Check(11) picks.
            Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
            If Users_Check(11) = True Then
                Call Read_To_DataSet("SELECT * FROM [Stock_G0] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [Stock_G1] Where G_UUID = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            End If

            ' Each pass grows the grid by one row and fills it by index, so grid row i matches
            ' stored line i in Num order.
            For i = 0 To DS.Tables("Stock_G").Rows.Count - 1
                .RowCount += 1

                .Rows(i).HeaderCell.Value = (i + 1).ToString
                .Item(0, i).Value = DS.Tables("Stock_G").Rows(i).Item("Stock").ToString
                .Item(1, i).Value = DS.Tables("Stock_G").Rows(i).Item("SGroup").ToString
                .Item(2, i).Value = DS.Tables("Stock_G").Rows(i).Item("Code").ToString
                .Item(3, i).Value = DS.Tables("Stock_G").Rows(i).Item("Name").ToString
                .Item(4, i).Value = DS.Tables("Stock_G").Rows(i).Item("BarCode").ToString
                .Item(5, i).Value = DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString
                .Item(6, i).Value = DS.Tables("Stock_G").Rows(i).Item("Color").ToString
                If Users_Check(11) = True Then
                    .Item(7, i).Value = DS.Tables("Stock_G").Rows(i).Item("Serial").ToString
                Else
                    ' Without Users_Check(11), the stored Serial holds two values joined by an
                    ' asterisk and is split between columns 7 and 24. For "AB12*778", IndexOf
                    ' gives 4, so column 7 gets the first 4 characters, AB12, and column 24 gets
                    ' up to 30 characters from position 6, which is 778.
                    .Item(7, i).Value = Mid(DS.Tables("Stock_G").Rows(i).Item("Serial").ToString, 1, DS.Tables("Stock_G").Rows(i).Item("Serial").ToString.IndexOf("*"))
                    .Item(24, i).Value = Mid(DS.Tables("Stock_G").Rows(i).Item("Serial").ToString, DS.Tables("Stock_G").Rows(i).Item("Serial").ToString.IndexOf("*") + 2, 30)
                End If
                .Item(8, i).Value = DS.Tables("Stock_G").Rows(i).Item("Qty").ToString
                .Item(9, i).Value = DS.Tables("Stock_G").Rows(i).Item("Type").ToString
                .Item(10, i).Value = DS.Tables("Stock_G").Rows(i).Item("Discount").ToString
                .Item(11, i).Value = DS.Tables("Stock_G").Rows(i).Item("UPrice").ToString
                .Item(12, i).Value = DS.Tables("Stock_G").Rows(i).Item("VAT").ToString
                .Item(13, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("TVAT").ToString)
                ' When POS_Rec.Check(35) is on, column 14 shows the line total without VAT,
                ' rounded to Users_Digits: Total 115 and TVAT 15 give 100. Otherwise it shows the
                ' same Total as column 15.
                If POS_Rec.Check(35) = True Then
                    .Item(14, i).Value = Math.Round(DS.Tables("Stock_G").Rows(i).Item("Total").ToString - DS.Tables("Stock_G").Rows(i).Item("TVAT").ToString, Users_Digits)
                Else
                    .Item(14, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("Total").ToString)
                End If
                .Item(15, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("Total").ToString)
                .Item(16, i).Value = DS.Tables("Stock_G").Rows(i).Item("Note").ToString
                .Item(17, i).Value = Format(CDate(DS.Tables("Stock_G").Rows(i).Item("Date1").ToString), "yyyy/MM/dd")
                .Item(18, i).Value = Format(CDate(DS.Tables("Stock_G").Rows(i).Item("Date2").ToString), "yyyy/MM/dd")
                ' Column 19 gets the stored balance of whichever of the three units matches the
                ' line's Type, rounded to 3 decimals; when none matches it stays empty.
                If DS.Tables("Stock_G").Rows(i).Item("Type1").ToString = .Item(9, i).Value Then
                    .Item(19, i).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(i).Item("QtyNow1").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(i).Item("Type2").ToString = .Item(9, i).Value Then
                    .Item(19, i).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(i).Item("QtyNow2").ToString), 3)
                ElseIf DS.Tables("Stock_G").Rows(i).Item("Type3").ToString = .Item(9, i).Value Then
                    .Item(19, i).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(i).Item("QtyNow3").ToString), 3)
                End If
                ' Read_NameE is given the code and unit just written to columns 2 and 9, so it has
                ' to come after them.
                .Item(20, i).Value = Read_NameE(.Item(2, i).Value, .Item(9, i).Value)
                .Item(22, i).Value = DS.Tables("Stock_G").Rows(i).Item("SolRet").ToString
                .Item(23, i).Value = DS.Tables("Stock_G").Rows(i).Item("TypeE").ToString

                ' A gathered line is marked X in column 23 whatever its stored TypeE; S_Save
                ' passes this column with each line and SumNumbers reads it.
                If CBool(DS.Tables("Stock_G").Rows(i).Item("Gather").ToString) = True Then .Item(23, i).Value = "X"
                ' Every row gets the same value of the global tKg here, while Check_Wafa and
                ' Activation_FrmBL1 set column 21 per item through Read_KG.
                .Item(21, i).Value = tKg
            Next

            ' The header is read from row 0 of Stock_F only; implicit conversion turns its text
            ' into the numeric, Boolean and date fields.
            Pay = DS.Tables("Stock_F").Rows(0).Item("Pay").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumQ").ToString
            SolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            SolH = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolD = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            MVAT = DS.Tables("Stock_F").Rows(0).Item("MVAT").ToString
            TPay = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
            Note = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SCode = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            SName = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            CCode = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            TPayE = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            TSale = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            Total = DS.Tables("Stock_F").Rows(0).Item("Total").ToString
            SP = CBool(DS.Tables("Stock_F").Rows(0).Item("SP").ToString)
            ' The globals tTPay and tNoInv are set from the header's NumInv and NoInv columns;
            ' S_Save later hands them to DataDelete.
            tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            SMoney = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolPay = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            NoInvE = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
            RMoney = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            SolNet = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
            NumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            TSaleE = DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            PayTime = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            NumCode = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            Payment = DS.Tables("Stock_F").Rows(0).Item("Payment").ToString
            SumRate = DS.Tables("Stock_F").Rows(0).Item("SumRate").ToString
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            FPay = DS.Tables("Stock_F").Rows(0).Item("FPay").ToString
            Discount = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            NumOrder = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            SolOther = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            Customer = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            SDate = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            SalesMan = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Audit = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString

            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            ' Mid is 1-based, so this tests the tenth character; an RMoney shorter than ten
            ' characters gives an empty string and False.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10 = True
            Else
                RMoney10 = False
            End If
            ' Val takes the leading number of TPay, which S_Save stores as CodeD followed by
            ' NameD: "1201Main box" gives 1201, and the ACC_A row with that Code restores CodeD
            ' and NameD. No match leaves both empty, which Save and S_Save treat as no account
            ' chosen yet.
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                NameD = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                CodeD = ""
                NameD = ""
            End If
            ' DS.Clear removes the rows of every table filled above but keeps the tables
            ' themselves in DS.
            DS.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Validates the text of a floating editor and writes it, or what it resolves to, into cell
    ''' (Col, Row). Text for columns 0 and 1 is accepted only when a matching Name exists, and
    ''' otherwise leaves the cell unchanged. Code and name text in columns 2 and 3 is searched in
    ''' StockAB; a single match fills columns 1 to 4, 9, 19 to 21 and 23 together, anything else
    ''' opens the picker. Other columns store the trimmed text, and each lookup clears DS
    ''' afterwards.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If Col = 0 And TextValue <> "" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    ' The balance in column 19 depends on the stock in column 0, so it is
                    ' recomputed for the new stock name.
                    .Item(0, Row).Value = TextValue : .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, 0)
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' A LIKE search with wildcards on both sides, narrowed by the SSP(1) text appended
                ' after it: typing 12 matches codes 12, 112 and 1200 alike. Only a single match
                ' fills the row; zero or several matches open the picker with the typed text.
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                    ' NumG picks the unit that fills the row: 0 takes Type1, Serial1 and NumNow1,
                    ' 1 takes Type2, Serial2 and NumNow2, 2 takes GCode, NoTKE and B_NumNow1. Any
                    ' other value leaves columns 4, 9 and 19 as they were.
                    If DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString
                        .Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("NumNow1").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString
                        .Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("NumNow2").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                        .Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString
                        .Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("B_NumNow1").ToString
                    End If
                    ' When SingleStock is off, the stored unit balance is replaced by Read_Balance
                    ' for the stock in column 0 and the code and unit just written.
                    If SingleStock = False Then
                        .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, 0)
                    End If
                    .Item(20, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameE").ToString
                    .Item(21, Row).Value = Read_KG(DS, 0, .Item(9, Row).Value)
                    If CBool(DS.Tables("StockAB").Rows(0).Item("Gather").ToString) = True Then
                        .Item(23, Row).Value = "X"
                    Else
                        .Item(23, Row).Value = ""
                    End If
                Else
                    ' DS is cleared before the picker runs because Activation_FrmBL1 fills StockAB
                    ' into the same DataSet. bDoNotEdit is still True during this commit, so the
                    ' picker fills this Row.
                    DS.Clear()
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                ' The text may appear anywhere in either NameA or NameE; the parentheses keep the
                ' appended SSP(1) text outside the Or.
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    .Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                    If DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString
                        .Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("NumNow1").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString
                        .Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("NumNow2").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                        .Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString
                        .Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("B_NumNow1").ToString
                    End If
                    If SingleStock = False Then
                        .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, 0)
                    End If
                    .Item(20, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameE").ToString
                    .Item(21, Row).Value = Read_KG(DS, 0, .Item(9, Row).Value)
                    If CBool(DS.Tables("StockAB").Rows(0).Item("Gather").ToString) = True Then
                        .Item(23, Row).Value = "X"
                    Else
                        .Item(23, Row).Value = ""
                    End If
                Else
                    DS.Clear()
                    ' Unlike the code search, the unmatched text is passed to the picker as the
                    ' name argument.
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    If TextValue = DS.Tables("StockAB").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("StockAB").Rows(0).Item("Type2").ToString Or TextValue = DS.Tables("StockAB").Rows(0).Item("GCode").ToString Then
                        .Item(9, Row).Value = TextValue
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                        .Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                    End If

                    .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, 0)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
            ElseIf (Col = 17 Or Col = 18) And TextValue <> "" Then
                .Item(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")
            Else
                ' Every other column, and empty text in columns 0 to 3, 17 or 18, is stored
                ' trimmed.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever floating editor is showing to the given cell and hides it. Text1 is tested
    ''' first, so its text wins if both are visible. bDoNotEdit is reset only after Check_Wafa
    ''' returns, which lets a picker opened from Check_Wafa fill the edited row.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible = True Then
                Call Check_Wafa(Text1.Text, Col, Row)
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Opens a floating editor over DG1's current cell: A = 1 shows ACombo1, A = 2 shows Text1, and
    ''' any other value only records the cell. bDoNotEdit, LastRow and LastCol are set first, so the
    ''' later commit goes to this cell. Callers run the column's Read_ routine before this call and
    ''' set the editor's text after it.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim R As Rectangle

        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex

        If A = 1 Then
            With DG1.CurrentCell
                R = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With

            ' Combo text limits follow the column: 50 for columns 0, 1, 5 and 6, 30 for column 7,
            ' and 10 for columns 9, 17 and 18. Any other column keeps the limit set last.
            If LastCol = 0 Or LastCol = 1 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 5 Or LastCol = 6 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 7 Then
                ACombo1.MaxLength = 30
            ElseIf LastCol = 9 Then
                ACombo1.MaxLength = 10
            ElseIf LastCol = 17 Or LastCol = 18 Then
                ACombo1.MaxLength = 10
            End If

            ACombo1.Size = DG1.CurrentCell.Size
            ' The editor is mirrored across the grid's width, its right edge sitting R.Left pixels
            ' in from the grid's right edge. With DG1.Left 10, DG1.Width 800, R.Left 100 and
            ' R.Width 120, Left is 800 - 120 - 100 + 10 = 590.
            ACombo1.Left = DG1.Width - R.Width - R.Left + DG1.Left
            ACombo1.Top = R.Top + DG1.Top

            ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor

            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG1.CurrentCell
                R = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With

            ' Text limits are 20 for column 2, 50 for columns 3, 5, 6 and 16, 30 for columns 4 and
            ' 7, and 12 for every other column.
            If LastCol = 2 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Or LastCol = 7 Then
                Text1.MaxLength = 30
            Else
                Text1.MaxLength = 12
            End If

            Text1.Size = DG1.CurrentCell.Size
            Text1.Left = DG1.Width - R.Width - R.Left + DG1.Left
            Text1.Top = R.Top + DG1.Top

            Text1.BackColor = DG1.CurrentCell.Style.BackColor
            Text1.ForeColor = DG1.CurrentCell.Style.ForeColor

            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Activation_FrmBL1 opens the item picker only when Users_CheckL(11) is set, passing the
    ''' search text through the shared tCode, tName and tGroup. Unless an editor's text is being
    ''' committed to Row, the Row argument is replaced by the current row.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True Then
            Dim FBL1 As New FrmBLA1

            tCode = ttCode
            tName = ttName
            FBL1.Tag = Tag
            tGroup = ttGroup

            ' The dialog result goes into the shared field i; only DialogResult.Yes (6) and OK (1)
            ' fill a row, and any other result leaves the grid unchanged.
            i = FBL1.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                If Not bDoNotEdit Then Row = DG1.CurrentRow.Index
                ' Column 0 of the picker's current row holds the UUID of the chosen StockAB item,
                ' and the item is read again by that key rather than by code.
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(FBL1.DG.Item(0, FBL1.DG.CurrentRow.Index).Value, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    DG1.Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                    DG1.Item(2, Row).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                    ' The row is filled by the same rules as in Check_Wafa: unit chosen by NumG,
                    ' balance from Read_Balance when SingleStock is off, and X in column 23 for a
                    ' gathered item.
                    If DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                        DG1.Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString
                        DG1.Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("NumNow1").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                        DG1.Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString
                        DG1.Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("NumNow2").ToString
                    ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                        DG1.Item(9, Row).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                        DG1.Item(4, Row).Value = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString
                        DG1.Item(19, Row).Value = DS.Tables("StockAB").Rows(0).Item("B_NumNow1").ToString
                    End If
                    If SingleStock = False Then
                        DG1.Item(19, Row).Value = Read_Balance(DG1.Item(2, Row).Value, DG1.Item(0, Row).Value, DG1.Item(9, Row).Value, 0)
                    End If
                    DG1.Item(20, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameE").ToString
                    DG1.Item(21, Row).Value = Read_KG(DS, 0, DG1.Item(9, Row).Value)
                    If CBool(DS.Tables("StockAB").Rows(0).Item("Gather").ToString) = True Then
                        DG1.Item(23, Row).Value = "X"
                    Else
                        DG1.Item(23, Row).Value = ""
                    End If
                End If
                DS.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts editing cell (Col, Row) from a key. F2, passed as Chr(0), opens the editor with the
    ''' cell's text; any other character opens it empty and replays the key into it through
    ''' SendKeys. Columns 0, 1 and 9, and 5, 6, 7, 16, 17 and 18 when their flags allow, use ACombo1
    ''' with a list, and the rest use Text1. The guards at the top decide which columns can be
    ''' edited at all.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Columns 10 to 15 are never edited here.
        If (Col >= 10 And Col <= 15) Then Exit Sub
        ' Editing needs either POS_Rec.Check(11) or Users_CheckL(0).
        If POS_Rec.Check(11) = False And Users_CheckL(0) = False Then Exit Sub
        ' And binds tighter than Or, so this blocks 13, 14 and 19 to 23; column 24 passes this
        ' check.
        If Col = 13 Or Col = 14 Or Col >= 19 And Col < 24 Then Exit Sub
        ' Column 8 is blocked in both cases: on its own when Users_Check(11) is on, and together
        ' with 7 and 24 when it is off, where those two hold the split serial.
        If (Col = 8 And Users_Check(11) = True) Or ((Col = 7 Or Col = 8 Or Col = 24) And Users_Check(11) = False) Then Exit Sub

        ' Character codes 13 and 27 open no editor.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Chr(0) is F2 as passed from DG1_KeyDown. The editor opens with the current
            ' value and the caret moves to the end.
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 5 And Users_Check(35) = True Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 6 And Users_Check(35) = True Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 16 And POS_Rec.Check(6) = True Then
                    Read_Text(ACombo1, "Stock_G", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 17 And Users_Check(35) = True Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 18 And Users_Check(35) = True Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG1.Item(Col, Row).Value
                End If
                SendKeys.Send("{End}")
            Else
                ' For a typed character the editor opens empty and Key_Text(KeyCode) is sent as
                ' keystrokes, so the first key lands in the editor once it has focus.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                    Activation_Item(2)
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length
                ElseIf Col = 5 And Users_Check(35) = True Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 And Users_Check(35) = True Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 16 And POS_Rec.Check(6) = True Then
                    Read_Text(ACombo1, "Stock_G", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 17 And Users_Check(35) = True Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 18 And Users_Check(35) = True Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the edited invoice back. With WithACCD False it checks sync, reverses each stored
    ''' line through the Remove_ routines and deletes the Stock_G and Stock_D rows; with True it
    ''' refreshes the names, sets the payment split and calls RemoveItemsAndAccountsBalance instead.
    ''' Both paths then save every DG1 row and update Stock_F; only the True path refills DG2 (when
    ''' POS_Rec.Check(28) is set), saves DG2 as vouchers and updates ACC_D. It all runs under On
    ''' Error Resume Next between Open_Net and Close_Net, so a failing statement is skipped rather
    ''' than stopping the save.
    ''' </summary>
    Private Sub S_Save(ByVal WithACCD As Boolean)
        On Error Resume Next
        Dim NumBB, Row As Integer

        If WithACCD = False Then
            ' Save runs Check_Sync itself before calling with True, so only the False path checks
            ' here; a pending sync leaves Ok False and writes nothing.
            If Check_Sync(True) = True Then Ok = False : Exit Sub
        End If
        With DG1
            Me.Cursor = Cursors.WaitCursor

            Last_UUID_History = UUID

            Open_Net()

            ' The history entry is built from SName, Customer, SolNet and SMoney as they stand
            ' before this save changes any of them.
            Call History_Check(81, NumInv, POS_Rec.Shortcut1, SName & " - " & Customer & " - " & SolNet & " " & SMoney)

            If WithACCD = True Then
                ' SName and Customer are refreshed from ACC_A and ACC_B by SCode and CCode; a code
                ' with no row keeps the loaded name.
                Call Read_To_DataSet("SELECT [Code], [Name] FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    SName = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                End If
                Call Read_To_DataSet("SELECT [Code], [Name] FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    Customer = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                End If
                DS.Tables("ACC_A").Clear()
                DS.Tables("ACC_B").Clear()

                ' The split depends on NCustomer first and PayE second. With NCustomer 2, Cash
                ' puts the whole net amount in SolD, Credit puts it in Payment, and any other PayE
                ' keeps the dialog's SolD and Payment and adds them: 40 and 60 give SolPay 100.
                If PayE = "Cash" And NCustomer = 2 Then
                    SolD = SolNet
                    Payment = 0
                    SolPay = SolNet
                    TPay = CodeD & NameD
                ElseIf PayE = "Credit" And NCustomer = 2 Then
                    SolD = 0
                    Payment = SolNet
                    SolPay = SolNet
                    TPay = CodeD & NameD
                ElseIf NCustomer = 2 Then
                    TPay = CodeD & NameD
                    SolPay = Math.Round(SolD + Payment, Users_Digits)
                ElseIf NCustomer = 1 Then
                    SolD = 0
                    Payment = 0
                    SolPay = 0
                    TPay = ""
                ElseIf NCustomer = 0 Then
                    If CodeD = "" Then
                        If Payment <> 0 Then
                            If Users_NPOSBank = "" Then
                                CodeD = POS_Rec.Code5
                                NameD = POS_Rec.Name5
                            Else
                                CodeD = Users_CPOSBank
                                NameD = Users_NPOSBank
                            End If
                        Else
                            If Users_NPOSBox = "" Then
                                CodeD = POS_Rec.Code4
                                NameD = POS_Rec.Name4
                            Else
                                CodeD = Users_CPOSBox
                                NameD = Users_NPOSBox
                            End If
                        End If
                    End If
                    SolD += Payment
                    Payment = 0
                    SolPay = SolD
                    TPay = CodeD & NameD
                End If
                ' NumBB, a local that starts at 0, is passed here and later written as ACC_D's
                ' NumB; no other line in this method sets it.
                Call RemoveItemsAndAccountsBalance(UUID, NumBB, 0, False)
            Else
                ' Ref empties DS once it has loaded the invoice, so the stored header is read again
                ' here for the reversal below.
                If DatabaseType = 1 Then
                    Dim HAdapt As New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [UUID] = ?", AccessConnection)
                    HAdapt.SelectCommand.Parameters.AddWithValue("@UUID", UUID) : HAdapt.Fill(DS, "Stock_F")
                Else
                    Dim HAdapt As New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [UUID] = @UUID", GSQLConnection)
                    HAdapt.SelectCommand.Parameters.AddWithValue("@UUID", UUID) : HAdapt.Fill(DS, "Stock_F")
                End If
                ' All stored lines are read, TypeE X included, because the loop below routes X
                ' lines separately.
                Call Read_To_DataSet("SELECT * FROM [Stock_G] Where G_UUID = '" & Replace(UUID, "'", "''") & "' Order By [Num]", "Stock_G", DS)
                For Row = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' A line goes to Remove_Items_Balance when its TypeE is not X, or when it is X
                    ' and CodeInv is 18; an X line under any other CodeInv goes to
                    ' Remove_Items_Gather. The 11 variants are used when Users_Check(11) is off
                    ' and also receive the line's Serial as a number.
                    If (DS.Tables("Stock_G").Rows(Row).Item("TypeE").ToString = "X" And CodeInv = 18) Or (DS.Tables("Stock_G").Rows(Row).Item("TypeE").ToString <> "X") Then
                        If Users_Check(11) = True Then
                            ' The amount argument is the line total without VAT, Total minus TVAT
                            ' converted from text: 230 and 30 give 200.
                            Call Remove_Items_Balance(DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString, DS.Tables("Stock_G").Rows(Row).Item("VAT").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, DS.Tables("Stock_F").Rows(0).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("SolH").ToString, DS.Tables("Stock_F").Rows(0).Item("MVAT").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(Row).Item("Code").ToString, DS.Tables("Stock_G").Rows(Row).Item("Type").ToString, DS.Tables("Stock_G").Rows(Row).Item("Qty").ToString, DS.Tables("Stock_G").Rows(Row).Item("Total").ToString - DS.Tables("Stock_G").Rows(Row).Item("TVAT").ToString, DS.Tables("Stock_G").Rows(Row).Item("SolRet").ToString, DS.Tables("Stock_F").Rows(0).Item("UUID").ToString)
                        Else
                            Call Remove_Items_Balance11(DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString, DS.Tables("Stock_G").Rows(Row).Item("VAT").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, DS.Tables("Stock_F").Rows(0).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("SolH").ToString, DS.Tables("Stock_F").Rows(0).Item("MVAT").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(Row).Item("Code").ToString, DS.Tables("Stock_G").Rows(Row).Item("Type").ToString, DS.Tables("Stock_G").Rows(Row).Item("Qty").ToString, DS.Tables("Stock_G").Rows(Row).Item("Total").ToString - DS.Tables("Stock_G").Rows(Row).Item("TVAT").ToString, DS.Tables("Stock_G").Rows(Row).Item("SolRet").ToString, DS.Tables("Stock_F").Rows(0).Item("UUID").ToString, Val(DS.Tables("Stock_G").Rows(Row).Item("Serial").ToString))
                        End If
                    Else
                        If Users_Check(11) = True Then
                            Call Remove_Items_Gather(DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(Row).Item("Code").ToString, DS.Tables("Stock_G").Rows(Row).Item("Type").ToString, DS.Tables("Stock_G").Rows(Row).Item("Qty").ToString, DS.Tables("Stock_G").Rows(Row).Item("Total").ToString, DS.Tables("Stock_G").Rows(Row).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("UUID").ToString)
                        Else
                            Call Remove_Items_Gather11(DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(Row).Item("Code").ToString, DS.Tables("Stock_G").Rows(Row).Item("Type").ToString, DS.Tables("Stock_G").Rows(Row).Item("Qty").ToString, DS.Tables("Stock_G").Rows(Row).Item("Total").ToString, DS.Tables("Stock_G").Rows(Row).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("UUID").ToString, Val(DS.Tables("Stock_G").Rows(Row).Item("Serial").ToString))
                        End If
                    End If
                Next

                ' The stored lines are deleted only after every one has been reversed; Stock_D
                ' rows go only when their NumInv equals this UUID, CodeB is not empty and NumInv
                ' is not 0.
                DS.Clear()
                Call DataDelete("Stock_G", " Where [G_UUID] = '" & Replace(UUID, "'", "''") & "'", tTPay, tNoInv, CodeInv, Send)
                Call DataDelete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> '0' And [NumInv] = '" & Replace(UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)
            End If

            ' SumNumbers(1) first computes TotalGift and MVAT_Gift, which Ins_To_POS_Flex
            ' receives, and SumNumbers(2) then totals DG2's columns 0 and 1 into Maden, Daen and
            ' Betwen for ACC_D.
            If WithACCD = True Then
                If POS_Rec.Check(28) = True Then
                    Call SumNumbers(1, False)
                    Call Ins_To_POS_Flex(DG2, POS_Rec, CodeInv, Audit, Total, SolOther, MVAT, SolH, Val(Pay), SolD, Payment, TotalGift, MVAT_Gift, SCode, SName, CCode, Customer, SMoney, SolM, SDate, NumInv, UUID, CodeD, NameD)
                    Call SumNumbers(2, True)
                End If
            End If

            ' NumP is set to 1 before the line loop and again before the voucher loop.
            NumP = 1 : Is_Save = True

            ' Every grid row is saved in grid order, numeric cells through Val so that empty text
            ' gives 0, together with the header values as set above.
            For Row = 0 To .RowCount - 1
                Call Save_Items_To_Invoices(.Item(0, Row).Value, .Item(1, Row).Value, .Item(2, Row).Value, .Item(3, Row).Value, .Item(4, Row).Value, .Item(5, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, Val(.Item(8, Row).Value), .Item(9, Row).Value, Val(.Item(10, Row).Value), Val(.Item(11, Row).Value), Val(.Item(12, Row).Value), Val(.Item(13, Row).Value), Val(.Item(14, Row).Value), Val(.Item(15, Row).Value), .Item(16, Row).Value, .Item(17, Row).Value, .Item(18, Row).Value, Val(.Item(22, Row).Value), .Item(23, Row).Value, Val(.Item(24, Row).Value), UUID, SDate, CodeInv, NoInv, NumInv, TPayE, SMoney, SolM, RMoney, Send, 0, Total, SolOther, SolH, MVAT, SCode, SName, False)
            Next
        End With

        If WithACCD = True Then
            NumP = 1
            With DG2
                For Row = 0 To .RowCount - 1
                    ' A voucher row with a value in column 2 but no date gets the invoice date;
                    ' column 11 is set to the UUID only when column 10 has text and is emptied
                    ' otherwise.
                    If .Item(9, Row).Value = "" And .Item(2, Row).Value <> "" Then .Item(9, Row).Value = Format(SDate, "yyyy/MM/dd")
                    If Trim(.Item(10, Row).Value) = "" Then .Item(11, Row).Value = ""
                    If Trim(.Item(10, Row).Value) <> "" Then .Item(11, Row).Value = UUID

                    ' Every voucher is saved with code 18 and the invoice's UUID, numbers and
                    ' currency values; CDate reads the date back from column 9.
                    Call Save_Accounts_To_Vouchers(Val(.Item(0, Row).Value), Val(.Item(1, Row).Value), .Item(2, Row).Value, .Item(3, Row).Value, .Item(4, Row).Value, .Item(5, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, Val(.Item(8, Row).Value), .Item(13, Row).Value, NoInv, CodeInv, .Item(10, Row).Value, .Item(11, Row).Value, 0, CDate(.Item(9, Row).Value), UUID, NumInv, NoInv, SMoney, SolM, RMoney10, "", 0, "", 18)
                Next
            End With
            ' ACC_D's row for this UUID gets the totals from SumNumbers(2), the fixed code 18,
            ' TPayE as its NameD and RMoney10 as its Send value.
            Call DataUpDate("ACC_D", "[NumRec] = '" & Replace(NumInv, "'", "''") & "', [Date] = '" & Format(SDate, S_Date) & "', [NumB] = " & NumBB & ", [Code] = 18, [NoInv] = '" & Replace(NoInv, "'", "''") & "', [SSendE] = '', [NoInvE] = '" & Replace(NoInvE, "'", "''") & "', [NumInv] = " & NumRec & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & Replace(SMoney, "'", "''") & "', [SolM] = " & SolM & ", [NameD] = '" & Replace(TPayE, "'", "''") & "', [Note] = '" & Replace(Note, "'", "''") & "', [SP] = " & Change_To_String(SP) & ", [Send] = " & Change_To_String(RMoney10) & _
                ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Replace(UUID, "'", "''") & "'", NumInv, NoInv, 0, False)
        End If

        ' Stock_F gets every form field back. TPay is cut to its first 20 characters and trimmed,
        ' which is why Ref recovers the account from its leading number; SumRate goes to SolRet
        ' and NumQ to NumRec.
        Call DataUpDate("Stock_F", "[NumInv] = '" & Replace(NumInv, "'", "''") & "', [Date] = '" & Format(SDate, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & Replace(NumOrder, "'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & Replace(NoInv, "'", "''") & "', NoInvE = '" & Replace(NoInvE, "'", "''") & "', SSend = '0', [Total] = " & Total & ", [SolNet] = " & SolNet & ", [SolH] = " & SolH & ", [SolOther] = " & SolOther & ", [SolD] = " & SolD & ", [TPay] = '" & Replace(Mid(TPay, 1, 20).Trim, "'", "''") & "', [SolRet] = " & SumRate & ", [Payment] = " & Payment & ", [MVAT] = " & MVAT & ", [Discount] = " & Discount & ", [Money] = '" & Replace(SMoney, "'", "''") & "', [RMoney] = '" & Replace(RMoney, "'", "''") & "', [SolM] = " & SolM & ", [TSaleE] = '" & Replace(TSaleE, "'", "''") & "', [NCustomer] = " & NCustomer & ", [Code] = '" & Replace(SCode, "'", "''") & "', [Name] = '" & Replace(SName, "'", "''") & "', [CCode] = '" & Replace(CCode, "'", "''") & "', [Customer] = '" & Replace(Customer, "'", "''") & "', [NumCode] = " & NumCode & ", [TSale] = '" & Replace(TSale, "'", "''") & "', [TPayE] = '" & Replace(TPayE, "'", "''") & "', [PayTime] = " & PayTime & ", [Note] = '" & Replace(Note, "'", "''") & "', [SalesMan] = '" & Replace(SalesMan, "'", "''") & "', [Pay] = '" & Replace(Pay, "'", "''") & "', [PayE] = '" & Replace(PayE, "'", "''") & "', [Audit] = " & Change_To_String(Audit) & ", [SP] = " & Change_To_String(SP) & ", [Send] = " & Change_To_String(Send) & ", [FPay] = '" & Format(FPay, S_Date) & "', " & _
        "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Replace(UUID, "'", "''") & "'", NumInv, NoInv, 0, False)

        Me.Cursor = Cursors.Default

        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Collects the payment before saving. PayE, set by the button pressed, picks the dialog:
    ''' FrmSMA03 for Cash, FrmSMA04 for Credit, FrmSMA05 for Debit. Each dialog gets a default
    ''' account and the amounts; unless it is cancelled (result 2), its chosen account replaces
    ''' CodeD and NameD and S_Save(True) runs and sets Ok. The globals tColor and tMensure receive
    ''' the paid amount and the dialog's balance or change figure.
    ''' </summary>
    Private Sub Save()
        ' Ok is cleared right after the sync check, so CmdPaid_Click closes the form only after
        ' S_Save(True) has run.
        If Check_Sync(True) = True Then Ok = False : Exit Sub
        Ok = False

        Temp_POS_Rec = POS_Rec

        Dim tCode, tName As String

        If PayE = "Cash" Then
            Dim FrmSMA03 As New FrmSMA03

            ' The Cash dialog defaults to the Box account (the user's when Users_NPOSBox is set,
            ' else POS_Rec.Code4) when CodeD is empty or a Bank account, or when Payment is not
            ' zero; otherwise CodeD is kept.
            If ((CodeD = "" Or CodeD = POS_Rec.Code5 Or CodeD = Users_CPOSBank Or Payment <> 0) And Users_NPOSBox = "") Then
                tCode = POS_Rec.Code4 : tName = POS_Rec.Name4
            ElseIf ((CodeD = "" Or CodeD = POS_Rec.Code5 Or CodeD = Users_CPOSBank Or Payment <> 0) And Users_NPOSBox <> "") Then
                tCode = Users_CPOSBox : tName = Users_NPOSBox
            Else
                tCode = CodeD : tName = NameD
            End If

            ' Tag carries the default account as its code followed by its name.
            FrmSMA03.Tag = tCode & tName
            FrmSMA03.SolNet.Text = SolNet
            FrmSMA03.SolD.Text = SolD
            i = FrmSMA03.ShowDialog(Me)
            tColor = Val(FrmSMA03.SolD.Text)
            tMensure = FrmSMA03.Balance.Text

            ' The chosen account text starts with its code: for "1201Main box", Val gives 1201,
            ' CodeD becomes "1201" and NameD takes the text from position 5, "Main box".
            If i <> 2 Then
                CodeD = Val(FrmSMA03.CashAC.Text) : NameD = Mid(FrmSMA03.CashAC.Text, Len(CodeD) + 1, Len(FrmSMA03.CashAC.Text))
            End If
        ElseIf PayE = "Credit" Then
            Dim FrmSMA04 As New FrmSMA04

            ' The Credit dialog mirrors the Cash rule, defaulting to the Bank account when CodeD
            ' is empty or a Box account, or when SolD is not zero.
            If ((CodeD = "" Or CodeD = POS_Rec.Code4 Or CodeD = Users_CPOSBox Or SolD <> 0) And Users_NPOSBank = "") Then
                tCode = POS_Rec.Code5 : tName = POS_Rec.Name5
            ElseIf ((CodeD = "" Or CodeD = POS_Rec.Code4 Or CodeD = Users_CPOSBox Or SolD <> 0) And Users_NPOSBank <> "") Then
                tCode = Users_CPOSBank : tName = Users_NPOSBank
            Else
                tCode = CodeD : tName = NameD
            End If

            ' For Credit the whole net amount is offered as the payment and tMensure is 0.
            tColor = SolNet : tMensure = 0
            FrmSMA04.Tag = tCode & tName
            FrmSMA04.Payment.Text = SolNet
            FrmSMA04.SolNet.Text = SolNet
            i = FrmSMA04.ShowDialog(Me)

            If i <> 2 Then
                CodeD = Val(FrmSMA04.BankAC.Text) : NameD = Mid(FrmSMA04.BankAC.Text, Len(CodeD) + 1, Len(FrmSMA04.BankAC.Text))
            End If
        ElseIf PayE = "Debit" Then
            ' FrmSMA05 gets the Box account through AccessibleName and the Bank account through
            ' Tag. With no split yet both are defaults; with only SolD, CodeD is offered as the
            ' Box account; otherwise CodeD is offered as the Bank account.
            Dim FrmSMA13 As New FrmSMA05

            If Payment = 0 And SolD = 0 Then
                If Users_NPOSBox = "" Then
                    FrmSMA13.AccessibleName = POS_Rec.Code4 & POS_Rec.Name4
                ElseIf Users_NPOSBox <> "" Then
                    FrmSMA13.AccessibleName = Users_CPOSBox & Users_NPOSBox
                End If

                If Users_NPOSBank = "" Then
                    FrmSMA13.Tag = POS_Rec.Code5 & POS_Rec.Name5
                ElseIf Users_NPOSBank <> "" Then
                    FrmSMA13.Tag = Users_CPOSBank & Users_NPOSBank
                End If
            ElseIf Payment = 0 And SolD <> 0 Then
                FrmSMA13.AccessibleName = CodeD & NameD
                If Users_NPOSBank = "" Then
                    FrmSMA13.Tag = POS_Rec.Code5 & POS_Rec.Name5
                ElseIf Users_NPOSBank <> "" Then
                    FrmSMA13.Tag = Users_CPOSBank & Users_NPOSBank
                End If
            Else
                If Users_NPOSBox = "" Then
                    FrmSMA13.AccessibleName = POS_Rec.Code4 & POS_Rec.Name4
                ElseIf Users_NPOSBox <> "" Then
                    FrmSMA13.AccessibleName = Users_CPOSBox & Users_NPOSBox
                End If
                FrmSMA13.Tag = CodeD & NameD
            End If

            FrmSMA13.SolNet.Text = SolNet
            FrmSMA13.Customer = Customer
            FrmSMA13.SName.Text = SName
            FrmSMA13.Credit.Text = Payment
            FrmSMA13.Cash.Text = SolD
            FrmSMA13.SCode = SCode
            i = FrmSMA13.ShowDialog(Me)

            ' The Box account is kept only when the dialog has cash and no credit; every other
            ' split keeps the Bank account.
            If i <> 2 Then
                If Val(FrmSMA13.Cash.Text) <> 0 And Val(FrmSMA13.Credit.Text) = 0 Then
                    CodeD = Val(FrmSMA13.CashAC.Text) : NameD = Mid(FrmSMA13.CashAC.Text, Len(CodeD) + 1, Len(FrmSMA13.CashAC.Text))
                Else
                    CodeD = Val(FrmSMA13.BankAC.Text) : NameD = Mid(FrmSMA13.BankAC.Text, Len(CodeD) + 1, Len(FrmSMA13.BankAC.Text))
                End If

                ' A split that turns out all cash or all credit, with Debit zero, is saved as Cash
                ' or Credit so S_Save applies that rule; a real mix stays Debit and takes names,
                ' code and amounts from the dialog.
                If Val(FrmSMA13.Cash.Text) <> 0 And Val(FrmSMA13.Credit.Text) = 0 And Val(FrmSMA13.Debit.Text) = 0 Then
                    PayE = "Cash" : tColor = Val(FrmSMA13.Cash.Text) : tMensure = Val(FrmSMA13.VChange.Text)
                ElseIf Val(FrmSMA13.Cash.Text) = 0 And Val(FrmSMA13.Credit.Text) <> 0 And Val(FrmSMA13.Debit.Text) = 0 Then
                    PayE = "Credit" : tColor = SolNet : tMensure = 0
                Else
                    SName = FrmSMA13.SName.Text : Customer = FrmSMA13.Customer

                    If SName = Customer Then CCode = ""
                    SCode = FrmSMA13.SCode
                    tColor = Val(FrmSMA13.Cash.Text)
                    Payment = Val(FrmSMA13.Credit.Text)
                    tMensure = Val(FrmSMA13.VChange.Text)
                    ' With a zero balance in the dialog, SolD is what credit leaves of the net
                    ' amount: SolNet 100 and Payment 60 give SolD 40. With a balance, SolD is the
                    ' cash entered.
                    If Val(FrmSMA13.Balance.Text) = 0 Then
                        SolD = Math.Round(SolNet - Payment, Users_Digits)
                    Else
                        SolD = Val(FrmSMA13.Cash.Text)
                    End If
                End If
            End If
        End If

        ' i still holds the last dialog result here, so a cancelled dialog skips the save and
        ' leaves Ok False.
        If i <> 2 Then
            Call S_Save(True) : Ok = True
        End If
    End Sub

    ''' <summary>
    ''' Index 1 totals DG1's zero-price lines into TotalGift and MVAT_Gift; Index 2 totals DG2's
    ''' columns 0 and 1 into Maden and Daen in the invoice currency, with Betwen as their
    ''' difference. With Sam True, DG2 rows with an empty column 2 are skipped. Every result is
    ''' rounded to Users_Digits.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next

        Dim tSolM As Double = 0, Row As Integer

        If Index = 1 Then
            TotalGift = 0
            MVAT_Gift = 0
            With DG1
                If .RowCount > 0 Then
                    For Row = 0 To .RowCount - 1
                        ' A line with zero unit price and TypeE G adds quantity times column 22: 3
                        ' units at 7.5 add 22.5 to TotalGift.
                        If Val(.Item(11, Row).Value) = 0 And .Item(23, Row).Value = "G" Then TotalGift += Val(.Item(8, Row).Value) * Val(.Item(22, Row).Value)
                        ' MVAT_Gift takes the VAT of every zero-price line, whatever its TypeE.
                        If Val(.Item(11, Row).Value) = 0 Then MVAT_Gift += Val(.Item(13, Row).Value)
                    Next
                    TotalGift = Math.Round(TotalGift, Users_Digits) : MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' A SolM of 0 becomes 1 so the divisions below cannot divide by zero; the change
                ' stays in the field and is saved with the header.
                If SolM = 0 Then SolM = 1
                Maden = 0 : Daen = 0 : Betwen = 0
                If .RowCount > 0 Then
                    For Row = 0 To .RowCount - 1
                        If (Sam = True And .Item(2, Row).Value <> "") Or Sam = False Then
                            ' A row uses the invoice rate SolM when its currency in column 7 is
                            ' empty or equals SMoney, or when column 2 is empty; otherwise it uses
                            ' its own rate from column 8.
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney Then
                                tSolM = SolM
                            Else
                                tSolM = Val(.Item(8, Row).Value)
                            End If

                            ' With Users_Check(33) each row is multiplied by its rate and the sum
                            ' divided by SolM; without it each row is divided by its rate and the
                            ' sum multiplied by SolM. For 100 at rate 3.75 with SolM 1, the first
                            ' mode gives 375 and the second 26.67 at two digits.
                            If Users_Check(33) = True Then
                                Maden += Val(.Item(0, Row).Value) * tSolM
                                Daen += Val(.Item(1, Row).Value) * tSolM
                            Else
                                Maden += Val(.Item(0, Row).Value) / tSolM
                                Daen += Val(.Item(1, Row).Value) / tSolM
                            End If
                        End If
                    Next
                    If Users_Check(33) = True Then
                        Maden = Math.Round(Maden / SolM, Users_Digits) : Daen = Math.Round(Daen / SolM, Users_Digits)
                    Else
                        Maden = Math.Round(Maden * SolM, Users_Digits) : Daen = Math.Round(Daen * SolM, Users_Digits)
                    End If
                    ' Betwen is the size of the difference and is never negative: 375 and 400 give
                    ' 25.
                    Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Asks whether to save before closing. Cancel (2) keeps the form open, Yes (6) runs
    ''' S_Save(False) without the accounting rows, and No closes without saving. The form then
    ''' closes itself only if Ok is still True, which S_Save(False) clears when Check_Sync reports a
    ''' pending sync.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
        If Answer = 2 Then Exit Sub
        Ok = True
        Me.Cursor = Cursors.WaitCursor
        If Answer = 6 Then S_Save(False)
        Me.Cursor = Cursors.Default
        ' SExit is set before Close so Me_FormClosing lets this close through instead of asking
        ' again.
        SExit = Ok : If Ok = True Then Me.Close()
    End Sub

    ''' <summary>
    ''' One handler for the three payment buttons; the button's Name sets PayE, which Save uses to
    ''' choose the dialog.
    ''' </summary>
    Private Sub CmdPaid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPCash.Click, CmdPCredit.Click, CmdPOther.Click
        If sender.Name = "CmdPCash" Then PayE = "Cash"
        If sender.Name = "CmdPCredit" Then PayE = "Credit"
        If sender.Name = "CmdPOther" Then PayE = "Debit"
        ' Save overwrites this value: it clears Ok and sets it again only after S_Save(True).
        Ok = True
        Call Save()
        ' Setting SExit before Close keeps Me_FormClosing from offering the save prompt again.
        If Ok = True Then SExit = True : Me.Close()
    End Sub

    ''' <summary>
    ''' The globals tNoInv, tCodeInv and T_UUID must be set by whoever opens the form before it
    ''' loads. POS_Rec is read first because Get_Fields and Ref both use it, and Get_Fields must
    ''' fill the layout lists before Ref calls DG_Size.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NoInv = tNoInv : CodeInv = tCodeInv
        Call Read_POS_Rec(0, NoInv, CodeInv, POS_Rec)
        UUID = T_UUID
        Call Get_Fields()

        Call Ref()
        ' Field_KeyPress is attached to every TextBox and ComboBox that GetAllControls returns.
        For Each C As Control In GetAllControls(Me.Controls)
            Dim Con As Control = C
            If TypeOf Con Is TextBox Then
                AddHandler CType(Con, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf Con Is ComboBox Then
                AddHandler CType(Con, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next
    End Sub

    ''' <summary>
    ''' While SExit is False, closing runs Sub_Exit first, and the close is cancelled unless
    ''' Sub_Exit set SExit.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If SExit = False Then Call Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    ''' <summary>
    ''' Keys inside Text1. Enter commits the text to LastCol, LastRow and moves to the next editable
    ''' cell; Escape drops the text; Up and Down commit and then send the same arrow to the grid so
    ''' the row changes.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()

                ' CCell gives the next column to move to, or -1 at the end of the row, in which
                ' case the move wraps to the next row at the column CCell returns for -1.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' On the new row, column 0 is copied from the row above when empty, and column
                    ' 1 too when POS_Rec.SGroup is set, so consecutive lines keep the same stock
                    ' and group.
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides Text1 without calling Check_Wafa, so the cell keeps its previous value.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1; Up and Down are not handled here and stay with the
    ''' combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG1.Focus()

                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Keys on the grid itself. F2 opens the editor for the current cell through pEditGrid; F4
    ''' opens the column's list, the item picker for columns 2 to 4, or an input box for the serial;
    ''' Enter moves to the next editable cell as the editors do.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next

        With DG1
            ' An empty grid ignores every key, and with CodeInv 8 and POS_Rec.Check(23) the grid
            ' is read-only.
            If .RowCount = 0 Then Exit Sub
            If CodeInv = 8 And POS_Rec.Check(23) = True Then Exit Sub

            If e.KeyCode = Keys.F2 And POS_Rec.Check(11) = True Then
                pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 And POS_Rec.Check(11) = True Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(0, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 And POS_Rec.Check(11) = True Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(1, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) = True Then
                Activation_FrmBL1(.Item(2, .CurrentRow.Index).Value, "", .Item(1, .CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) = True Then
                Activation_FrmBL1("", .Item(3, .CurrentRow.Index).Value, .Item(1, .CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) = True Then
                ' Opening the picker with only the group lets any item of that group be chosen.
                Activation_FrmBL1("", "", .Item(1, .CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = .Item(5, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = .Item(6, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, .Item(2, .CurrentRow.Index).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = .Item(7, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And POS_Rec.Check(11) = True And Users_Check(35) = False Then
                ' Without the combo list the serial is asked for in an input box and cut to 30
                ' characters. An empty answer, which includes cancelling, leaves the cell as it
                ' was; otherwise the current cell moves to the next editable column.
                Dim ttSerial As String = Mid(InputBox(.Columns(7).HeaderText, STitle, .Item(7, .CurrentRow.Index).Value), 1, 30)

                If ttSerial <> "" Then
                    .Item(7, .CurrentRow.Index).Value = ttSerial
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 9 And POS_Rec.Check(11) = True Then
                Read_Type(ACombo1, .Item(2, .CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = .Item(9, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 16 And POS_Rec.Check(6) = True Then
                Read_Text(ACombo1, "Stock_G", "Note")
                Activation_Item(1)
                ACombo1.Text = .Item(16, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 17 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, .Item(2, .CurrentRow.Index).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = .Item(17, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 18 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, .Item(2, .CurrentRow.Index).Value, "Date2")
                Activation_Item(1)
                ACombo1.Text = .Item(18, .CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops this Enter from also reaching DG1_KeyPress, so only CCell
                ' decides the next cell.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = DG1.Item(1, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-click opens the same lists, pickers and serial input box as F4 on the current cell,
    ''' under the same read-only rule, but never the plain Text1 editor.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If CodeInv = 8 And POS_Rec.Check(23) = True Then Exit Sub
        With DG1
            If .CurrentCell.ColumnIndex = 0 And POS_Rec.Check(11) = True Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(0, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 1 And POS_Rec.Check(11) = True Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = .Item(1, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) = True Then
                Activation_FrmBL1(.Item(2, .CurrentRow.Index).Value, "", .Item(1, .CurrentRow.Index).Value, 0, 0)
            ElseIf .CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) = True Then
                Activation_FrmBL1("", .Item(3, .CurrentRow.Index).Value, .Item(1, .CurrentRow.Index).Value, 0, 0)
            ElseIf .CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) = True Then
                Activation_FrmBL1("", "", .Item(1, .CurrentRow.Index).Value, 0, 0)
            ElseIf .CurrentCell.ColumnIndex = 5 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = .Item(5, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 6 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = .Item(6, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, .Item(2, .CurrentRow.Index).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = .Item(7, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 7 And Users_Check(11) = True And POS_Rec.Check(11) = True And Users_Check(35) = False Then
                Dim ttSerial As String = Mid(InputBox(.Columns(7).HeaderText, STitle, .Item(7, .CurrentRow.Index).Value), 1, 30)

                If ttSerial <> "" Then
                    .Item(7, .CurrentRow.Index).Value = ttSerial
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf .CurrentCell.ColumnIndex = 9 And POS_Rec.Check(11) = True Then
                Read_Type(ACombo1, .Item(2, .CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = .Item(9, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 16 And POS_Rec.Check(6) = True Then
                Read_Text(ACombo1, "Stock_G", "Note")
                Activation_Item(1)
                ACombo1.Text = .Item(16, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 17 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, .Item(2, .CurrentRow.Index).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = .Item(17, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 18 And POS_Rec.Check(11) = True And Users_Check(35) = True Then
                Read_Special(ACombo1, .Item(2, .CurrentRow.Index).Value, "Date2")
                Activation_Item(1)
                ACombo1.Text = .Item(18, .CurrentRow.Index).Value
            End If
        End With
    End Sub

    ''' <summary>
    ''' A click while an editor is open commits its text to the cell it was opened on, LastCol and
    ''' LastRow, not to the clicked cell.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        If bDoNotEdit = True Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Every character typed on the grid goes to pEditGrid, which decides whether the current cell
    ''' may be edited and opens the editor with that character.
    ''' </summary>
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        With DG1
            If .RowCount = 0 Then Exit Sub
            Call pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
        End With
    End Sub

    ''' <summary>
    ''' Sets the grid's row colours from POS_Rec on every formatting event. Color1 and Color2 hold
    ''' three 3-digit numbers at positions 0, 5 and 10: "200, 220, 255" gives red 200, green 220 and
    ''' blue 255.
    ''' </summary>
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(POS_Rec.Color1.Substring(0, 3), POS_Rec.Color1.Substring(5, 3), POS_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
    End Sub
End Class
