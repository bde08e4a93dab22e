' Supports an invoice-entry form: it adds stock items chosen in a picker dialog as grid rows,
' opens inline editors over grid cells, loads an invoice header into the form's controls, and
' checks whether an invoice number is already taken. Fill_Card resets the header fields and then
' fills them from the matching Stock_F row or from history. It also links any contract recorded in
' Stock_I, then recomputes totals and edit state. The shared DS dataset serves most queries and is
' cleared after use, so each method reads only what its own query just loaded. Added grid rows go
' through Sum_Qty one at a time, and SomethingChanged is called once all are added.
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json
Imports RestSharp
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports DGVPrinterHelper
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports System.Math
Imports UblLarsen.Ubl2
Imports UblLarsen.Ubl2.PaymentTermsType
Imports UblLarsen.Ubl2.SchemeID
Imports UblLarsen.Ubl2.Udt
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts.Csr
Imports Zatca.EInvoice.SDK.Contracts.Models

Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

#Region "حر"
#Region "Activation_FrmBL1"
    ''' <summary>
    ''' Opens the FrmBLE1 picker only when Users_CheckL(11) is true and no history is open. Code,
    ''' name and group reach it through the shared tCode, tName and tGroup fields, and Tag goes
    ''' through the dialog's Tag. The Row argument is overwritten with the current grid row before
    ''' use, so the value passed in has no effect.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String,
                                  ByVal Row As Integer, ByVal Tag As Integer)
        ' Under On Error Resume Next a failing step is skipped and the remaining steps still run.
        On Error Resume Next
        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim FrmBL As New FrmBLE1
            tCode = ttCode
            tName = ttName
            FrmBL.Tag = Tag
            tGroup = ttGroup
            ' The dialog result is kept as an integer. 6 (Yes) takes every StockAB row flagged
            ' SSelect = 'X'; 1 (OK) takes the rows selected in the dialog's grid; any other result
            ' adds nothing.
            i = FrmBL.ShowDialog(Me)
            If i = 6 Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                ' A separate dataset lets the loop index rows by j while DS stays untouched;
                ' ordering by Code fixes the order in which items are inserted.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X'" & " Order By [Code]", "StockAB", StockDS)
                For j = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' The j argument picks which StockAB row is written into grid row Row.
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Order_Rec.Stock, SCode.Text, CDbl(Val(SolM.Text)), SMoney.Text, TSale.Text, Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, j, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A row is inserted only between items, so none is left blank after the last.
                    If j < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        ' Moving the current cell onto the inserted row makes it the target of the
                        ' next item and keeps the column index used by Sum_Qty.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the form repaint while many items are added.
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then
                ' i is reused as a count of processed selections and compared with the selected
                ' count, so no blank row follows the last item. Example: with 3 selected rows, new
                ' rows are inserted only after the first and second.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each SRow As DataGridViewRow In FrmBL.DG.SelectedRows
                    ' Each selection is looked up by the UUID in column 0 of the dialog grid, with
                    ' single quotes doubled inside the SQL literal.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(Convert.ToString(FrmBL.DG.Item(0, SRow.Index).Value), "'", "''") & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Order_Rec.Stock, SCode.Text, CDbl(Val(SolM.Text)), SMoney.Text, TSale.Text, Order_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        If i < FrmBL.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared on each pass so the next lookup holds only its own row, which
                    ' is why row index 0 is passed above.
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            FrmBL.Dispose()
        End If
    End Sub
#End Region
#Region "pEditGrid & Ins_To_Flex2"
    ''' <summary>
    ''' Chooses and opens the inline editor for DG1 cell (Col, Row). Activation_Item(1) shows the
    ''' combo ACombo1 filled from a source suited to the column, (2) shows the text box Text1, and
    ''' (3) shows the date picker TDate1. Columns 13, 14 and 19 upward are never edited here, and
    ''' Enter (13) and Escape (27) do nothing.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 13 Or Col = 14 Then Exit Sub
        If Col >= 19 Then Exit Sub
        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub
        ' Code 0 (F2 from DG_KeyDown) opens the editor preloaded with the cell's current value; any other key opens
        ' it empty and forwards the key.
        If Asc(KeyCode) = 0 Then
            ' Column 0 lists stock items and column 1 stock groups, with no permission check.
            If Col = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            ElseIf Col = 1 Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            ElseIf Col = 5 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            ElseIf Col = 6 And Users_Check(35) = True Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                ' The Serial list here, like the Date1 and Date2 lists below, depends on the item
                ' code in column 2 of the same row.
                Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            ElseIf Col = 9 Then
                Read_Type(ACombo1, DG1(2, Row).Value)
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            ElseIf (Col = 17 Or Col = 18) And CodeInv > 13 Then
                Activation_Item(3)
                If DG1(Col, Row).Value = "" Then
                    TDate1.Value = SDate.Value
                Else
                    TDate1.Value = DG1(Col, Row).Value
                End If
            ElseIf Col = 17 And CodeInv <= 13 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            ElseIf Col = 18 And CodeInv <= 13 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
                Activation_Item(1)
                ACombo1.Text = DG1(Col, Row).Value
            Else
                Activation_Item(2)
                Text1.Text = DG1(Col, Row).Value
            End If
            ' Sending End puts the caret after the preloaded text. It is skipped only for the
            ' date-picker case: Col 17 with CodeInv 20 sends nothing, while Col 17 with CodeInv 10
            ' sends End.
            If Col <> 17 And Col <> 18 And CodeInv > 13 Then
                SendKeys.Send("{End}")
            Else
                If CodeInv <= 13 Then
                    SendKeys.Send("{End}")
                End If
            End If
        Else
            If Col = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = ""
                ' Key_Text converts the typed key so SendKeys can replay it into the combo that
                ' was just shown.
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
                Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
            ElseIf Col = 9 Then
                Read_Type(ACombo1, DG1(2, Row).Value)
                Activation_Item(1)
                ACombo1.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
            ElseIf (Col = 17 Or Col = 18) And CodeInv > 13 Then
                ' The date picker ignores the typed key and only takes the cell's date or SDate.
                Activation_Item(3)
                If DG1(Col, Row).Value = "" Then
                    TDate1.Value = SDate.Value
                Else
                    TDate1.Value = DG1(Col, Row).Value
                End If
            ElseIf Col = 17 And CodeInv <= 13 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
            ElseIf Col = 18 And CodeInv <= 13 And Users_Check(35) = True Then
                Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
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
    End Sub
    ''' <summary>
    ''' Passes the current header values and totals to Ins_To_Flex to fill DG2; Val turns blank or
    ''' non-numeric boxes into 0.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), 0,
                    TotalGift, MVAT_Gift, SCode.Text, SName.Text, CCode.Text, Customer.Text, "", "", SMoney.Text, Val(SolM.Text),
                    SDate.Value, NumInv.Text, UUID, Inv_Rec.Check(15))
    End Sub
#End Region
    ''' <summary>
    ''' Resets the header and then loads the saved invoice if one exists. MR true also clears
    ''' supplier, customer and contract fields and applies defaults from Order_Rec, while MR false
    ''' keeps them.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        NumB = 0
        SalesMan.Text = Users_UserName
        NoInv = Order_Rec.Shortcut1
        PayE = "Cash"
        dano = False
        NumInv.Text = ""
        Note.Text = ""
        SolH.Text = 0
        SolOther.Text = 0
        Send = False
        NumRec = 0
        RMoney10 = False
        LNumInv = ""
        SP.Checked = Users_Check(19)
        SDate.Value = Now.Date
        Audit.Checked = Not Order_Rec.Check(9)
        PayTime.Text = 0
        SSend.SelectedIndex = 0
        Discount.Text = 0
        If MR = True Then
            TSaleE2.Checked = Not (Order_Rec.Check(8))
            NumCode = ""
            SCode.Text = ""
            SName.Text = ""
            CoN = 0
            ContType.Text = ""
            ContractNo.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""
            TPayE.Text = Users_PartName
            CCode.Text = Order_Rec.CCode
            TPay.SelectedIndex = 5
            SMoney.Text = Order_Rec.Money
            TSale.SelectedIndex = Order_Rec.MethodOfPrice1
            CoD = ""
            ' A nonzero numeric Me.Tag presets the contract from Tag, AccessibleName and
            ' AccessibleDescription; otherwise CoUUID is cleared.
            If Val(Me.Tag) <> 0 Then
                ArNoInvContract.Text = Me.AccessibleDescription
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                CoN = Val(Me.Tag)
                ContractNo.Text = Me.AccessibleName
            Else
                CoUUID = ""
            End If
        End If
        ' Outside history mode only the row whose UUID matches is read; in history mode the whole
        ' history Stock_F table is read and its first row used.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        ' A found row overrides the defaults set above; SolM is kept in MSolM and shown in both
        ' SolM and LSolM.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0)("PayE").ToString
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0)("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0)("CCode").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0)("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0)("TSale").ToString, "E")
            TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0)("TPay").ToString, "E")
            PayTime.Text = DS.Tables("Stock_F").Rows(0)("PayTime").ToString
            SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0)("SSend").ToString)
            Discount.Text = DS.Tables("Stock_F").Rows(0)("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0)("Send").ToString
            ' Only the tenth character of RMoney counts. Example: "0000000001" gives True, and a
            ' value shorter than 10 characters gives False.
            If Mid(DS.Tables("Stock_F").Rows(0)("RMoney").ToString, 10, 1) = "1" Then
                RMoney10 = True
            Else
                RMoney10 = False
            End If
            ' TSaleE is read only when exactly two characters long. A second character of "1" or
            ' "0" sets TSaleE2, and anything else leaves the earlier value.
            If Len(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If
            End If
            Me.Text = Order_Rec.Shortcut2 & " / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' For a new invoice, numbering comes from Read_NumB_StockF using CodeInv, NoInv and
            ' Order_Rec's numbering settings.
            Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = Order_Rec.Shortcut2 & " / " & Users_UserName & " - " & LCommand(2)
        End If

        If OpenHistory = False Then
            ' A Stock_I row with Num = -7 and SDesc equal to this invoice's UUID records its
            ' contract. Its Note holds a database name and I_UUID the Stock_L key.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & Replace(UUID, "'", "''") & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0)("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString
                If DataName <> CoD Then
                    ' When the contract's database differs from DataName, Check_DatabaseName is
                    ' called before Stock_L is read. GeneralConnection back to DataName follows if
                    ' the names still differ.
                    Check_DatabaseName(CoD, True)
                End If
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & Replace(CoUUID, "'", "''") & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0)("Number").ToString
                ' The contract type is found by matching Stock_L's NoInv text in ArNoInvContract,
                ' and ContType follows the same index.
                ArNoInvContract.SelectedIndex = ArNoInvContract.FindString(DS.Tables("Stock_L").Rows(0)("NoInv").ToString)
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                ContType.Text = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
                If CoD <> DataName Then
                    GeneralConnection(DataName, False)
                End If
            End If
        End If
        DS.Clear()

        ' dano stays False while the controls above are filled and becomes True only once loading
        ' is done.
        dano = True
        ' Totals are recomputed for a fresh card, or for any card when Order_Rec.Check(0) is
        ' false.
        If MR = True Or Order_Rec.Check(0) = False Then
            Ref()
            SumNumbers(1, False)
        End If
        ' Check_For_Edit gets the record number, date and TPayE to set NewEdit. IsChanged is reset
        ' afterwards, so values set during loading are not counted as user changes.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Me.Tag, 10, False, TPayE.Text, True)
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to whether NumInv.Text is free for this record. It is True when no Stock_F row has
    ''' that number or the first row found is this record (NumRec), and False when another record
    ''' holds it. Numbers are scoped by CodeInv when Order_Rec.NumInv is empty, otherwise by NoInv.
    ''' Example: NumRec 15 with found Number 15 gives True, and found 12 gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Order_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F]" & " Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F]" & " Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf CDbl(DS.Tables("Stock_F").Rows(0)("Number").ToString) = NumRec Then
            Ok = True
        ElseIf CDbl(DS.Tables("Stock_F").Rows(0)("Number").ToString) <> NumRec Then
            Ok = False
        End If
        ' Only the rows are cleared, so the Stock_F table stays in DS for later queries.
        DS.Tables("Stock_F").Clear()
    End Sub
#End Region

End Class
