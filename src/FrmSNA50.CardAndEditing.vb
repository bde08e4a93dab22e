' Loads a stock document card into FrmSNA50 and edits its item grid DG1. Fill_Card resets the card
' and then fills it from the Stock_F row matching UUID, or takes a new number, and from any linked
' contract, before refreshing totals and edit rights. Activation_FrmBL1 copies the items picked in
' FrmBLA1 into DG1 rows, pEditGrid opens the editor that suits a cell's column, and Is_Older
' checks whether the document number is free. The methods share form-level state such as DS, i,
' CodeInv, NumRec and UUID, and each clears DS once it has used it.
Imports ACCOUNT.MdlConnection
Imports System.Data.OleDb

Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String,
                                  ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        ' Because of On Error Resume Next, any failing read or grid call is skipped and the loop
        ' carries on with the next item.
        On Error Resume Next
        ' The picker is never shown while OpenHistory is set, and the user also needs right 11.
        If Users_CheckL(11) And OpenHistory = False Then
            Dim Frm As New FrmBLA1
            ' FrmBLA1 gets its filter through the shared tCode, tName and tGroup values and its
            ' own Tag, so these are set before ShowDialog.
            tCode = ttCode : tName = ttName : Frm.Tag = Tag : tGroup = ttGroup
            ' i holds the DialogResult as a number: 6 is Yes (add every item marked in StockAB)
            ' and 1 is OK (add only the rows selected in Frm.DG).
            i = Frm.ShowDialog(Me)

            If i = 6 Then
                ' The Row argument is overwritten, so items are always placed starting at the
                ' grid's current row.
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                ' Rows flagged SSelect = 'X' are read into a local DataSet in Code order, so the
                ' lines appear sorted by item code.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For J As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Order_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, J, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A new row is inserted after each item except the last, so N items fill N
                    ' consecutive rows and push the rows below down. For example, with the current
                    ' row 4 and three items, rows 4, 5 and 6 are filled and two rows are inserted.
                    If J < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1 'Row & ColSell
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            Else
                If i = 1 Then
                    i = 0 : Row = DG1.CurrentRow.Index
                    For Each ROW2 As DataGridViewRow In Frm.DG.SelectedRows
                        ' The item UUID comes from column 0 of each selected picker row, with
                        ' quotes doubled. i counts every selected row processed, including rows
                        ' whose UUID finds nothing in StockAB.
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(Frm.DG.Item(0, ROW2.Index).Value & "", "'", "''") & "'", "StockAB", DS) : i += 1
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            Read_From_Stock_A(DG1, CodeInv, Row, DS, Order_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                            Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                            ' A new row is inserted only while selected rows remain, so no empty
                            ' row is left after the last item.
                            If i < Frm.DG.SelectedRows.Count Then Row = Row + 1 : DG1.Rows.Insert(Row) : DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            Application.DoEvents()
                        End If
                        DS.Clear()
                    Next
                    SomethingChanged()
                End If
            End If
            Frm.Dispose()
        End If
    End Sub
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        'Update The Current Cell . 
        On Error Resume Next
        ' Columns 13, 14 and 19 and above are never edited here, and Enter (13) and Escape (27)
        ' open no editor.
        If Col = 13 Or Col = 14 Or Col >= 19 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current value. Any other key starts an
            ' empty editor and replays the key into it.
            If Asc(KeyCode) = 0 Then 'Full Edite
                ' Activation_Item(1) shows the combo editor, (2) the text box and (3) the date
                ' picker. Columns 5, 6, 7, 17 and 18 need right 35, and column 7 also needs right
                ' 11. If a check fails, the cell falls through to the plain text box.
                If Col = 0 Then : Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 1 Then : Read_SGroup(ACombo1) : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 5 And Users_Check(35) Then : Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 6 And Users_Check(35) Then : Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then : Read_Special(ACombo1, DG1(2, Row).Value, "Serial") : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 9 Then : Read_Type(ACombo1, DG1(2, Row).Value) : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                ElseIf (Col = 17 Or Col = 18) And CodeInv > 13 Then
                    ' For CodeInv above 13, date columns use the picker, and an empty cell starts
                    ' at the document date SDate.
                    Activation_Item(3)
                    If DG1(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1(Col, Row).Value
                ElseIf Col = 17 And CodeInv <= 13 And Users_Check(35) Then : Read_Special(ACombo1, DG1(2, Row).Value, "Date1") : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 18 And CodeInv <= 13 And Users_Check(35) Then : Read_Special(ACombo1, DG1(2, Row).Value, "Date2") : Activation_Item(1) : ACombo1.Text = DG1(Col, Row).Value
                Else : Activation_Item(2) : Text1.Text = DG1(Col, Row).Value
                End If
                ' {End} moves the caret to the end of the loaded value in every case except the
                ' date picker, which is used for columns 17 and 18 when CodeInv is above 13.
                If Col <> 17 And Col <> 18 And CodeInv > 13 Then SendKeys.Send("{End}") Else If CodeInv <= 13 Then SendKeys.Send("{End}")
            Else
                ' Each combo is cleared and refilled before the typed key is replayed, so the key
                ' becomes the first character of a new search.
                If Col = 0 Then : Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then : Read_SGroup(ACombo1) : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then : Activation_Item(2) : Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                ElseIf Col = 4 And Asc(KeyCode) <> 22 Then : Activation_Item(2) : Text1.Text = KeyCode : Text1.SelectionStart = Text1.Text.Length
                ElseIf Col = 5 And Users_Check(35) Then : Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 And Users_Check(35) Then : Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then : Read_Special(ACombo1, DG1(2, Row).Value, "Serial") : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then : Read_Type(ACombo1, DG1(2, Row).Value) : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf (Col = 17 Or Col = 18) And CodeInv > 13 Then
                    Activation_Item(3)
                    ' In date-picker mode the typed key is not replayed; the picker opens on the
                    ' cell value or on SDate.
                    If DG1(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1(Col, Row).Value
                ElseIf Col = 17 And CodeInv <= 13 And Users_Check(35) Then : Read_Special(ACombo1, DG1(2, Row).Value, "Date1") : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 18 And CodeInv <= 13 And Users_Check(35) Then : Read_Special(ACombo1, DG1(2, Row).Value, "Date2") : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else : Activation_Item(2) : Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    Private Sub Ins_To_Flex2()
        ' Sends the current header, totals and gift values to Ins_To_Flex, which targets DG2.
        Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text),
                    0, TotalGift, MVAT_Gift, SCode.Text, SName.Text, CCode.Text, Customer.Text, "", "", SMoney.Text,
                    Val(SolM.Text), SDate.Value, NumInv.Text, UUID, Inv_Rec.Check(15))
    End Sub
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' Per-document state is reset first, so a card with no Stock_F row keeps these defaults.
        NumB = 0 : SalesMan.Text = Users_UserName : NoInv = Order_Rec.Shortcut1
        PayE = "Cash" : dano = False : NumInv.Text = "" : Note.Text = "" : SolH.Text = 0
        SolOther.Text = 0 : Send = False : NumRec = 0 : RMoney10 = False : LNumInv = ""
        SP.Checked = Users_Check(19) : SDate.Value = Now.Date : Audit.Checked = Not Order_Rec.Check(9)
        PayTime.Text = 0 : SSend.SelectedIndex = 0 : Discount.Text = 0
        ' With MR True, the party, contract, currency and price method are also reset to the
        ' defaults from Order_Rec.
        If MR Then
            TSaleE2.Checked = Not Order_Rec.Check(8) : NumCode = "" : SCode.Text = "" : SName.Text = ""
            CoN = 0 : ContType.Text = "" : ContractNo.Text = "" : NCustomer = "" : CCode.Text = ""
            Customer.Text = "" : TPayE.Text = Users_PartName : CCode.Text = Order_Rec.CCode
            TPay.SelectedIndex = 5 : SMoney.Text = Order_Rec.Money : TSale.SelectedIndex = Order_Rec.MethodOfPrice1 : CoD = ""
            ' A nonzero Tag means the form was opened for a contract: its type comes from
            ' AccessibleDescription, its number from Tag and ContractNo from AccessibleName.
            ' Otherwise CoUUID is cleared.
            If Val(Tag) <> 0 Then
                ContType.Text = AccessibleDescription : CoN = Val(Tag) : ContractNo.Text = AccessibleName
            Else : CoUUID = ""
            End If
        End If


        ' In history mode, Stock_F is read from the history data without a UUID filter, and only
        ' its first row is used.
        If Not OpenHistory Then Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS) Else Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0)("PayE").ToString
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString : NumRec = DS.Tables("Stock_F").Rows(0)("Number").ToString
            NoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString : LNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString : SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString : Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0)("CCode").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString : TPayE.Text = DS.Tables("Stock_F").Rows(0)("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString : LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSale").ToString : TPay.Text = DS.Tables("Stock_F").Rows(0)("TPay").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0)("PayTime").ToString : SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0)("SSend").ToString)
            Discount.Text = DS.Tables("Stock_F").Rows(0)("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString : SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString : Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString : Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0)("Send").ToString
            ' RMoney10 is True only when the tenth character of RMoney is "1".
            If Mid(DS.Tables("Stock_F").Rows(0)("RMoney").ToString, 10, 1) = "1" Then RMoney10 = True Else RMoney10 = False
            ' TSaleE2 changes only when TSaleE has exactly two characters and its second one is
            ' "0" or "1"; otherwise it keeps the value set above.
            If Len(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "1" Then TSaleE2.Checked = True
                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "0" Then TSaleE2.Checked = False
            End If
            Text = Order_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' With no saved row, the document is new, so Read_NumB_StockF gives NumB and NumInv
            ' from the document type and the numbering settings.
            Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
            Text = Order_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        '--------------------------------------------------------------------------------------------
        If Not OpenHistory Then
            ' A Stock_I row with SDesc = UUID and Num = -7 links the document to a contract. Its
            ' Note holds the contract's database name and I_UUID holds the contract's UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & Replace(UUID, "'", "''") & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0)("Note").ToString : CoUUID = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString

                If DataName <> CoD Then Check_DatabaseName(CoD, True) 'Change Year .
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & Replace(CoUUID, "'", "''") & "'", "Stock_L", DS)
                ' If Stock_L has no matching row, these three statements fail and are skipped, CoN
                ' and the contract boxes keep their values, and the connection reset still runs.
                CoN = DS.Tables("Stock_L").Rows(0)("Number").ToString()
                ContType.Text = DS.Tables("Stock_L").Rows(0)("NoInv").ToString()
                ContractNo.Text = DS.Tables("Stock_L").Rows(0)("NumInv").ToString()


                If CoD <> DataName Then GeneralConnection(DataName, False) 'Reset Dataes Connection .
            End If
        End If
        '--------------------------------------------------------------------------------------------------

        DS.Clear() : dano = True

        ' Lines and totals are refreshed for a reset card, or when Order_Rec.Check(0) is off.
        If MR Or Not Order_Rec.Check(0) Then Ref() : SumNumbers(1, False)
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 10, False, TPayE.Text, True)
        ' IsChanged is cleared after loading, so filling the fields does not count as a user
        ' change.
        IsChanged = False : Majed()
    End Sub
    Private Sub Is_Older()
        On Error Resume Next
        ' When Order_Rec.NumInv is empty, numbers are unique per CodeInv; otherwise they are
        ' unique per NoInv.
        If Order_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        ' Ok is True when no record uses this number or the match is this record. For example,
        ' with NumRec 12, a match with Number 15 sets Ok to False.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Stock_F").Rows(0)("Number").ToString = NumRec Then
                Ok = True
            Else
                If DS.Tables("Stock_F").Rows(0)("Number").ToString <> NumRec Then
                    Ok = False
                End If
            End If
        End If
        ' Only the Stock_F table is cleared, so other tables in DS keep their rows.
        DS.Tables("Stock_F").Clear()
    End Sub
End Class
