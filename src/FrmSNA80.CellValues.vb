' Commits a value typed into an in-grid editor back to one of two grids, DG1 or DG2, chosen by
' Index. PSetCellValue reads whichever editor is visible: Text1/Text2, the date pickers
' TDate1/TDate2, or the combos ACombo1/ACombo2. It writes numeric columns directly through Val and
' recomputes totals with Sum_Qty or SumNumbers. Other columns go to Check_Wafa, which looks the
' text up in a database table chosen by column. When exactly one row matches, Check_Wafa fills the
' grid row through the Read_From_* helpers; otherwise it opens a picker through the Activation_*
' routines. DS is cleared after each lookup, and PSetCellValue resets bDoNotEdit and hides the
' editor once it has committed the value.
Imports Newtonsoft.Json
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each column has its own lookup, tried in a fixed order of column and row conditions, so a
    ''' column can act differently depending on whether col 2 of the row already holds a code.
    ''' </summary>
    Private Sub Check_Wafa(Index As Integer, TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' A runtime error, such as a failed lookup or text that CDate cannot parse in column 17 or
        ' 18, stops the routine at LookupFailed: it is shown and the typed value is not taken.
        On Error GoTo LookupFailed
        Dim TDG1 As DataGridView
        Dim TDG2 As DataGridView
        ' Doubling single quotes lets the text sit inside the SQL string literals below; for
        ' example, O'Hara becomes O''Hara.
        Dim SqlValue As String = Replace(TextValue, "'", "''")
        If Index = 1 Then
            TDG1 = DG1
            ' Only DG1_Type 1 runs the lookup chain; any other layout just stores the trimmed
            ' text.
            If DG1_Type = 1 Then
                If Col = 0 And TextValue <> "" Then
                    ' A col 0 value is kept only if Stock_V has a row with that name. Then the
                    ' discount in col 10 (when that column is visible) and the balance in col 19
                    ' are recalculated from cols 0, 2 and 9, SDate and SSend.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        TDG1(0, Row).Value = TextValue
                        If TDG1.Columns(10).Visible = True Then
                            TDG1(10, Row).Value = Read_Discount(TDG1(0, Row).Value, TDG1(2, Row).Value, SDate.Value, Val(TDG1(10, Row).Value))
                        End If
                        TDG1(19, Row).Value = Read_Balance(TDG1(2, Row).Value, TDG1(0, Row).Value, TDG1(9, Row).Value, SSend.SelectedIndex)
                    End If
                    DS.Clear()
                Else
                    ' With no code in col 2, col 1 text is kept only if it matches a Stock_W name.
                    If Col = 1 And TextValue <> "" And TDG1(2, Row).Value = "" Then
                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count > 0 Then
                            TDG1(1, Row).Value = TextValue
                        End If
                        DS.Clear()
                    Else
                        ' Once col 2 holds a code, the typed col 1 text is discarded and replaced
                        ' by the SGroup of the item with that code.
                        If Col = 1 And TextValue <> "" And TDG1(2, Row).Value <> "" Then
                            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(TDG1(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                            If DS.Tables("StockAB").Rows.Count > 0 Then
                                TDG1(1, Row).Value = (DS.Tables("StockAB").Rows(0)("SGroup").ToString)
                            End If
                            DS.Clear()
                        Else
                            If Col = 2 And TextValue <> "" Then
                                ' A partial code match, with the SSP(1) clause appended, fills the
                                ' row only when exactly one item matches. With zero or several
                                ' matches, the picker opens with the text as a code filter.
                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlValue & "%'" & SSP(1), "StockAB", DS)
                                If DS.Tables("StockAB").Rows.Count = 1 Then
                                    TDG1 = DG1
                                    Read_From_Stock_A(TDG1, InvCodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                    DG1 = TDG1
                                    Sum_Qty(Col, Row)
                                Else
                                    DS.Clear()
                                    Activation_FrmBL1(TextValue, "", TDG1(1, Row).Value, Row, 0)
                                End If
                                DS.Clear()
                            Else
                                ' A name search in NameA or NameE, skipped when col 1 is "*". It
                                ' follows the same single-match rule as the code search above.
                                If Col = 3 And TextValue <> "" And TDG1(1, Row).Value <> "*" Then
                                    Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')" & SSP(1), "StockAB", DS)
                                    If DS.Tables("StockAB").Rows.Count = 1 Then
                                        TDG1 = DG1
                                        Read_From_Stock_A(TDG1, InvCodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                        DG1 = TDG1
                                        Sum_Qty(Col, Row)
                                    Else
                                        DS.Clear()
                                        Activation_FrmBL1("", TextValue, TDG1(1, Row).Value, Row, 0)
                                    End If
                                    DS.Clear()
                                Else
                                    If Col = 4 And TextValue <> "" And TDG1(2, Row).Value = "" Then
                                        ' Serial or barcode search across Serial1, Serial2 and
                                        ' NoTKE. If nothing matches, a Stock_C color entry with
                                        ' NumCode 0 and an empty Mensure supplies a Code, which is
                                        ' then looked up in StockAB.
                                        Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "' Or [NoTKE] = '" & SqlValue & "')" & SSP(1), "StockAB", DS)
                                        If DS.Tables("StockAB").Rows.Count = 0 Then
                                            Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlValue & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                                            If DS.Tables("Stock_C").Rows.Count > 0 Then
                                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                                            End If
                                        End If
                                        ' This reads the StockAB table whichever query filled it
                                        ' last. If the Stock_C lookup found nothing, the table
                                        ' still has the zero rows from the first search.
                                        If DS.Tables("StockAB").Rows.Count > 0 Then
                                            TDG1 = DG1
                                            ' Unlike the code and name searches, this passes the
                                            ' scanned text on to Read_From_Stock_A.
                                            Read_From_Stock_A(TDG1, InvCodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, TextValue, -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                            DG1 = TDG1
                                            Sum_Qty(Col, Row)
                                        Else
                                            ' When nothing is found, an InvCodeInv of 1 opens the
                                            ' picker; any other value stores the text unchanged.
                                            If InvCodeInv = 1 Then
                                                DS.Clear()
                                                Activation_FrmBL1("", "", TDG1(1, Row).Value, Row, 0)
                                            Else
                                                TDG1(Col, Row).Value = TextValue.Trim()
                                            End If
                                        End If
                                        DS.Clear()
                                    Else
                                        ' For col 7, allowed only under Users_Check(11) and with
                                        ' no code in the row: a partial Serial match in Stock_G
                                        ' fills the row only when it is unique, and otherwise the
                                        ' typed text is dropped.
                                        If Col = 7 And TextValue <> "" And TDG1(2, Row).Value = "" And Users_Check(11) Then
                                            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] like '%" & SqlValue & "%'", "Stock_G", DS)
                                            If DS.Tables("Stock_G").Rows.Count = 1 Then
                                                TDG1 = DG1
                                                Read_From_Stock_G(TDG1, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, SDate.Value, SSend.SelectedIndex, 0, UUID)
                                                DG1 = TDG1
                                                Sum_Qty(Col, Row)
                                            End If
                                            DS.Clear()
                                        Else
                                            ' Changing col 9 on a coded row reloads the item by
                                            ' its code, and Type_Update_From_Stock_A applies the
                                            ' typed value.
                                            If Col = 9 And TextValue <> "" And TDG1(2, Row).Value <> "" Then
                                                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(TDG1(2, Row).Value), "'", "''") & "'", "StockAB", DS)
                                                If DS.Tables("StockAB").Rows.Count > 0 Then
                                                    TDG1 = DG1
                                                    Type_Update_From_Stock_A(TDG1, Row, DS, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, SSend.SelectedIndex, 0, UUID)
                                                    DG1 = TDG1
                                                    Sum_Qty(Col, Row)
                                                End If
                                                DS.Clear()
                                            Else
                                                ' Clearing col 9 on a coded row leaves the old value
                                                ' in place.
                                                If Col = 9 And TextValue = "" And TDG1(2, Row).Value <> "" Then Exit Sub
                                                ' Accepts text in the form a*b and sets col 8 to a
                                                ' times b, but only while col 8 is zero. Val stops
                                                ' at the asterisk, so "2*3.5" gives 2 * 3.5 = 7,
                                                ' rounded to Users_Digits.
                                                If Col = 16 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(TDG1(8, Row).Value) = 0 And Users_Check(11) Then
                                                    TDG1(Col, Row).Value = TextValue.Trim()
                                                    TDG1(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                                                    Sum_Qty(Col, Row)
                                                ElseIf (Col = 17 Or Col = 18) And TextValue <> "" And InvCodeInv = 0 Then
                                                    ' Dates in cols 17 and 18 are stored in yyyy/MM/dd
                                                    ' form.
                                                    TDG1(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")
                                                Else
                                                    TDG1(Col, Row).Value = TextValue.Trim()
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                TDG1(Col, Row).Value = TextValue.Trim
            End If
            TDG1 = Nothing
        ElseIf Index = 2 Then
            TDG2 = DG2
            ' Cols 2 and 3 search ACC_A by partial code or name, with the SSP(0) clause appended.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlValue & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlValue & "%'" & SSP(0), "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' The NoName text is converted implicitly to Boolean. When it is true, the
                    ' message is shown and the row is left unfilled; a value that cannot convert
                    ' raises an error and goes to LookupFailed.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox(LMessage(125), vbExclamation, STitle)
                    Else
                        TDG2 = DG2
                        Read_From_ACC_A(TDG2, Row, DS, SMoney.Text, 0, 0)
                        DG2 = TDG2
                        ' Recomputes the DG2 totals after Read_From_ACC_A has filled the row.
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
            Else
                ' Cols 4 and 5 search ACC_B in the same way, with SSP(16). No totals are
                ' recomputed on this path.
                If (Col = 4 Or Col = 5) And TextValue <> "" Then
                    If Col = 4 Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlValue & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlValue & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If DS.Tables("ACC_B").Rows(0)("NoName").ToString Then
                            MsgBox(LMessage(126), vbExclamation, STitle)
                        Else
                            TDG2 = DG2
                            Read_From_ACC_B(TDG2, Row, DS, 0, 0)
                            DG2 = TDG2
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
                Else
                    If Col = 7 And TextValue <> "" Then
                        ' This LIKE has no wildcards, so in effect it compares the whole currency
                        ' text. A match sets col 7 and takes the rate from SolM into col 8; no
                        ' match stores nothing.
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & SqlValue & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            TDG2(7, Row).Value = (DS.Tables("ACC_Y").Rows(0)("Money").ToString)
                            TDG2(8, Row).Value = (DS.Tables("ACC_Y").Rows(0)("SolM").ToString)
                            SumNumbers(2, False)
                        End If
                        DS.Clear()
                    Else
                        TDG2(Col, Row).Value = TextValue.Trim
                    End If
                End If
            End If
            TDG2 = Nothing
        End If
        Exit Sub
' Clears DS so that a lookup interrupted by the error leaves no rows behind for the next call.
LookupFailed:
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    Private Sub PSetCellValue(Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' Errors here move on to the next statement, so the editor is still hidden and bDoNotEdit
        ' is still reset. Check_Wafa traps its own errors.
        On Error Resume Next
        Dim TDG1 As DataGridView
        Dim TDG2 As DataGridView
        If Index = 1 Then
            TDG1 = DG1
            ' In layout 0, cols 1 to 3 are numeric. Other columns reach Check_Wafa, which stores
            ' only the trimmed text because DG1_Type is not 1.
            If Text1.Visible = True And DG1_Type = 0 Then
                If Col >= 1 And Col <= 3 Then
                    TDG1(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                Else
                    Check_Wafa(1, Text1.Text, Col, Row)
                End If
                Text1.Visible = False

            Else
                If Text1.Visible = True And DG1_Type = 1 Then

                    ' And binds tighter than Or: this means col 8 under Users_Check(11), or cols
                    ' 7, 8 and 24 without it.
                    If Col = 8 And Users_Check(11) Or ((Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11)) Then

                        ' Keeps the old value so that a rejected quantity can be restored.
                        Dim XV As Double = Val(TDG1(Col, Row).Value)
                        TDG1(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)

                        ' The quantity in col 8 may not exceed the balance that Check_Wafa wrote
                        ' into col 19, unless Inv_Rec.Check(4) or Users_CheckL(0) applies, or col
                        ' 23 is "X". For example, with a balance of 5, typing 8 shows the message
                        ' and restores the old value.
                        If Not Inv_Rec.Check(4) And InvCodeInv = 1 And TDG1(23, Row).Value <> "X" And Val(TDG1(8, Row).Value) > Val(TDG1(19, Row).Value) And Not Users_CheckL(0) Then
                            MsgBox(LMessage(147), vbExclamation, STitle)
                            TDG1(Col, Row).Value = XV
                            Sum_Qty(Col, Row)
                        End If
                    Else
                        If Col >= 10 And Col <= 15 Then
                            TDG1(Col, Row).Value = Val(Text1.Text)
                            Sum_Qty(Col, Row)
                            ' For cols 10, 11 and 15 on a coded row, where col 23 is not "G", the
                            ' price in col 11 is compared with the one Get_UPrice returns.
                            ' Text1.Text is reused to hold that price.
                            If Not Inv_Rec.Check(8) And InvCodeInv = 1 And TDG1(2, Row).Value <> "" And (Col = 10 Or Col = 11 Or Col = 15) And Not Users_CheckL(0) And TDG1(23, Row).Value <> "G" Then
                                Text1.Text = Get_UPrice(TDG1(2, Row).Value, SCode.Text, TDG1(9, Row).Value, UnitPrice1(Inv_Rec.MethodOfPrice3 + 1), CDbl(SolM.Text), SMoney.Text, True, UUID)
                                ' If the row price is lower, it is raised to the returned price;
                                ' for example, 9 against 12 becomes 12. Totals are then recomputed
                                ' for col 11.
                                If Val(TDG1(11, Row).Value) < Val(Text1.Text) Then
                                    MsgBox(LMessage(148), vbExclamation, STitle)
                                    TDG1(11, Row).Value = Text1.Text
                                    Sum_Qty(11, Row)
                                End If

                            End If
                        Else
                            Check_Wafa(1, Text1.Text, Col, Row)
                        End If
                    End If
                    Text1.Visible = False
                Else
                    If Text1.Visible = True And DG1_Type = 2 Then
                        ' In layout 2, col 3 and cols 5 to 9 are numeric.
                        If Col = 3 Or (Col >= 5 And Col <= 9) Then
                            TDG1(Col, Row).Value = Val(Text1.Text)
                            Sum_Qty(Col, Row)
                        Else
                            Check_Wafa(1, Text1.Text, Col, Row)
                        End If
                        Text1.Visible = False
                    Else
                        If TDate1.Visible Then
                            ' The date picker writes its value directly, in yyyy/MM/dd form,
                            ' without any lookup.
                            TDG1(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd")
                            TDate1.Visible = False
                        Else
                            If ACombo1.Visible = True Then
                                Check_Wafa(1, ACombo1.Text, Col, Row)
                                ACombo1.Visible = False
                            End If
                        End If
                    End If
                End If
            End If
            ' Reset after any commit path on grid 1, including one where no editor was visible.
            bDoNotEdit = 0
            TDG1 = Nothing
        ElseIf Index = 2 Then
            TDG2 = DG2
            If Text2.Visible = True Then
                ' Cols 0 and 1 hold the row's two amount columns. Both are zeroed first, so the
                ' row keeps only the newly typed value.
                If Col < 2 Then
                    TDG2(0, Row).Value = 0
                    TDG2(1, Row).Value = 0
                    ' "=" fills in the amount from Betwen after the totals are recomputed. If the
                    ' row has no currency or no account, or uses SMoney, Betwen is used as it is.
                    ' Otherwise it is converted with the row rate in col 8 and SolM.
                    If Text2.Text = "=" Then
                        SumNumbers(2, False)
                        If TDG2(7, Row).Value = "" Or TDG2(2, Row).Value = "" Or TDG2(7, Row).Value = SMoney.Text Then
                            Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' The direction of conversion depends on Users_Check(33). With Betwen
                            ' 100, SolM 1 and a row rate of 4, the result is 100*1/4 = 25 when it
                            ' is set, and 100*4/1 = 400 when it is not.
                            If Users_Check(33) Then
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(TDG2(8, Row).Value), Users_Digits)
                            Else
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(TDG2(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                    End If
                    TDG2(Col, Row).Value = Val(Text2.Text)
                    SumNumbers(2, False)

                Else
                    If Col = 8 Then
                        ' A rate is accepted only when the row has a currency in col 7 and the
                        ' rate is nonzero; otherwise the typed value is ignored.
                        If TDG2(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            TDG2(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                End If
                Text2.Visible = False
            ElseIf TDate2.Visible = True Then
                ' A date for which Check_For_Quarter returns true is replaced with today's date
                ' before it is stored.
                If Check_For_Quarter(TDate2.Value) Then TDate2.Value = Now.Date
                TDG2(Col, Row).Value = Format(TDate2.Value, "yyyy/MM/dd")
                TDate2.Visible = False
            Else
                If ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
            End If
            ' Reset after any commit path on grid 2, including one where no editor was visible.
            bDoNotEdit = 0
            TDG2 = Nothing
        End If
    End Sub
End Class
