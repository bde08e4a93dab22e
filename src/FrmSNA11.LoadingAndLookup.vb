' Loads a saved document into two grids and checks cell edits against lookup tables. Ref fills DG1
' with item lines and DG2 with account entries. The data comes from the live database when
' OpenHistory is False and UUID is set, or from the history source when OpenHistory is True.
' Check_Wafa reacts to a value typed into a cell: it validates the value or searches for it, then
' fills the row or opens a picker form. Both methods share the form-level DataSet DS and clear its
' tables after each use. Users_Check(11) chooses the Stock_G0 or Stock_G1 table and decides which
' lookups run.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 rebuilds DG1 and Index 2 rebuilds DG2. Under On Error Resume Next a failing line is
    ''' skipped and the next one runs, so one bad value, such as an unparsable date, leaves a cell
    ''' unset instead of stopping the load.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                For I = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(1)
                ' There are three sources. A live document filtered by its UUID, a query on
                ' Stock_V with Number = 0 when no UUID is set, or the history source, which is
                ' queried without a UUID filter. Rows with TypeE 'X' are left out of both the live
                ' and the history queries.
                If OpenHistory = False And UUID <> "" Then
                    If Users_Check(11) = True Then
                        Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & SqlText(UUID) & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & SqlText(UUID) & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                Else
                    If OpenHistory = False And UUID = "" Then
                        ' The result is stored under the name "Stock_G" so the fill loop below
                        ' reads the same table name whichever branch ran.
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                    Else
                        If Users_Check(11) = True Then
                            Read_To_His_DataSet("SELECT * FROM [Stock_G0] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        Else
                            Read_To_His_DataSet("SELECT * FROM [Stock_G1] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                        End If
                    End If
                End If
                For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    .RowCount += 1
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                    .Item(0, I).Value = DS.Tables("Stock_G").Rows(I)("Stock").ToString
                    .Item(1, I).Value = DS.Tables("Stock_G").Rows(I)("SGroup").ToString
                    .Item(2, I).Value = DS.Tables("Stock_G").Rows(I)("Code").ToString
                    .Item(3, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                    .Item(4, I).Value = DS.Tables("Stock_G").Rows(I)("BarCode").ToString
                    .Item(5, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                    .Item(6, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                    If Users_Check(11) = True Then
                        .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                    Else
                        ' A serial is stored as "serial*suffix"; for "AB12*XY" IndexOf gives 4, so
                        ' column 7 gets Mid(,1,4) = "AB12" and column 24 gets up to 30 characters
                        ' from position 6, "XY". With no "*" column 7 gets the whole serial and
                        ' column 24 is left blank.
                        If DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") = -1 Then
                            .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                        Else
                            .Item(7, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*"))
                            .Item(24, I).Value = Mid(DS.Tables("Stock_G").Rows(I)("Serial").ToString, DS.Tables("Stock_G").Rows(I)("Serial").ToString.IndexOf("*") + 2, 30)
                        End If
                    End If
                    .Item(8, I).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                    .Item(9, I).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                    .Item(10, I).Value = DS.Tables("Stock_G").Rows(I)("Discount").ToString
                    .Item(11, I).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                    .Item(12, I).Value = DS.Tables("Stock_G").Rows(I)("VAT").ToString
                    .Item(13, I).Value = Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString)
                    ' When TSaleE2 is unchecked, column 14 shows the total without VAT. For Total
                    ' 115 and TVAT 15 that gives 100, rounded to Users_Digits. When it is checked,
                    ' column 14 equals the full Total, like column 15.
                    If TSaleE2.Checked = False Then
                        .Item(14, I).Value = Math.Round(CDbl(DS.Tables("Stock_G").Rows(I)("Total").ToString) - CDbl(DS.Tables("Stock_G").Rows(I)("TVAT").ToString), Users_Digits)
                    Else
                        .Item(14, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                    End If
                    .Item(15, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                    .Item(16, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                    .Item(17, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "yyyy/MM/dd")
                    .Item(18, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "yyyy/MM/dd")
                    ' Column 19 takes the current quantity whose unit slot (Type1, Type2 or Type3)
                    ' matches the row's unit in column 9, rounded to 3 places. If none of them
                    ' matches, column 19 is left empty.
                    If DS.Tables("Stock_G").Rows(I)("Type1").ToString = .Item(9, I).Value Then
                        .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow1").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(I)("Type2").ToString = .Item(9, I).Value Then
                        .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow2").ToString), 3)
                    ElseIf DS.Tables("Stock_G").Rows(I)("Type3").ToString = .Item(9, I).Value Then
                        .Item(19, I).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(I)("QtyNow3").ToString), 3)
                    End If
                    .Item(20, I).Value = Read_NameE(.Item(2, I).Value, .Item(9, I).Value)
                    .Item(22, I).Value = DS.Tables("Stock_G").Rows(I)("SolRet").ToString
                    .Item(23, I).Value = DS.Tables("Stock_G").Rows(I)("TypeE").ToString
                    ' The Gather text is converted to Boolean. When it is true, column 23 is
                    ' marked "X". The query already excluded TypeE 'X', so an "X" here comes only
                    ' from Gather.
                    If DS.Tables("Stock_G").Rows(I)("Gather").ToString Then .Item(23, I).Value = "X"
                    .Item(21, I).Value = tKg
                    Colors_DG(I)
                Next
                ' Adds 50 blank rows below the loaded lines so new lines can be typed in.
                .RowCount += 50
                ' Empties the shared Stock_G table so rows from this load do not remain in DS.
                DS.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                For I = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(2)
                ' Uses the same three-way source choice as DG1. Entries whose RMoney is 'Expenses'
                ' are left out.
                If OpenHistory = False And UUID <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & SqlText(UUID) & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                ElseIf OpenHistory = False And UUID = "" Then
                    ' The Stock_V query is stored under the name "ACC_E" so the loop below can
                    ' read it.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                End If
                For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    .RowCount += 1
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                    .Item(0, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString)
                    .Item(1, I).Value = Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString)
                    .Item(2, I).Value = DS.Tables("ACC_E").Rows(I)("Code").ToString
                    .Item(3, I).Value = DS.Tables("ACC_E").Rows(I)("Name").ToString
                    .Item(4, I).Value = DS.Tables("ACC_E").Rows(I)("CCode").ToString
                    .Item(5, I).Value = DS.Tables("ACC_E").Rows(I)("Customer").ToString
                    .Item(6, I).Value = DS.Tables("ACC_E").Rows(I)("Note").ToString
                    .Item(7, I).Value = DS.Tables("ACC_E").Rows(I)("Money").ToString
                    .Item(8, I).Value = DS.Tables("ACC_E").Rows(I)("SolM").ToString
                    .Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I)("Date").ToString), "yyyy/MM/dd")
                    .Item(10, I).Value = DS.Tables("ACC_E").Rows(I)("SNumDoc").ToString
                    .Item(11, I).Value = DS.Tables("ACC_E").Rows(I)("NumDoc").ToString
                    .Item(12, I).Value = DS.Tables("ACC_E").Rows(I)("Type").ToString
                    .Item(13, I).Value = DS.Tables("ACC_E").Rows(I)("RMoney").ToString
                    ' Rows marked "Invoice" whose account code differs from SCode are passed to
                    ' Find_Inv_Account together with Inv_Rec, code, name and note.
                    If .Item(2, I).Value <> SCode.Text And .Item(13, I).Value = "Invoice" Then Find_Inv_Account(Inv_Rec, .Item(2, I).Value, .Item(3, I).Value, .Item(6, I).Value)
                Next
                ' As with DG1, 50 empty rows follow the loaded entries.
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example
    ''' O'Brien becomes O''Brien. Nothing becomes an empty string through Convert.ToString.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Index picks the grid and Col picks the rule for the cell at Row. A lookup that finds nothing
    ''' leaves the cell without the typed value, because only the final Else writes TextValue
    ''' directly. A single match fills the row; otherwise a picker is opened with the text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' An item name is kept only if Stock_V has it. After that the discount is read
                ' again when column 10 is visible, and the balance in column 19 is recalculated
                ' for the row's code, name and unit.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        If .Columns(10).Visible = True Then .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate.Value, Val(.Item(10, Row).Value))
                        .Item(19, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, SSend.SelectedIndex)
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlText(TextValue) & "%' Or [NameE] like '%" & SqlText(TextValue) & "%')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlText(TextValue) & "' Or [Serial2] = '" & SqlText(TextValue) & "' Or [NoTKE] = '" & SqlText(TextValue) & "')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlText(TextValue) & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(DS.Tables("Stock_C").Rows(0)("Code").ToString) & "'" & SSP(1), "StockAB", DS)
                    End If
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 7 And TextValue <> "" And .Item(2, Row).Value = "" And Users_Check(11) = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & SqlText(TextValue) & "%'", "Stock_G", DS)
                    If DS.Tables("Stock_G").Rows.Count = 1 Then
                        Read_From_Stock_G(DG1, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
                ElseIf Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) = True Then
                    .Item(Col, Row).Value = TextValue.Trim
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                    Sum_Qty(Col, Row)
                ElseIf (Col = 17 Or Col = 18) And TextValue <> "" Then
                    ' Date cells are stored in the form yyyy/MM/dd. If CDate fails, the line is
                    ' skipped and the cell keeps its old value.
                    .Item(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Account lookup by partial code or name, narrowed by SSP(0). A single hit flagged
                ' NoName shows a warning and fills nothing. Otherwise the row is filled and the
                ' totals are recalculated. Zero or several hits open FrmAL01.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                            SumNumbers(2, False)
                        End If
                    Else
                        If Col = 2 Then
                            DS.Clear()
                            Activation_FrmAL01(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Activation_FrmAL01("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                    If Col = 4 Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText(TextValue) & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If DS.Tables("ACC_B").Rows(0)("NoName").ToString Then
                            MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_B(DG2, Row, DS, 0, 0)
                        End If
                    Else
                        If Col = 4 Then
                            DS.Clear()
                            Activation_FrmAL04(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Activation_FrmAL04("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 7 And TextValue <> "" Then
                    ' LIKE is used without added wildcards, so it matches only the exact currency
                    ' name unless the user types % or _. The first match sets both the currency
                    ' and SolM, then the totals are recalculated.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlText(TextValue) & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If
    End Sub
End Class
