' Validates and completes a single cell of one of the form's two grids after the user types into
' it. Index 1 selects DG1, whose columns hold item rows: stock, group, code, name, serial,
' measure, colour, quantity, type and price. Index 2 selects DG2, whose columns hold account code,
' account name and currency details. Each branch queries SQL Server or Access, depending on
' DatabaseType, through the shared adapters Adapt or AAdapt into the shared DataSet DS, copies the
' first matching row into the grid, and clears DS afterwards. It then recalculates through Sum_Qty
' or SumNumbers, or opens a lookup form through Activation_FrmBL1 or Activation_FrmAL1 when
' nothing matches.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmSN1
    Inherits Form

    ''' <summary>
    ''' TextValue is the text the user entered, and Col and Row address the edited cell. Branches
    ''' are tried in order, and the first matching column test wins, so for column 1 the content of
    ''' column 2 decides which lookup runs. When TextValue is empty, every lookup branch is skipped
    ''' and the final Else writes the empty text straight into the cell.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Any runtime error makes execution continue at the next statement. A failed query, a
        ' missing table or a failed conversion therefore leaves the affected cells as they were,
        ' and the rest of the branch still runs.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Column 0 accepts a stock name only if Stock_V has a row with exactly that Name.
                ' An unmatched name does not reach the final Else, so the cell is not written by
                ' this method.
                If Col = 0 And TextValue <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @Value", GSQLConnection)
                        ' The SQL Server path binds by the name @Value, while the Access path
                        ' below binds by position to the ? placeholder.
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "Stock_V")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        AAdapt.Fill(DS, "Stock_V")
                    End If
                    ' Only the existence of a match matters here; the stored row itself is not
                    ' read.
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    ' DS is shared by every branch, and Fill appends rows to an existing table.
                    ' Clearing it after each lookup keeps Rows(0) pointing at the current query's
                    ' result the next time the same table name is filled.
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "Stock_W")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        AAdapt.Fill(DS, "Stock_W")
                    End If
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection)
                        ' A cell value that was never set compares equal to "" in the tests above.
                        ' CStr turns the stored code into the string parameter.
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    If DatabaseType Then
                        ' SSP(1) is concatenated after the Code condition, so it becomes part of
                        ' the WHERE text. The single parameter must remain the only placeholder
                        ' before it.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value" & SSP(1), GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' The stock column is filled with Users_Stock only when it is still empty,
                        ' so a stock chosen earlier in column 0 is kept.
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Users_Stock
                        End If
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' DefType is read as text and converted implicitly to Boolean. "True"
                        ' selects Type1 and Serial1, and anything that converts to False selects
                        ' Type2 and Serial2. Type (column 9) and serial (column 4) always come
                        ' from the same pair.
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' The quantity defaults to 1 only when Val reads it as zero. An empty cell
                        ' or "0" becomes 1, while "3" stays 3.
                        If Val(.Item(8, Row).Value) = 0 Then
                            .Item(8, Row).Value = 1
                        End If
                        ' Column 10 is taken from NH only when the user flag at index 20 is set
                        ' and NoInv.Text equals one of the five listed invoice texts. Otherwise
                        ' the column keeps whatever it held.
                        If Users_Check(20) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                            .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        End If
                        ' Column 11 is taken from VAT under the same invoice-text test, but it
                        ' depends on the user flag at index 17.
                        If Users_Check(17) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        ' The unit price in column 12 depends on the code and on the type just
                        ' written to column 9. It must therefore be computed after the DefType
                        ' choice, and it uses the form's SCode, TSale, SolM and SMoney fields.
                        ' Sum_Qty then recalculates with the edited column and row.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    Else
                        ' DS is cleared before the lookup form opens, so whatever that form does
                        ' with the shared DataSet starts from empty tables.
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = @Value Or [NameE] = @Value" & SSP(1), GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        ' OleDb binds parameters by position and ignores their names. Each ?
                        ' therefore needs its own parameter, which is why TextValue is added twice
                        ' here.
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = ? Or [NameE] = ?" & SSP(1), AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value1", TextValue)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value2", TextValue)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Users_Stock
                        End If
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then
                            .Item(8, Row).Value = 1
                        End If
                        If Users_Check(20) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                            .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        End If
                        If Users_Check(17) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' For a name miss, the typed text goes in Activation_FrmBL1's second
                        ' argument, whereas a code miss uses the first argument. In both cases the
                        ' current group from column 1 is passed along.
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Value Or [Serial2] = @Value" & SSP(1), GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value1", TextValue)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value2", TextValue)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Users_Stock
                        End If
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then
                            .Item(8, Row).Value = 1
                        End If
                        If Users_Check(20) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                            .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        End If
                        If Users_Check(17) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' On a serial miss, the typed serial is not passed on; Activation_FrmBL1
                        ' receives empty code and name arguments.
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 5 And TextValue <> "" And .Item(2, Row).Value = "" And NoInv.Text <> "مشتريات" And NoInv.Text <> "إدخال" And NoInv.Text <> "إدخال أمانات" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "Stock_G")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        AAdapt.Fill(DS, "Stock_G")
                    End If
                    ' A miss in Stock_G opens no lookup form; only DS is cleared.
                    If DS.Tables("Stock_G").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Users_Stock
                        End If
                        .Item(1, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Name").ToString
                        ' Unlike the Stock_A branches, the barcode, type, note and both dates come
                        ' from the matched Stock_G row itself.
                        .Item(4, Row).Value = DS.Tables("Stock_G").Rows(0).Item("BarCode").ToString
                        .Item(6, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then
                            .Item(8, Row).Value = 1
                        End If
                        .Item(9, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Type").ToString
                        .Item(15, Row).Value = DS.Tables("Stock_G").Rows(0).Item("Note").ToString
                        ' Both dates are parsed with CDate and reformatted as yyyy/MM/dd. A value
                        ' that does not parse leaves the previous cell content in place, because
                        ' of the error handling above.
                        .Item(16, Row).Value = Format(CDate(DS.Tables("Stock_G").Rows(0).Item("Date1").ToString), "yyyy/MM/dd")
                        .Item(17, Row).Value = Format(CDate(DS.Tables("Stock_G").Rows(0).Item("Date2").ToString), "yyyy/MM/dd")
                        ' A second query on Stock_A, using the code just copied, is needed only
                        ' for the NH and VAT columns. Stock_G and Stock_A are separate tables in
                        ' DS, so no clearing is needed between the two fills.
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
                            AAdapt.Fill(DS, "Stock_A")
                        End If
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            If Users_Check(20) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                                .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                            End If
                            If Users_Check(17) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مر.مبيعات نقدية" Or NoInv.Text = "إخراج أمانات") Then
                                .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                            End If
                        End If
                        ' The price is computed even if the Stock_A lookup found nothing, using
                        ' the code and type taken from Stock_G.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", CStr(.Item(2, Row).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        End If
                        ' Changing the type can change the price, so column 12 is recomputed and
                        ' Sum_Qty runs again for the row.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                Else
                    ' Every other column, and every empty entry, is stored exactly as typed,
                    ' without any lookup.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 2 Then
            ' DG2 rows describe accounts: column 2 holds the code, column 3 the name, and columns
            ' 6 to 8 hold the currency fields taken from ACC_Y.
            With DG2
                If Col = 2 And TextValue <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        AAdapt.Fill(DS, "ACC_A")
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' NoName is converted to Boolean in the same way as DefType. An account
                        ' flagged True is rejected with a warning, and the row is left untouched.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            ' The code and name are both rewritten from the stored record, so
                            ' typing either one completes the other.
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            ' Currency details are filled only when the account's Money differs
                            ' from the form's SMoney. In that case Money, SolM and RMoney are
                            ' copied from the ACC_Y row with that Money value.
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                If DatabaseType Then
                                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Value", GSQLConnection)
                                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    Adapt.Fill(DS, "ACC_Y")
                                Else
                                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                    AAdapt.SelectCommand.Parameters.AddWithValue("@Value", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    AAdapt.Fill(DS, "ACC_Y")
                                End If
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            Else
                                ' An account in the form's own currency has columns 6 and 7
                                ' emptied. Column 8 is not reset on this path.
                                .Item(6, Row).Value = "" : .Item(7, Row).Value = ""
                            End If
                            ' The totals of grid 2 are recalculated after a valid account is
                            ' accepted. A rejected account skips this step.
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        ' An unknown code opens Activation_FrmAL1 with the typed code as its first
                        ' argument and the row number last.
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        AAdapt.Fill(DS, "ACC_A")
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                If DatabaseType Then
                                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Value", GSQLConnection)
                                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    Adapt.Fill(DS, "ACC_Y")
                                Else
                                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                    AAdapt.SelectCommand.Parameters.AddWithValue("@Value", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    AAdapt.Fill(DS, "ACC_Y")
                                End If
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            Else
                                .Item(6, Row).Value = "" : .Item(7, Row).Value = ""
                            End If
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        ' For an unknown name, the typed text is passed as Activation_FrmAL1's
                        ' second argument.
                        Activation_FrmAL1("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 6 And TextValue <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "ACC_Y")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        AAdapt.Fill(DS, "ACC_Y")
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    ' As in grid 1, any other column or an empty entry is written as typed. An
                    ' Index other than 1 or 2 changes nothing.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
    End Sub
End Class
