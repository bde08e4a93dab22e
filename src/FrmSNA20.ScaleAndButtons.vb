' Computes invoice totals and runs the scale and grid-editing buttons of this form. SumNumbers
' rebuilds the totals from the grid. With Index 1 it walks DG1 for quantity, weight, cost, tax and
' net amounts; otherwise it walks DG2 for two column sums and their difference. A dano flag blocks
' re-entry while it runs. CmdKg sends a two-byte command to SerialPort1, the DataReceived handler
' passes the reply to the UI thread through BeginInvoke, and Command_handler1 writes the weight
' into the current row and closes the port. The cut, paste, delete and refresh buttons change DG1
' and then call SumNumbers(1, False) so the totals follow the rows.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sam matters only in the DG2 branch, where True skips rows whose column 2 is empty.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        ' dano is cleared here and set back near the end, so a call made while another is running
        ' returns at once. Under On Error Resume Next a failing line does not stop the flag from
        ' being restored.
        If Not dano Then Exit Sub Else dano = False
        Dim STemp As Double
        If Index = 1 Then
            STemp = 0
            TotalToDis = 0
            TotalGift = 0
            ' MVAT.Text starts at 0 because the loop adds the tax of taxed rows straight into the
            ' text box.
            SolNet.Text = 0
            MVAT.Text = 0
            Total = 0
            SumNum = 0
            SumKg = 0
            MVAT_Gift = 0
            SumLines = 0
            TotalCost = 0
            IsNum = False
            If DG1.RowCount > 0 Then
                For I As Integer = 0 To DG1.RowCount - 1
                    ' Column 7 is summed only when Users_Check(11) is off. A nonzero sum later
                    ' turns SumNum into "qty / col7", e.g. 12 and 3 give "12 / 3".
                    If Not Users_Check(11) Then
                        STemp += Val(DG1.Item(7, I).Value)
                    End If
                    SumNum = Val(SumNum) + Val(DG1.Item(8, I).Value)
                    If Val(DG1.Item(8, I).Value) <> 0 Then
                        IsNum = True
                    End If
                    ' Weight and cost are the quantity times the per-unit values in columns 21 and
                    ' 22, e.g. 2.5 × 0.4 adds 1 to SumKg.
                    SumKg += Val(DG1.Item(8, I).Value) * Val(DG1.Item(21, I).Value)
                    TotalCost += Val(DG1.Item(8, I).Value) * Val(DG1.Item(22, I).Value)
                    ' A row with zero in column 11 counts as untaxed. Its column 13 tax goes to
                    ' MVAT_Gift instead of MVAT, and when column 23 is "G" its cost is also added
                    ' to TotalGift.
                    If (Val(DG1.Item(11, I).Value) = 0) And DG1.Item(23, I).Value = "G" Then TotalGift += Val(DG1.Item(8, I).Value) * Val(DG1.Item(22, I).Value)
                    If Val(DG1.Item(11, I).Value) = 0 Then
                        MVAT_Gift += Val(DG1.Item(13, I).Value)
                    Else
                        MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(13, I).Value)
                    End If
                    Total += Val(DG1.Item(14, I).Value)
                    ' Rows whose column 10 is -1 still count in Total but are left out of the base
                    ' that a positive Discount applies to.
                    If Val(DG1.Item(10, I).Value) <> -1 Then TotalToDis += Val(DG1.Item(14, I).Value)
                    If DG1.Item(2, I).Value <> "" Then SumLines += 1
                    DG1.Rows(I).HeaderCell.Value = "" & I + 1
                Next
                SumKg = Math.Round(SumKg, Users_Digits)
                Total = Math.Round(Total, Users_Digits)
                SumNum = Math.Round(Val(SumNum), Users_Digits)
                TotalGift = Math.Round(TotalGift, Users_Digits)
                TotalCost = Math.Round(TotalCost, Users_Digits)
                ' From here SumNum may hold a string instead of a number.
                If STemp <> 0 Then SumNum = SumNum & " / " & STemp
                ' A positive Discount is a percentage of TotalToDis placed in SolH. A negative one
                ' is a percentage of Total placed in SolOther, e.g. -5 on 200 gives 10. With
                ' Discount 0 neither box is written, so each keeps its earlier value.
                If Discount > 0 Then
                    SolH.Text = Math.Round(TotalToDis * Discount / 100, Users_Digits)
                ElseIf Discount < 0 Then
                    SolOther.Text = Math.Round(Total * Math.Abs(Discount) / 100, Users_Digits)
                End If
                ' When Check(37) is off, the summed row tax is scaled by the share of Total left
                ' after discounts, e.g. Total 100, tax 15 and SolH 10 give 13.5. Check(30) decides
                ' whether SolOther is part of that base. The Total <> 0 test keeps the division
                ' from running on a zero total.
                If Total <> 0 And Not POS_Rec.Check(37) And POS_Rec.Check(30) Then
                    MVAT.Text = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Total, Users_Digits)
                ElseIf Total <> 0 And Not POS_Rec.Check(37) And Not POS_Rec.Check(30) Then
                    MVAT.Text = Math.Round(((Total - Val(SolH.Text)) * Val(MVAT.Text)) / Total, Users_Digits)
                Else
                    MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                End If
                ' The three extra tax rates apply to a base chosen the same way as above, and
                ' their results are added into MVAT on the next step.
                If Not POS_Rec.Check(37) And POS_Rec.Check(30) Then
                    OMVAT1 = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * POS_Rec.TAX1), Users_Digits)
                    OMVAT2 = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * POS_Rec.TAX2), Users_Digits)
                    OMVAT3 = Math.Round(((Total - Val(SolH.Text) + Val(SolOther.Text)) * POS_Rec.TAX3), Users_Digits)
                ElseIf Not POS_Rec.Check(37) And Not POS_Rec.Check(30) Then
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
                ' With Check(35) off, both tax figures are zeroed after being computed, so the net
                ' amount carries no tax.
                If Not POS_Rec.Check(35) Then MVAT.Text = 0
                If Not POS_Rec.Check(35) Then MVAT_Gift = 0
                ' Net is Total plus tax, minus SolH, plus Pay. SolOther is added only when
                ' Check(30) is on, matching the choice of tax base.
                If POS_Rec.Check(30) Then
                    SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
                End If
            End If
            ' These are written even when DG1 has no rows, so the reset zeros are shown.
            SSumNum.Text = SumNum
            STotal.Text = Total
        Else
            Dim Qty As Double = 0
            ' A SolM of 0 becomes 1, so it can serve as a divisor and as the fallback factor for
            ' rows below.
            If SolM = 0 Then SolM = 1
            Maden = 0
            Daen = 0
            Betwen = 0
            If DG2.RowCount > 0 Then
                For I As Integer = 0 To DG2.RowCount - 1
                    If (Sam = True And DG2.Item(2, I).Value <> "") Or Sam = False Then
                        ' Rows with an empty column 7 or column 2, or with SMoney in column 7, use
                        ' SolM as their factor. Every other row uses its column 8 value.
                        If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney Then
                            Qty = SolM
                        Else
                            Qty = Val(DG2.Item(8, I).Value)
                        End If
                        ' Users_Check(33) sets the direction. When on, each row is multiplied by
                        ' its factor and the sum is divided by SolM, e.g. 50 at factor 2 with SolM
                        ' 4 gives 25. When off, each row is divided by its factor and the sum is
                        ' multiplied by SolM.
                        If Users_Check(33) Then
                            Maden += Val(DG2.Item(0, I).Value) * Qty
                            Daen += Val(DG2.Item(1, I).Value) * Qty
                        Else
                            Maden += Val(DG2.Item(0, I).Value) / Qty
                            Daen += Val(DG2.Item(1, I).Value) / Qty
                        End If
                    End If
                Next
                If Users_Check(33) Then
                    Maden = Math.Round(Maden / SolM, Users_Digits)
                    Daen = Math.Round(Daen / SolM, Users_Digits)
                Else
                    Maden = Math.Round(Maden * SolM, Users_Digits)
                    Daen = Math.Round(Daen * SolM, Users_Digits)
                End If
                Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
            End If
        End If
        ' dano is restored before Balance is computed. Balance reads SolNet.Text in both branches,
        ' so after a DG2 pass it reflects the last DG1 net.
        dano = True
        Balance = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
    End Sub
    ''' <summary>
    ''' A left click on an uploaded invoice that was not opened from history opens FrmSMA00, passing
    ''' the invoice identifiers through shared variables. In other cases a left click calls
    ''' Activation_FrmBL1 for the current row. A right click resends to history only when every
    ''' listed condition holds.
    ''' </summary>
    Private Sub CmdSearch_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CmdSearch.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Is_Upload And Not OpenHistory Then
                Dim FormT As New FrmSMA00
                tNoInv = NoInv
                tCodeInv = CodeInv
                T_UUID = UUID
                FormT.ShowDialog(Me)
                ' Payment values are copied back only when the dialog saved. Ref(1) and Add_To_DG0
                ' then show them again.
                If FormT.Is_Save Then
                    SolD = FormT.SolD
                    SolPay = FormT.SolPay
                    Payment = FormT.Payment
                    Ref(1)
                    Add_To_DG0()
                End If
            Else
                Activation_FrmBL1(2, "", "", "", DG1.CurrentRow.Index, 0)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            If Users_Check(32) And Is_Upload And UUID <> "" And HistoryVer And Not OpenHistory Then
                ReSend_Stock_H_To_History(UUID, CodeInv, NumInv.Text, NoInv, NoInvE)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Edits the column 16 note of the current row, up to 50 characters. Cancelling leaves the cell
    ''' unchanged.
    ''' </summary>
    Private Sub CmdNote_Click(sender As Object, e As System.EventArgs) Handles CmdNote.Click
        On Error Resume Next
        Dim FormT As New FrmKey
        FormT.Text1.MaxLength = 50
        FormT.Text1.Text = DG1.Item(16, DG1.CurrentRow.Index).Value
        If FormT.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DG1.Item(16, DG1.CurrentRow.Index).Value = FormT.Text1.Text
        End If
    End Sub
    ''' <summary>
    ''' Asks the scale for a reading. The port is reopened on Users_ScaleComPort, then each of the
    ''' first two comma-separated hex entries of Users_ScaleCommand is sent as one byte.
    ''' </summary>
    Private Sub CmdKg_Click(sender As Object, e As System.EventArgs) Handles CmdKg.Click
        Try
            If DG1.RowCount > 0 And Users_ScaleComPort <> "" And Users_ScaleCommand <> "" Then
                ' A reading is requested only when the current row has a value in column 2.
                If DG1.Item(2, DG1.CurrentRow.Index).Value <> "" Then
                    SerialPort1.Close()
                    SerialPort1.Dispose()
                    SerialPort1.PortName = Users_ScaleComPort
                    If Not SerialPort1.IsOpen Then SerialPort1.Open()
                    Dim Per() As String = Users_ScaleCommand.Split(",")
                    Dim Org As Integer
                    Org = Convert.ToInt32(Per(0), 16)
                    SerialPort1.Write(New Byte() {Org}, 0, 1)
                    Dim Org1 As Integer
                    Org1 = Convert.ToInt32(Per(1), 16)
                    SerialPort1.Write(New Byte() {Org1}, 0, 1)
                End If
            End If
        Catch ex As Exception
            ' On any error the message is shown and the port is closed. Focus returns to the
            ' barcode box in both cases.
            MessageBox.Show(ex.Message)
            SerialPort1.Close()
            SerialPort1.Dispose()
        End Try
        BBarCode.Focus()
    End Sub
    ''' <summary>
    ''' This runs on a serial-port thread, so the text is handed to Command_handler1 on the UI
    ''' thread instead of touching controls here.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        On Error Resume Next
        ' Read Data from serial Port    
        Dim response As String = SerialPort1.ReadExisting()
        BeginInvoke(New mydelegate(AddressOf Command_handler1), response)
    End Sub
    Private Sub Command_handler1(ByVal Command_String As String)
        On Error Resume Next
        ' An empty reply or a lone Chr(6) is ignored and the port stays open, so the weight can
        ' still arrive in a later event.
        If Command_String <> "" And Command_String <> Chr(6) Then
            ' Weight and unit are cut from the reply at configured 1-based positions. The second
            ' Mid$ argument is a length.
            Dim W As Double = Val(Mid$(Command_String, Users_ScalePF1, Users_ScalePT1))
            Dim UnitWeg As String = Mid$(Command_String, Users_ScaleWF1, Users_ScaleWL1).Trim.ToUpper
            Text1.Text = W
            ' The weight goes into column 8 when Users_Check(11) is on, otherwise into column 7.
            If Users_Check(11) Then
                LastCol = 8
            Else
                LastCol = 7
            End If
            ' A gram reading into a kilogram row is divided by 1000, and a kilogram reading into a
            ' gram row is multiplied by 1000, rounded to 3 places, e.g. 1250 G becomes 1.25. The
            ' row unit is matched against both listed spellings.
            If UnitWeg = "G" And (DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "KG" Or DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "كغ") Then
                Text1.Text = Math.Round(Val(Text1.Text) / 1000, 3)
            ElseIf UnitWeg = "KG" And (DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "G" Or DG1.Item(9, DG1.CurrentRow.Index).Value.ToString.ToUpper = "غرام") Then
                Text1.Text = Math.Round(Val(Text1.Text) * 1000, 3)
            End If
            ' A negative weight is rejected, with the cell's current value put back, unless
            ' Check(24) or Users_CheckL(0) allows it.
            If POS_Rec.Check(24) = False And Val(Text1.Text) < 0 And Not Users_CheckL(0) Then
                MsgBox(LMessage(156), MsgBoxStyle.Exclamation, STitle)
                Text1.Text = Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)
            End If
            ' The old value is kept so that a failed quantity check for CodeInv 7 can restore it.
            Dim STemp As Double = Val(DG1.Item(LastCol, DG1.CurrentRow.Index).Value)
            DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Val(Text1.Text)
            Sum_Qty(LastCol, DG1.CurrentRow.Index)
            If POS_Rec.Check(15) = False And CodeInv = 7 And DG1.Item(23, DG1.CurrentRow.Index).Value <> "X" Then
                If Check_Qty(LastCol, DG1.CurrentRow.Index) Then
                    DG1.Item(LastCol, DG1.CurrentRow.Index).Value = STemp
                    Sum_Qty(LastCol, DG1.CurrentRow.Index)
                End If
            ElseIf POS_Rec.Check(23) = True And CodeInv = 8 Then
                If Check_Qty(LastCol, DG1.CurrentRow.Index) Then
                    DG1.Item(LastCol, DG1.CurrentRow.Index).Value = Val(Text1.Text)
                    Sum_Qty(LastCol, DG1.CurrentRow.Index)
                End If
            End If
            ' The port is closed after each handled reading, so CmdKg reopens it for the next one.
            SerialPort1.Close()
            SerialPort1.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Inserts a blank row below the current row, or at index 0 when the grid is empty, and moves
    ''' the cursor into it.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub
    Private Sub CmdCopy_Click(sender As Object, e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S1(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(sender As Object, e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when the helper reports that the grid changed.
        Dim Kind As Boolean = Cmd_Cut_S1(DG1, SDate)
        If Kind Then SumNumbers(1, False)
    End Sub
    Private Sub CmdPast_Click(sender As Object, e As System.EventArgs) Handles CmdPast.Click
        Dim Kind As Boolean = Cmd_Past_S1(DG1, True)
        If Kind Then SumNumbers(1, False)
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' The current row is removed only after the user confirms.
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            DG1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches forward from the cell right of the current one, matching a substring of the
    ''' displayed text in visible columns. J is set to 0 after the first row so later rows start
    ''' from their first column. The search does not wrap back to earlier rows, and SFind keeps the
    ''' last term as the next default.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            Dim J As Integer = DG1.CurrentCell.ColumnIndex + 1
            For I As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For J = J To DG1.ColumnCount - 1
                    If DG1.Columns(J).Visible Then
                        Ok = InStr(DG1.Rows(I).Cells(J).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(I).Cells(J)
                            DG1.Rows(I).Cells(J).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                J = 0
                ' DoEvents keeps the window responsive during long scans.
                Application.DoEvents()
            Next
        End If
    End Sub
    ''' <summary>
    ''' FrmFixedA edits the copy in Temp_POS_Rec, which is taken back only when PassGo is set after
    ''' the dialog closes.
    ''' </summary>
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Temp_POS_Rec = POS_Rec
        FrmFixedA.Tag = "C"
        T_NumRec = 8
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            POS_Rec = Temp_POS_Rec
            ' Each field layout is stored in ACC_T under Num 123 plus its index: NumDoc holds
            ' width*serial and Note holds text|other text. Single quotes are doubled to fit the
            ' SQL literal. The loop ends at Count - 2, so the last entry is not written.
            For I As Integer = 0 To POS_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & POS_Rec.ItemsWidth(I) & "*" & POS_Rec.ItemsSerial(I) & "', [Note] = '" & Replace(POS_Rec.ItemsText(I), "'", "''") & "|" & Replace(POS_Rec.OItemsText(I), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & I + 123 & " And [NumK] = " & POS_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' Fields are reloaded and the grid resized before the cursor is placed back in the
            ' first row.
            Get_Fields()
            DG_Size(1)
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub
    Private Sub CmdRef_Click(sender As Object, e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' The ascending sort on column 3 is meant to gather rows with an empty column 3 at the
        ' top. The loop then removes row 0 until a filled row appears, after which 50 blank rows
        ' are added and the totals recomputed.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        Dim I As Integer
        For I = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount += 50
        SumNumbers(1, False)
    End Sub
    ''' <summary>
    ''' Opens FrmANA02 to pick a customer, passing the current name and Users_CCustomer through
    ''' shared variables. After a save, the customer is reread from ACC_A by code and its name,
    ''' TSale, Discount and any KindR are copied into the form.
    ''' </summary>
    Private Sub CmdACCA_Click(sender As Object, e As EventArgs) Handles CmdACCA.Click
        On Error Resume Next
        Dim FormT As New FrmANA02
        tColor = SName.Text
        FormT.Tag = 1
        tCodeR = Users_CCustomer
        T_UUID = ""
        Is_Save(4) = False
        New_Edit(4) = True
        FormT.ShowDialog(Me)
        If Is_Save(4) Then
            SCode = FormT.SCode.Text
            SName.Text = FormT.SName.Text
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
            Label5.Text = TInvoices04(4) & " : "
            Label5.Tag = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
                ' This Discount feeds the next SumNumbers pass, where its sign decides which
                ' discount box is filled.
                Discount = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                If DS.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                ' Rased and SRased go into the tooltip only when Users_EmpChk(56) is on. Otherwise
                ' the tag stays empty.
                If Users_EmpChk(56) Then Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
                Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
            End If
            ' The table is cleared so the next read into DS starts from no rows.
            DS.Tables("ACC_A").Clear()
            ToolTip1.SetToolTip(Label5, Label5.Tag)
        End If
    End Sub
End Class
