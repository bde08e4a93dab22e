' Loads, lays out and edits two grids on the form: DG1 holds stock lines read from Stock_G and DG2
' holds account entry lines read from ACC_E. Get_Fields fills the caption, order and width lists
' that DG_Size reads for DG1, and Ref empties a grid, calls DG_Size, loads records for the current
' UUID or from the history source, copies each record into a row and then adds 50 blank rows. When
' an in-place editor closes, PSetCellValue writes numeric cells directly and passes other text to
' Check_Wafa. Check_Wafa looks the value up in the stock or account tables and then fills the row,
' opens a picker form or keeps the trimmed text. Both grids load into the shared DS, which each
' step clears after use.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 lays out DG1 from the three list boxes and Index 2 lays out DG2 with fixed widths.
    ''' Column positions here must match the ones Ref and Check_Wafa write to.
    ''' </summary>
    Private Sub DG_Size(Index As Integer)

        ' Any runtime error, such as a column index past the grid's column count, moves on to the
        ' next statement, so the rest of the layout is still applied.
        On Error Resume Next

        If Index = 1 Then
            With DG1
                ' CCel_Size takes the widths from Width_List, which Get_Fields fills along with
                ' the other two lists; if those lists are empty, the caption loop below does
                ' nothing.
                Call CCel_Size(DG1, Width_List)

                For Jc As Integer = 0 To Caption_List.Items.Count - 1
                    .Columns(Jc).HeaderText = Caption_List.Items(Jc)
                    ' Serial_List holds 1-based positions and DisplayIndex is 0-based. For
                    ' example, a stored 3 places the column third from the left.
                    .Columns(Jc).DisplayIndex = Serial_List.Items(Jc) - 1
                Next

                .Columns(15).HeaderText = TWarehouses03(28)
                .Columns(18).HeaderText = TWarehouses03(29)

                ' When setting 11 is off, Ref splits a serial of the form text*value across column
                ' 7 and column 18. This block shows column 18 at width 55 directly after column 7
                ' so the two parts sit side by side.
                If Not Users_Check(11) Then
                    .Columns(18).Width = 55
                    .Columns(18).Visible = True
                    .Columns(18).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If

                .Columns(10).DefaultCellStyle.Format = Users_Format
                .Columns(11).DefaultCellStyle.Format = Users_Format

                ' Column 15 is filled by Read_NameE in Ref and takes up whatever width the other
                ' columns leave.
                .Columns(15).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With
        ElseIf Index = 2 Then
            With DG2
                For Jc As Integer = 0 To 9
                    ' The ten headers come from LVoucher entries 91 to 100 in order, one for each
                    ' of columns 0 to 9.
                    .Columns(Jc).HeaderText = LVoucher(91 + Jc)
                Next

                .Columns(0).Width = 110
                .Columns(1).Width = 110
                .Columns(2).Width = 100
                .Columns(3).Width = 180
                .Columns(7).Width = 90
                .Columns(8).Width = 60

                .Columns(0).DefaultCellStyle.Format = Users_Format
                .Columns(1).DefaultCellStyle.Format = Users_Format

                ' Columns 7 and 8 receive Money and SolM in Ref, and both are hidden together when
                ' setting 13 is off.
                If Not Users_Check(13) Then .Columns(7).Visible = False
                If Not Users_Check(13) Then .Columns(8).Visible = False

                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With
        End If

    End Sub

    ''' <summary>
    ''' Lists are cleared first so that repeated calls do not append a second set of entries;
    ''' Read_Flex_Records then refills all three using key 114.
    ''' </summary>
    Private Sub Get_Fields()

        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        Read_Flex_Records(Serial_List, Caption_List, Width_List, 114)

    End Sub

    ''' <summary>
    ''' Rebuilds a grid from the database: it removes every row, reapplies the layout, loads the
    ''' records and writes one grid row per record.
    ''' </summary>
    Private Sub Ref(Index As Integer)

        On Error Resume Next

        If Index = 1 Then

            With DG1

                ' Every pass removes row 0, and the count is read once before the loop starts, so
                ' the grid ends up empty.
                For Jc As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                Call DG_Size(1)

                ' There are three sources. With no history open and a UUID set, only the matching
                ' rows are loaded, leaving out TypeE X. With no history and an empty UUID, a
                ' Stock_V query with Number 0 is loaded under the Stock_G table name, so the loop
                ' below runs on whatever it returns. Otherwise Read_To_His_DataSet loads all non-X
                ' rows.
                If Not OpenHistory And UUID <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & UUID & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                Else
                    If Not OpenHistory And UUID = "" Then
                        Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
                    Else
                        Call Read_To_His_DataSet("SELECT * FROM [Stock_G] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                End If

                For Jv As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1

                    ' Rows are added one at a time ahead of filling, so row Jv exists before its
                    ' cells are written; the header cell shows the 1-based record number.
                    .RowCount += 1

                    .Rows(Jv).HeaderCell.Value = (Jv + 1).ToString
                    '1
                    .Item(0, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Stock").ToString
                    '2
                    .Item(1, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("SGroup").ToString
                    '3
                    .Item(2, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Code").ToString
                    '4
                    .Item(3, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Name").ToString
                    '5
                    .Item(4, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("BarCode").ToString
                    '6
                    .Item(5, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Mensure").ToString
                    '7
                    .Item(6, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Color").ToString
                    '8
                    If Users_Check(11) OrElse DS.Tables("Stock_G").Rows(Jv)("Serial").ToString.IndexOf("*") < 0 Then
                        ' The serial is shown whole when setting 11 is on or when it contains no
                        ' asterisk.
                        .Item(7, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Serial").ToString
                    Else
                        ' Otherwise the serial is split at the first asterisk. With ABC*12,
                        ' IndexOf gives 3, so column 7 receives Mid(s,1,3) = ABC and column 18
                        ' receives Mid(s,5,30) = 12, which holds at most 30 characters.
                        .Item(7, Jv).Value = Mid(DS.Tables("Stock_G").Rows(Jv)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(Jv)("Serial").ToString.IndexOf("*"))
                        .Item(18, Jv).Value = Mid(DS.Tables("Stock_G").Rows(Jv)("Serial").ToString, DS.Tables("Stock_G").Rows(Jv)("Serial").ToString.IndexOf("*") + 2, 30)
                    End If
                    '9
                    .Item(8, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Qty").ToString
                    '10
                    .Item(9, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Type").ToString
                    '11
                    .Item(10, Jv).Value = Val(DS.Tables("Stock_G").Rows(Jv)("UPrice").ToString())
                    '12
                    .Item(11, Jv).Value = Val(DS.Tables("Stock_G").Rows(Jv)("Total").ToString())
                    '13
                    .Item(12, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("Note").ToString
                    '14
                    .Item(13, Jv).Value = Format(CDate(DS.Tables("Stock_G").Rows(Jv)("Date1").ToString()), "dd/MM/yyyy")
                    '15
                    .Item(14, Jv).Value = Format(CDate(DS.Tables("Stock_G").Rows(Jv)("Date2").ToString()), "dd/MM/yyyy")
                    '16
                    .Item(15, Jv).Value = Read_NameE(.Item(2, Jv).Value, .Item(9, Jv).Value)
                    '17  TypeE
                    .Item(17, Jv).Value = DS.Tables("Stock_G").Rows(Jv)("TypeE").ToString
                    ' Gather is converted from its string form to a Boolean. When it is True, the
                    ' TypeE cell shows X in place of the stored value.
                    If DS.Tables("Stock_G").Rows(Jv)("Gather").ToString Then
                        .Item(17, Jv).Value = "X"
                    End If

                    ' Every loaded row receives the same tKg value in column 16.
                    .Item(16, Jv).Value = tKg

                Next

                ' Fifty empty rows follow the loaded ones so that new lines can be typed in.
                .RowCount += 50

                ' The table is emptied after copying, so the next Ref or lookup that uses the same
                ' table name starts without these rows.
                DS.Tables("Stock_G").Clear()

            End With

        ElseIf Index = 2 Then
            With DG2

                ' A record whose date cannot be converted by CDate leaves that cell unset, and
                ' because of On Error Resume Next the loop goes on with the next cell.
                Dim Jf As Integer

                For Jf = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                Call DG_Size(2)

                If Not OpenHistory And UUID <> "" Then
                    ' The same three-way choice as for DG1 is made here, with rows whose RMoney is
                    ' Expenses left out of the UUID and history loads.
                    Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                Else
                    If Not OpenHistory And UUID = "" Then
                        Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                    Else
                        Call Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
                    End If
                End If

                For Jv As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1

                    .RowCount += 1

                    .Rows(Jv).HeaderCell.Value = (Jv + 1).ToString
                    '1
                    .Item(0, Jv).Value = Val(DS.Tables("ACC_E").Rows(Jv)("Maden").ToString())
                    '2
                    .Item(1, Jv).Value = Val(DS.Tables("ACC_E").Rows(Jv)("Daen").ToString())
                    '3
                    .Item(2, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("Code").ToString
                    '4
                    .Item(3, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("Name").ToString
                    '5
                    .Item(4, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("CCode").ToString
                    '6
                    .Item(5, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("Customer").ToString
                    '7
                    .Item(6, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("Note").ToString
                    '8
                    .Item(7, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("Money").ToString
                    '9
                    .Item(8, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("SolM").ToString
                    '10
                    .Item(9, Jv).Value = Format(CDate(DS.Tables("ACC_E").Rows(Jv)("Date").ToString()), "dd/MM/yyyy")
                    '11
                    .Item(10, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("SNumDoc").ToString
                    '12
                    .Item(11, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("NumDoc").ToString
                    '13
                    .Item(12, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("Type").ToString
                    '14
                    .Item(13, Jv).Value = DS.Tables("ACC_E").Rows(Jv)("RMoney").ToString
                Next

                .RowCount += 50

                DS.Tables("ACC_E").Clear()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Validates text typed into cell (Col, Row) of the grid chosen by Index. Depending on the
    ''' column, it accepts the text, replaces it with looked-up data, fills the whole row or opens a
    ''' picker form.
    ''' </summary>
    Private Sub Check_Wafa(Index As Integer, TextValue As String, Col As Integer, Row As Integer)

        On Error Resume Next

        ' Single quotes are doubled so that a quote in the typed text does not end the SQL string
        ' literal.
        Dim SqlValue As String = Replace(TextValue, "'", "''")

        If Index = 1 Then
            With DG1

                ' A warehouse name is accepted only when Stock_V has an exact match; if not, the
                ' cell keeps its old value.
                If Col = 0 And TextValue <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                    End If
                    DS.Clear()
                    '------------  Code
                ElseIf Col = 2 And TextValue <> "" Then
                    ' The code is matched as a substring, and SSP(1) appends its extra clause.
                    ' Only a single match fills the row through Read_From_Stock_A and re-totals it
                    ' through Sum_Qty; zero or several matches open Activation_FrmBL1 with the
                    ' typed code as the search.
                    Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlValue & "%'" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Call Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                    Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')" & SSP(1), "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count = 1 Then
                        Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Call Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                    End If
                    DS.Clear()
                    '------------  Serial Number
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then

                    ' A serial can match Serial1, Serial2 or NoTKE. If none matches, a Stock_C row
                    ' with that Color, NumCode 0 and an empty Mensure supplies a code, and StockAB
                    ' is then read again by that code.
                    Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "' Or [NoTKE] = '" & SqlValue & "')" & SSP(1), "StockAB", DS)

                    If DS.Tables("StockAB").Rows.Count = 0 Then
                        Call Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlValue & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                        End If
                    End If

                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        ' The typed serial is passed on to Read_From_Stock_A so that the filled
                        ' row keeps it.
                        Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Users_Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, 0, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(Col, Row)
                    Else
                        ' With no item found, CodeInv 2 opens the picker with no search text,
                        ' while any other CodeInv keeps the typed serial as plain text.
                        If CodeInv = 2 Then
                            DS.Clear()
                            Call Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                        Else
                            .Item(Col, Row).Value = TextValue.Trim
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then  'Type Name
                    Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        ' Changing the type on a row that already has a code reprices the row
                        ' through Type_Update_From_Stock_A and then re-totals it.
                        Call Type_Update_From_Stock_A(DG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then  'Type Name
                    ' An empty type on a coded row leaves the cell as it is.
                    Exit Sub
                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then

                    .Item(Col, Row).Value = TextValue.Trim
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                    Call Sum_Qty(Col, Row)
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        ElseIf Index = 2 Then
            With DG2

                ' Account lookup works by code substring in column 2 or by name substring in
                ' column 3, with SSP(0) appending its extra clause.
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlValue & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlValue & "%'" & SSP(0), "ACC_A", DS)
                    End If

                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' NoName is converted to a Boolean. An account with NoName True shows
                        ' LMessage(125) and the row is not filled.
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Call Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                            Call SumNumbers(2, False)
                        End If
                    Else
                        ' Zero or several matches open Activation_FrmAL01, with the text passed as
                        ' the code or the name search depending on the column.
                        If Col = 2 Then
                            DS.Clear()
                            Call Activation_FrmAL01(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Call Activation_FrmAL01("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf Col = 7 And TextValue <> "" Then
                    ' No wildcards are added, so the currency must match unless the typed text
                    ' contains its own. The first match sets both the currency and its SolM rate,
                    ' and then the totals are recalculated.
                    Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlValue & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        Call SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Writes the value from whichever editor control is visible into cell (Col, Row) and then
    ''' hides that control. Only one editor is handled per call, checked in the order shown.
    ''' </summary>
    Private Sub PSetCellValue(Index As Integer, Col As Integer, Row As Integer)

        On Error Resume Next

        If Index = 1 Then
            With DG1

                If Text1.Visible = True Then
                    ' The quantity and price columns take the number from Val. When setting 11 is
                    ' off, columns 7 and 18, which hold the split serial parts, are numeric too;
                    ' any other column goes through Check_Wafa.
                    If (Col = 8 Or Col = 10 Or Col = 11) And Users_Check(11) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call Sum_Qty(Col, Row)
                    ElseIf (Col = 7 Or Col = 8 Or Col = 10 Or Col = 11 Or Col = 18) And Not Users_Check(11) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call Sum_Qty(Col, Row)
                    Else
                        Call Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf TDate1.Visible = True Then
                    .Item(Col, Row).Value = Format(TDate1.Value, "dd/MM/yyyy")
                    TDate1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    Call Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If

                ' The edit flag is cleared even when no editor was visible.
                bDoNotEdit = False

            End With

        ElseIf Index = 2 Then

            With DG2
                If Text2.Visible = True Then
                    ' Columns 0 and 1 are cleared together before either is set, so the row keeps
                    ' an amount on only one side.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0

                        ' Typing = fills in the current balance: SumNumbers runs first so that
                        ' Betwen is current.
                        If Text2.Text = "=" Then
                            Call SumNumbers(2, False)

                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                ' A row with no currency or no code, or one whose currency equals
                                ' the voucher currency SMoney, takes Betwen unchanged, rounded to
                                ' Users_Digits.
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' For a row in another currency, Betwen is converted through the
                                ' voucher rate SolM and the row rate. With Betwen 100, SolM 1 and
                                ' row rate 4, setting 33 gives 100 * 1 / 4 = 25, otherwise 100 * 4
                                ' / 1 = 400. Both are rounded to Users_Digits.
                                If Users_Check(33) Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                                End If
                            End If

                        End If

                        .Item(Col, Row).Value = Val(Text2.Text)
                        Call SumNumbers(2, False)
                    ElseIf Col = 8 Then
                        ' A rate in column 8 is accepted only when the row has a currency and the
                        ' number is not zero; in any other case the old rate stays.
                        If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            Call SumNumbers(2, False)
                        End If
                    Else
                        Call Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Call Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If

                bDoNotEdit = False

            End With

        End If

    End Sub
End Class
