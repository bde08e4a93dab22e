' Keeps the sales grid's totals and the entry grid's debit and credit balances up to date, reads
' weights from a serial scale into the current line, and handles the editing, search, field-layout
' and customer-pick buttons. Editing buttons that change DG1 (cut, paste, delete, refresh) finish
' by calling SumNumbers(1, False), which refills the shared totals and tax fields that other code
' in the class reads. The scale path runs in a fixed order: CmdKg opens the port and sends the
' command, DataReceived hands the reply to Command_handler1 on the UI thread, and that handler
' closes the port again, so every weighing needs a new button press.
Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 totals DG1 into the sale, tax, discount and net fields; any other Index totals DG2
    ''' debits and credits. Sam matters only for DG2: when True, rows with an empty column 2 are
    ''' skipped.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        On Error Resume Next
        Dim forin As Integer, Num As Double
        If dano = False Then Exit Sub
        dano = False
        If Index = 1 Then
            Num = 0
            ' Every accumulator is cleared first, so an empty grid ends with zero totals. SolH and
            ' SolOther are not cleared here.
            TotalToDis = 0 : TotalGift = 0 : SolNet.Text = 0 : MVAT.Text = 0 : Total = 0 : SumNum = 0 : SumKg = 0 : MVAT_Gift = 0 : SumLines = 0 : TotalCost = 0 : IsNum = False
            If DG1.RowCount > 0 Then
                For forin = 0 To DG1.RowCount - 1
                    If Users_Check(11) = 0 Then Num = Num + Val(DG1.Item(7, forin).Value)
                    SumNum = Val(SumNum) + Val(DG1.Item(8, forin).Value)
                    If Val(DG1.Item(8, forin).Value) <> 0 Then IsNum = True
                    ' Weight and cost are quantity (column 8) times the per-unit values in columns
                    ' 21 and 22.
                    SumKg = SumKg + (Val(DG1.Item(8, forin).Value) * Val(DG1.Item(21, forin).Value))
                    TotalCost = TotalCost + (Val(DG1.Item(8, forin).Value) * Val(DG1.Item(22, forin).Value))
                    ' A row with zero in column 11 and "G" in column 23 counts as a gift, and its
                    ' cost goes to TotalGift.
                    If Val(DG1.Item(11, forin).Value) = 0 And DG1.Item(23, forin).Value = "G" Then TotalGift += Val(DG1.Item(8, forin).Value) * Val(DG1.Item(22, forin).Value)   ' TempCost
                    ' Column 13 tax from gift-priced rows goes to MVAT_Gift; tax from the other
                    ' rows builds up as a running sum in MVAT.Text.
                    If Val(DG1.Item(11, forin).Value) = 0 Then MVAT_Gift += Val(DG1.Item(13, forin).Value) Else MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, forin).Value)
                    Total = Total + Val(DG1.Item(14, forin).Value)
                    ' Rows marked -1 in column 10 stay in Total but are left out of the discount
                    ' base.
                    If Val(DG1.Item(10, forin).Value) <> -1 Then TotalToDis += Val(DG1.Item(14, forin).Value)
                    If DG1.Item(2, forin).Value <> "" Then SumLines += 1
                    DG1.Rows(forin).HeaderCell.Value = (forin + 1).ToString
                Next
                SumKg = Math.Round(SumKg, Users_Digits)
                Total = Math.Round(Total, Users_Digits)
                SumNum = Math.Round(Val(SumNum), Users_Digits)
                TotalGift = Math.Round(TotalGift, Users_Digits)
                TotalCost = Math.Round(TotalCost, Users_Digits)
                ' SumNum becomes text here, for example "12 / 3" when column 8 sums to 12 and
                ' column 7 to 3.
                If Num <> 0 Then SumNum = SumNum & " / " & Num
                ' A positive Discount is a percent off TotalToDis, for example 10 on 200 gives
                ' SolH 20. A negative one is a percent of Total added as SolOther. Zero leaves
                ' both boxes unchanged.
                If Discount > 0 Then
                    SolH.Text = Math.Round((TotalToDis * Discount) / 100, Users_Digits)
                ElseIf Discount < 0 Then
                    SolOther.Text = Math.Round((Total * Math.Abs(Discount)) / 100, Users_Digits)
                End If
                ' Row tax is scaled to the discounted base, for example Total 200, SolH 20, tax 30
                ' gives 30 × 180 / 200 = 27. Check(30) decides whether SolOther joins the base,
                ' and the Total <> 0 test prevents a division by zero.
                If Total <> 0 And POS_Rec.Check(37) = 0 And POS_Rec.Check(30) = True Then
                    MVAT.Text = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Total, Users_Digits)
                ElseIf Total <> 0 And POS_Rec.Check(37) = 0 And POS_Rec.Check(30) = False Then
                    MVAT.Text = Math.Round(((Total - Val(SolH.Text)) * Val(MVAT.Text)) / Total, Users_Digits)
                Else
                    MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                End If
                If POS_Rec.Check(37) = 0 And POS_Rec.Check(30) = True Then
                    OMVAT1 = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * POS_Rec.TAX1), Users_Digits)
                    OMVAT2 = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * POS_Rec.TAX2), Users_Digits)
                    OMVAT3 = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * POS_Rec.TAX3), Users_Digits)
                ElseIf POS_Rec.Check(37) = 0 And POS_Rec.Check(30) = False Then
                    OMVAT1 = Math.Round(((Total - Val(SolH.Text)) * POS_Rec.TAX1), Users_Digits)
                    OMVAT2 = Math.Round(((Total - Val(SolH.Text)) * POS_Rec.TAX2), Users_Digits)
                    OMVAT3 = Math.Round(((Total - Val(SolH.Text)) * POS_Rec.TAX3), Users_Digits)
                Else
                    OMVAT1 = Math.Round((Total * POS_Rec.TAX1), Users_Digits)
                    OMVAT2 = Math.Round((Total * POS_Rec.TAX2), Users_Digits)
                    OMVAT3 = Math.Round((Total * POS_Rec.TAX3), Users_Digits)
                End If
                MVAT.Text = Math.Round(Val(MVAT.Text) + OMVAT1 + OMVAT2 + OMVAT3, Users_Digits)
                MVAT_Gift = Math.Round(MVAT_Gift, Users_Digits)
                ' When Check(35) is 0, no tax of either kind is charged.
                If POS_Rec.Check(35) = 0 Then MVAT.Text = 0
                If POS_Rec.Check(35) = 0 Then MVAT_Gift = 0
                ' Net = Total + tax − discount + Pay, plus SolOther only when Check(30) is True,
                ' matching the tax base above.
                If POS_Rec.Check(30) = True Then
                    SolNet.Text = Math.Round((Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay)), Users_Digits)
                Else
                    SolNet.Text = Math.Round((Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay)), Users_Digits)
                End If
            End If
            SSumNum.Text = SumNum
            STotal.Text = Total
        Else
            Dim Sle As Double = 0
            ' A zero SolM is replaced with 1 so the divisions below can't divide by zero.
            If SolM = 0 Then SolM = 1
            Maden = 0 : Daen = 0 : Betwen = 0
            If DG2.RowCount > 0 Then
                For forin = 0 To DG2.RowCount - 1
                    ' And binds tighter than Or: a row counts when Sam is False, or when its
                    ' column 2 is filled.
                    If Sam = True And DG2.Item(2, forin).Value <> "" Or Sam = False Then
                        ' Rows with no currency, no column 2 text, or the local currency SMoney
                        ' use SolM as their rate. Other rows use their own rate in column 8.
                        If DG2.Item(7, forin).Value = "" Or DG2.Item(2, forin).Value = "" Or DG2.Item(7, forin).Value = SMoney Then
                            Sle = SolM
                        Else
                            Sle = Val(DG2.Item(8, forin).Value)
                        End If
                        ' Users_Check(33) sets the rate direction. In multiply mode, amount 100 at
                        ' rate 2 with SolM 4 gives 100 × 2 / 4 = 50. The other mode divides by the
                        ' rate and then multiplies by SolM.
                        If Users_Check(33) = True Then
                            Maden += Val(DG2.Item(0, forin).Value) * Sle
                            Daen += Val(DG2.Item(1, forin).Value) * Sle
                        Else
                            Maden += Val(DG2.Item(0, forin).Value) / Sle
                            Daen += Val(DG2.Item(1, forin).Value) / Sle
                        End If
                    End If
                Next
                If Users_Check(33) = True Then
                    Maden = Math.Round(Maden / SolM, Users_Digits)
                    Daen = Math.Round(Daen / SolM, Users_Digits)
                Else
                    Maden = Math.Round(Maden * SolM, Users_Digits)
                    Daen = Math.Round(Daen * SolM, Users_Digits)
                End If
                Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
            End If
        End If
        dano = True
        ' Balance always uses SolNet, so after a DG2 sum it reflects the last DG1 total.
        Balance = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
    End Sub

    Private Sub CmdSearch_Click(sender As Object, e As EventArgs) Handles CmdSearch.Click
        Call Activation_FrmBL1(2, "", "", "", DG1.CurrentRow.Index, 0)
    End Sub

    Private Sub CmdNote_Click(sender As Object, e As EventArgs) Handles CmdNote.Click
        On Error Resume Next
        ' The note in column 16 is edited in a 50-character key dialog and written back only on
        ' OK.
        With New FrmKey
            .Text1.MaxLength = 50
            .Text1.Text = DG1.Item(16, DG1.CurrentRow.Index).Value
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1.Item(16, DG1.CurrentRow.Index).Value = .Text1.Text
            End If
        End With
    End Sub

    Private Sub CmdKg_Click(sender As Object, e As EventArgs) Handles CmdKg.Click
        Try
            ' The scale is used only when a port and a command are configured and the current row
            ' has column 2 text.
            If DG1.RowCount > 0 And Users_ScaleComPort <> "" And Users_ScaleCommand <> "" Then
                If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then
                    ' The port is closed and disposed before its name is set, so each press
                    ' reopens it with the currently configured port.
                    SerialPort1.Close()
                    SerialPort1.Dispose()
                    SerialPort1.PortName = Users_ScaleComPort
                    If SerialPort1.IsOpen = False Then SerialPort1.Open()
                    ' The command is two hex byte values separated by a comma; for example "1B,70"
                    ' sends bytes 27 and 112. Fewer than two values throws an error, which the
                    ' Catch reports before closing the port.
                    Dim Veraa() As String = Users_ScaleCommand.Split(","c)
                    Dim Acss As Integer = Convert.ToInt32(Veraa(0), 16)
                    SerialPort1.Write(New Byte() {Acss}, 0, 1)
                    Acss = Convert.ToInt32(Veraa(1), 16)
                    SerialPort1.Write(New Byte() {Acss}, 0, 1)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            SerialPort1.Close()
            SerialPort1.Dispose()
        End Try
        BBarCode.Focus()
    End Sub

    Private Sub SerialPort1_DataReceived(sender As Object, e As IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        On Error Resume Next
        Dim x As String = SerialPort1.ReadExisting()
        ' DataReceived runs on a worker thread, so BeginInvoke queues the text to the UI thread.
        ' Each ReadExisting chunk is parsed on its own.
        Me.BeginInvoke(New mydelegate(AddressOf Command_handler1), New Object() {x})
    End Sub

    Private Sub Command_handler1(ByVal Command_String As String)
        On Error Resume Next
        Dim N As Double, B As String
        ' An empty reply or an ACK byte (Chr(6)) is ignored, and the port stays open.
        If Command_String = "" Or Command_String = Chr(6) Then Exit Sub
        ' The weight and the unit are cut from configured 1-based positions of the reply.
        N = Val(Mid(Command_String, Users_ScalePF1, Users_ScalePT1))
        B = Mid(Command_String, Users_ScaleWF1, Users_ScaleWL1).Trim.ToUpper
        Text1.Text = N
        ' The weight goes to column 8 or column 7, depending on Users_Check(11).
        If Users_Check(11) = True Then LastCol = 8 Else LastCol = 7
        ' The unit is converted to the row's unit in column 9, for example 1250 G becomes 1.25 for
        ' a KG row, and 1.25 KG becomes 1250 for a G row.
        If B = "G" And (DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "KG" Or DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "كغ") Then
            Text1.Text = Math.Round(Val(Text1.Text) / 1000, 3)
        ElseIf B = "KG" And (DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "G" Or DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "غرام") Then
            Text1.Text = Math.Round(Val(Text1.Text) * 1000, 3)
        End If
        ' A negative weight is refused with a message when all three flags allow it, and the
        ' cell's old value is restored.
        If POS_Rec.Check(24) = False And Val(Text1.Text) < 0 And Users_CheckL(0) = False Then
            MsgBox(LMessage(156), MsgBoxStyle.Exclamation, STitle)
            Text1.Text = Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)
        End If
        ' Vera keeps the old quantity so a failed stock check can put it back.
        Dim Vera As Double = Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)
        DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Val(Text1.Text)
        Call Sum_Qty(LastCol, DG1.CurrentRow.Index)
        ' For CodeInv 7, when Check_Qty returns True the old quantity is restored and sums are
        ' redone. Rows typed "X" and Check(15) skip this check.
        If POS_Rec.Check(15) = False And CodeInv = 7 And DG1.Item(23, DG1.CurrentRow.Index).Value <> "X" Then
            If Check_Qty(LastCol, DG1.CurrentRow.Index) = True Then
                DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Vera
                Call Sum_Qty(LastCol, DG1.CurrentRow.Index)
            End If
        ElseIf POS_Rec.Check(23) = True And CodeInv = 8 Then
            If Check_Qty(LastCol, DG1.CurrentRow.Index) = True Then
                DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Val(Text1.Text)
                Call Sum_Qty(LastCol, DG1.CurrentRow.Index)
            End If
        End If
        ' The port is closed after each reading, so the next weighing needs CmdKg again.
        SerialPort1.Close()
        SerialPort1.Dispose()
    End Sub

    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' An empty grid gets its first row. Otherwise a row is inserted below the current one and
        ' the cursor moves to it in the same column.
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_S1(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when the cut helper reports success.
        If Cmd_Cut_S1(DG1, SDate) = True Then SumNumbers(1, False)
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_S1(DG1, True) = True Then SumNumbers(1, False)
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            DG1.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        Dim forin As Integer, Col As Integer
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' The search starts one column right of the current cell, and Col resets to 0 for each
        ' later row. Hidden columns are skipped, a match anywhere in the formatted text counts,
        ' and the search stops at the last row without wrapping.
        Col = DG1.CurrentCell.ColumnIndex + 1
        For forin = DG1.CurrentRow.Index To DG1.RowCount - 1
            For Col = Col To DG1.ColumnCount - 1
                If DG1.Columns(Col).Visible = False Then Continue For
                Ok = InStr(DG1.Rows(forin).Cells(Col).FormattedValue, SFind)
                If Ok = True Then
                    DG1.CurrentCell = DG1.Rows(forin).Cells(Col)
                    DG1.Rows(forin).Cells(Col).Selected = True
                    DG1.Focus() : Exit Sub
                End If
            Next
            Col = 0
            ' DoEvents keeps the form responsive while long grids are searched.
            Application.DoEvents()
        Next
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Dim forin As Integer
        ' The field dialog edits Temp_POS_Rec. POS_Rec takes the result only when the dialog sets
        ' PassGo.
        Temp_POS_Rec = POS_Rec
        FrmFixedE.Tag = "C" : T_NumRec = 108
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            POS_Rec = Temp_POS_Rec
            ' Each field except the last is stored in the ACC_T row whose Num is its index plus
            ' 123, keyed by record number and CodeInv. NumDoc is "width*serial" and Note is "old
            ' text|text", with single quotes doubled.
            For forin = 0 To POS_Rec.ItemsSerial.Count - 2
                Call UpDateData("ACC_T", "[NumDoc] = '" & POS_Rec.ItemsWidth(forin) & "*" & POS_Rec.ItemsSerial(forin) & "', [Note] = '" & Replace(POS_Rec.OItemsText(forin), "'", "''") & "|" & Replace(POS_Rec.ItemsText(forin), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & forin + 123 & " And [NumK] = " & POS_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' The grid is rebuilt for the new layout and the cursor goes to the first row, in the
            ' column CCell picks.
            Call Get_Fields() : Call DG_Size(1)
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim forin As Integer
        ' After an ascending sort on column 3, blank rows come first. Removing row 0 until a
        ' filled one appears drops them, and then 50 empty rows are appended.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For forin = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount += 50 : Call SumNumbers(1, False)
    End Sub

    Private Sub CmdACCA_Click(sender As Object, e As EventArgs) Handles CmdACCA.Click
        On Error Resume Next
        Dim FrmAN02 As FrmANE02
        Dim r3 As String
        FrmAN02 = New FrmANE02
        ' Shared globals are set before the account dialog opens. Is_Save(4) starts False, so the
        ' code below runs only if the dialog saves.
        tColor = SName.Text : FrmAN02.Tag = 1 : tCodeR = Users_CCustomer : T_UUID = "" : Is_Save(4) = False : New_Edit(4) = True
        FrmAN02.ShowDialog(Me)
        If Is_Save(4) = True Then
            SCode = FrmAN02.SCode.Text
            SName.Text = FrmAN02.SName.Text
            ' The chosen account is reread by code, with quotes doubled, to fill the name, sale
            ' type, discount and sales rep.
            r3 = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'" : Call Read_To_DataSet(r3, "ACC_A", DS)
            Label5.Text = TInvoices04(4) & " : "
            Label5.Tag = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSaleE").ToString
                ' The new Discount takes effect on the next SumNumbers call.
                Discount = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                ' Balance text is put in Label5's tag, and shown as its tooltip, only when
                ' Users_EmpChk(56) allows it.
                If Users_EmpChk(56) = True Then Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
                Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
            End If
            DS.Tables("ACC_A").Clear() : ToolTip1.SetToolTip(Label5, Label5.Tag)
        End If
    End Sub
End Class
