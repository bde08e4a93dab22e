' Handles the barcode box of this invoice form and the two account fields. The checked option
' decides what a scanned value does. Option0 loads a saved record through Read_TSaleE. Option1,
' Option2 and Option3 look up an item by serial or scale barcode, by item code, or by line serial,
' and pass the match to Add_To_DG1. F4 and F5 on SName and Customer open a picker or a detail
' dialog and refill the account labels. Every lookup reuses the shared DataSet DS and clears it or
' its table afterwards, and the form-level SCode, CCode and Discount carry the chosen accounts
' forward.
Imports System.Drawing.Printing
Imports ACCOUNT.MdlConnection

Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the record whose NumInv equals the scanned text into the form: header fields, both
    ''' accounts, the line grid DG1 and a copy of it in OldDG. It loads only when no Stock_F row
    ''' already carries that text in TSaleE. If one does, the message LMessage(160) is shown and
    ''' nothing is loaded.
    ''' </summary>
    Private Sub Read_TSaleE()
        ' Every later statement runs under Resume Next, so a failing conversion or lookup skips
        ' just that statement and the load carries on with the remaining fields.
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [TSaleE] = '" & Replace(BBarCode.Text, "'", "''") & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            ' The record must also match CodeInv = 7 and NCustomer = 2. Only the first matching
            ' row is used.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & Replace(BBarCode.Text, "'", "''") & "' And [CodeInv] = 7 And [NCustomer] = 2", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                TSaleE.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
                SCode = DS.Tables("Stock_F").Rows(0)("Code").ToString
                ' The SName account's Identity and Rased/SRased tooltip are refreshed only when
                ' Users_EmpChk(56) allows. Otherwise Label5 keeps whatever it showed before.
                If Users_EmpChk(56) Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                    ' The label and tag are reset before the lookup, so a missing ACC_A row leaves
                    ' the bare caption and an empty tooltip instead of a stale account's data.
                    Label5.Text = TInvoices04(4) & " : "
                    Label5.Tag = ""
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        Label5.Tag = DS.Tables("ACC_A").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0)("SRased").ToString
                        Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0)("Identity").ToString
                    End If
                    ToolTip1.SetToolTip(Label5, Label5.Tag)
                End If
                Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
                CCode = DS.Tables("Stock_F").Rows(0)("CCode").ToString
                ' The customer is looked up only when the record has a CCode, so a record without
                ' one leaves the customer labels and balance as they were.
                If Not CCode = "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        ' The mobile field takes the first non-blank of Phone3, Phone1, Phone2, in
                        ' that order. If all three are blank, CustomerMobile keeps its earlier
                        ' text.
                        If Not DS.Tables("ACC_B").Rows(0)("Phone3").ToString = "" Then
                            CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                        Else
                            If Not DS.Tables("ACC_B").Rows(0)("Phone1").ToString = "" Then
                                CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString

                            Else
                                If Not DS.Tables("ACC_B").Rows(0)("Phone2").ToString = "" Then
                                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
                                End If
                            End If
                        End If
                        CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                        Label8.Tag = ""
                        ' The Rased/SRased tooltip needs Users_EmpChk(76). Label8's Identity text
                        ' is set either way.
                        If Users_EmpChk(76) Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                        Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                        ToolTip1.SetToolTip(Label8, Label8.Tag)
                    End If
                End If
                SMoney = DS.Tables("Stock_F").Rows(0)("Money").ToString
                SolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                ' The same SolM value goes to the variable SolM, to MSolM and to the LSolM label.
                MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                TSale.Text = DS.Tables("Stock_F").Rows(0)("TSale").ToString
                TPay = DS.Tables("Stock_F").Rows(0)("TPay").ToString
                ' The stored value is converted implicitly to an index, and a value out of the
                ' list's range fails and is skipped under Resume Next.
                NumCode.SelectedIndex = DS.Tables("Stock_F").Rows(0)("NumCode").ToString
                Discount = DS.Tables("Stock_F").Rows(0)("Discount").ToString
                SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString
                SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
                SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString
                Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
                ' Checked is assigned from the field's text, so it needs a value that converts to
                ' Boolean, such as "True" or "False".
                SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
                Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString

                ' After a load the form switches to Option1, so later scans add items by barcode.
                ' Option0 is hidden and the loaded number stays shown in TSaleE.
                Option1.Checked = True
                Option0.Visible = False
                TSaleE.Visible = True
                With DG1
                    Dim j, i As Integer

                    ' Removes the first row once for each existing row, which empties DG1. The
                    ' refill below relies on this, because it writes row i straight after growing
                    ' RowCount.
                    For j = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next
                    ' Users_Check(11) picks the line source, Stock_G0 or Stock_G1. Either way the
                    ' rows land in the DS table "Stock_G". They are joined on the record's UUID,
                    ' skip TypeE 'X' and keep Num order.
                    If Users_Check(11) Then
                        Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & Replace(DS.Tables("Stock_F").Rows(0)("UUID").ToString, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & Replace(DS.Tables("Stock_F").Rows(0)("UUID").ToString, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                    For i = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        .RowCount = .RowCount + 1
                        .Item(0, i).Value = DS.Tables("Stock_G").Rows(i)("Stock").ToString
                        .Item(1, i).Value = DS.Tables("Stock_G").Rows(i)("SGroup").ToString
                        .Item(2, i).Value = DS.Tables("Stock_G").Rows(i)("Code").ToString
                        .Item(3, i).Value = DS.Tables("Stock_G").Rows(i)("Name").ToString
                        .Item(4, i).Value = DS.Tables("Stock_G").Rows(i)("BarCode").ToString
                        .Item(5, i).Value = DS.Tables("Stock_G").Rows(i)("Mensure").ToString
                        .Item(6, i).Value = DS.Tables("Stock_G").Rows(i)("Color").ToString
                        ' With Users_Check(11) the whole serial goes to column 7 and column 24 is
                        ' left untouched.
                        If Users_Check(11) Then
                            .Item(7, i).Value = DS.Tables("Stock_G").Rows(i)("Serial").ToString
                        Else
                            ' Column 7 gets the serial text before the first "*", column 24 up to
                            ' 30 characters after it. Mid is 1-based and IndexOf 0-based, so for
                            ' "AB12*XY" IndexOf is 4, Mid(s, 1, 4) gives "AB12" and Mid(s, 6, 30)
                            ' gives "XY". Without a "*" column 7 gets the whole serial and column
                            ' 24 is left blank.
                            If DS.Tables("Stock_G").Rows(i)("Serial").ToString.IndexOf("*") = -1 Then
                                .Item(7, i).Value = DS.Tables("Stock_G").Rows(i)("Serial").ToString
                            Else
                                .Item(7, i).Value = Mid(DS.Tables("Stock_G").Rows(i)("Serial").ToString, 1, DS.Tables("Stock_G").Rows(i)("Serial").ToString.IndexOf("*"))
                                .Item(24, i).Value = Mid(DS.Tables("Stock_G").Rows(i)("Serial").ToString, DS.Tables("Stock_G").Rows(i)("Serial").ToString.IndexOf("*") + 2, 30)
                            End If
                        End If
                        .Item(8, i).Value = DS.Tables("Stock_G").Rows(i)("Qty").ToString
                        .Item(9, i).Value = DS.Tables("Stock_G").Rows(i)("Type").ToString
                        .Item(10, i).Value = DS.Tables("Stock_G").Rows(i)("Discount").ToString
                        .Item(11, i).Value = DS.Tables("Stock_G").Rows(i)("UPrice").ToString
                        .Item(12, i).Value = DS.Tables("Stock_G").Rows(i)("VAT").ToString
                        .Item(13, i).Value = DS.Tables("Stock_G").Rows(i)("TVAT").ToString
                        ' Column 14 is the line total without VAT, rounded to Users_Digits places.
                        ' For example, Total 115 and TVAT 15 give 100.
                        .Item(14, i).Value = Math.Round(CDbl(DS.Tables("Stock_G").Rows(i)("Total").ToString) - CDbl(DS.Tables("Stock_G").Rows(i)("TVAT").ToString), Users_Digits)
                        .Item(15, i).Value = DS.Tables("Stock_G").Rows(i)("Total").ToString
                        .Item(16, i).Value = DS.Tables("Stock_G").Rows(i)("Note").ToString
                        ' Both dates are shown as yyyy/MM/dd. A value that CDate cannot read
                        ' leaves that cell unset, because the error is skipped.
                        .Item(17, i).Value = Format(CDate(DS.Tables("Stock_G").Rows(i)("Date1").ToString), "yyyy/MM/dd")
                        .Item(18, i).Value = Format(CDate(DS.Tables("Stock_G").Rows(i)("Date2").ToString), "yyyy/MM/dd")
                        ' Column 19 takes the QtyNow field whose Type1/Type2/Type3 equals the
                        ' line's Type in column 9, rounded to 3 places. For example, Type equal to
                        ' Type2 with QtyNow2 "4.12345" gives 4.123. With no match the cell is left
                        ' unset.
                        If DS.Tables("Stock_G").Rows(i)("Type1").ToString = .Item(9, i).Value Then
                            .Item(19, i).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(i)("QtyNow1").ToString), 3)
                        ElseIf DS.Tables("Stock_G").Rows(i)("Type2").ToString = .Item(9, i).Value Then
                            .Item(19, i).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(i)("QtyNow2").ToString), 3)
                        ElseIf DS.Tables("Stock_G").Rows(i)("Type3").ToString = .Item(9, i).Value Then
                            .Item(19, i).Value = Math.Round(Val(DS.Tables("Stock_G").Rows(i)("QtyNow3").ToString), 3)
                        End If
                        .Item(20, i).Value = Read_NameE(.Item(2, i).Value, .Item(9, i).Value)
                        .Item(22, i).Value = DS.Tables("Stock_G").Rows(i)("SolRet").ToString
                        .Item(23, i).Value = DS.Tables("Stock_G").Rows(i)("TypeE").ToString
                        ' Every loaded line gets the same form-level tKg value in column 21.
                        .Item(21, i).Value = tKg
                    Next
                End With

                ' OldDG is emptied the same way and then gets a full copy of every DG1 row whose
                ' code column 2 is non-blank, column by column. It keeps the lines as they were
                ' loaded.
                With OldDG
                    Dim j, dg1r As Integer

                    For j = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next
                    For dg1r = 0 To DG1.RowCount - 1
                        If Not DG1.Item(2, dg1r).Value = "" Then
                            .RowCount = .RowCount + 1
                            For j = 0 To DG1.ColumnCount - 1
                                .Item(j, .RowCount - 1).Value = DG1.Item(j, dg1r).Value
                            Next
                        End If
                    Next
                End With
                ' Runs only after DG1 and OldDG are both filled.
                SumNumbers(1, False)
            End If
        Else
            MsgBox(LMessage(160), MsgBoxStyle.Exclamation, STitle)
        End If
        ' Runs on every path, found or not. All DS tables are emptied, and the box is cleared and
        ' refocused for the next scan.
        DS.Clear()
        BBarCode.Text = ""
        BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Only reacts when Users_Check(23) is False. The lookup then fires on every change of the
    ''' text, and with it set, lookups wait for Enter in BBarCode_KeyDown. Clearing the box raises
    ''' this event again with empty text, which matches no branch.
    ''' </summary>
    Private Sub BBarCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BBarCode.TextChanged
        On Error Resume Next
        If Users_Check(23) = False And Not BBarCode.Text = "" And Option0.Checked Then
            Read_TSaleE()

        ElseIf Users_Check(23) = False And Not BBarCode.Text = "" And Option1.Checked Then
            ' Setting BBarCode.Text to a different value here raises TextChanged again, so the
            ' handler re-runs on the converted text.
            BBarCode.Text = Check_Scale_BarCode(BBarCode.Text)
            ' A match on Serial1, Serial2 or NoTKE counts. SSP(1) is appended to narrow the WHERE
            ' clause further. The -1 passed on is the value used when no Stock_C type applies; the
            ' KeyDown color path passes a real type instead.
            Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [Serial2] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [NoTKE] = '" & Replace(BBarCode.Text, "'", "''") & "')" & SSP(1), "StockAB", DS)
            Add_To_DG1("StockAB", -1)
        ElseIf Users_Check(23) = False And Not BBarCode.Text = "" And Option2.Checked Then
            ' The text is cleared and Is_Scale reset before Add_To_DG1 runs, so the added item is
            ' not treated as a scale reading.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BBarCode.Text, "'", "''") & "'" & SSP(1), "StockAB", DS)
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("StockAB", -1)
        ElseIf Users_Check(23) = False And Not BBarCode.Text = "" And Option3.Checked And Users_Check(11) Then

            ' Option3 applies only with Users_Check(11), and it searches the Stock_G table in DS
            ' by the line Serial.
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] = '" & Replace(BBarCode.Text, "'", "''") & "'", "Stock_G", DS)
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("Stock_G", -1)
        End If
    End Sub

    ''' <summary>
    ''' Handles the same modes on Enter, whatever Users_Check(23) is. Enter on an empty box moves
    ''' focus to DG1 only when POS_Rec.Check(11) allows.
    ''' </summary>
    Private Sub BBarCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BBarCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And BBarCode.Text = "" And POS_Rec.Check(11) Then
            DG1.Focus()
        ElseIf e.KeyCode = Keys.Enter And Not BBarCode.Text = "" And Option0.Checked Then
            Read_TSaleE()
        ElseIf e.KeyCode = Keys.Enter And Not BBarCode.Text = "" And Option1.Checked Then
            BBarCode.Text = Check_Scale_BarCode(BBarCode.Text)
            Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [Serial2] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [NoTKE] = '" & Replace(BBarCode.Text, "'", "''") & "')" & SSP(1), "StockAB", DS)

            ' When no item matches the barcode, the text is tried as a Stock_C Color with NumCode
            ' 0 and an empty Mensure.
            If DS.Tables("StockAB").Rows.Count > 0 Then
                Add_To_DG1("StockAB", -1)
            Else
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(BBarCode.Text, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                If DS.Tables("Stock_C").Rows.Count > 0 Then
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                    ' The item is then loaded by the Stock_C row's Code, and that row's Type goes
                    ' to Add_To_DG1 in place of -1. A non-numeric Type becomes 0 through Val.
                    Add_To_DG1("StockAB", CInt(Val(DS.Tables("Stock_C").Rows(0)("Type").ToString)))
                Else
                    ' When nothing matches at all, Beep.Wav from the application folder plays in
                    ' the background. DS and the box are cleared so the next scan starts fresh.
                    My.Computer.Audio.Play(Application.StartupPath & "\Beep.Wav", AudioPlayMode.Background)
                    DS.Clear()
                    BBarCode.Text = ""
                    BBarCode.Focus()
                End If
            End If
        ElseIf e.KeyCode = Keys.Enter And Not BBarCode.Text = "" And Option2.Checked Then
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BBarCode.Text, "'", "''") & "'" & SSP(1), "StockAB", DS)
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("StockAB", -1)
        ElseIf e.KeyCode = Keys.Enter And Not BBarCode.Text = "" And Option3.Checked And Users_Check(11) Then
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] = '" & Replace(BBarCode.Text, "'", "''") & "'", "Stock_G", DS)
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("Stock_G", -1)
        End If
    End Sub

    ''' <summary>
    ''' F4 and F5 both need Users_EmpChk(51), an editable SName and OpenHistory False. No Resume
    ''' Next is set here, so a failing step stops the handler.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        If e.KeyCode = Keys.F4 And Users_EmpChk(51) And SName.ReadOnly = False And OpenHistory = False Then
            Dim ALA As FrmALA02 = New ACCOUNT.FrmALA02
            ' The picker starts from the typed name, with tCode cleared.
            tCode = ""
            tName = SName.Text
            i = ALA.ShowDialog(Me)
            ' 1 and 6 are the numeric values of DialogResult.OK and DialogResult.Yes. Either one
            ' takes the picker's current row: column 1 as the code, column 2 as the name.
            If i = 1 Or i = 6 Then
                SCode = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
                SName.Text = ALA.DG.Item(2, ALA.DG.CurrentRow.Index).Value
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                Label5.Text = TInvoices04(4) & " : "
                Label5.Tag = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    ' Picking an account also replaces TSale and Discount from ACC_A. SalesMan
                    ' changes only when KindR is non-blank.
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSale").ToString
                    Discount = DS.Tables("ACC_A").Rows(0)("Discount").ToString
                    If Not DS.Tables("ACC_A").Rows(0)("KindR").ToString = "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                    If Users_EmpChk(56) Then Label5.Tag = DS.Tables("ACC_A").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0)("SRased").ToString
                    Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0)("Identity").ToString
                End If
                ' Only the ACC_A table is cleared here, not the whole DS.
                DS.Tables("ACC_A").Clear()
                ToolTip1.SetToolTip(Label5, Label5.Tag)
            End If
            ALA.Dispose()
        ElseIf e.KeyCode = Keys.F5 And Users_EmpChk(51) And SName.ReadOnly = False And OpenHistory = False Then
            ' F5 opens the detail dialog only when SCode matches an ACC_A row. The shared values
            ' below are set before ShowDialog, so they are in place while the dialog runs.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim ALE As FrmAMA01 = New ACCOUNT.FrmAMA01
                History_Check(185, SCode, "", SName.Text)
                tNoInv = ""
                tTPay = SCode
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                ALE.RegistrationName.Text = SName.Text
                ALE.Tag = DS.Tables("ACC_A").Rows(0)("Identity").ToString
                ALE.ShowDialog(Me)
                ' After the dialog closes, Label5 shows the dialog's VAT_No text instead of the
                ' stored Identity.
                Label5.Text = TInvoices04(4) & " : " & ALE.VAT_No.Text
                ALE.Dispose()
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Enter looks the customer up by exact name, F4 through the FrmALA04 picker, and F5 opens the
    ''' same detail dialog used for SName.
    ''' </summary>
    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And Not Customer.Text = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "'", "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString

                ' Same phone order as in Read_TSaleE: Phone3, then Phone1, then Phone2.
                If Not DS.Tables("ACC_B").Rows(0)("Phone3").ToString = "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                Else
                    If Not DS.Tables("ACC_B").Rows(0)("Phone1").ToString = "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString

                    Else
                        If Not DS.Tables("ACC_B").Rows(0)("Phone2").ToString = "" Then
                            CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString

                        End If
                    End If
                End If

                ' Identity fills in the discount only when Discount is still 0 and Identity's
                ' numeric value is strictly between 0 and 100. For example, "15" sets 15, while
                ' "0", "100" or non-numeric text leave Discount at 0.
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                    Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                End If
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                If Users_EmpChk(76) Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
            Else
                ' With no match the code and balance are cleared, but CustomerMobile keeps its
                ' previous text.
                CCode = ""
                CustomerBalance.Text = ""
            End If
            DS.Clear()
            ToolTip1.SetToolTip(Label8, Label8.Tag)
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Customer.ReadOnly = False And OpenHistory = False Then
            Dim ALA As FrmALA04 = New ACCOUNT.FrmALA04
            tCode = ""
            tName = Customer.Text
            i = ALA.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                Label8.Text = TInvoices04(5) & " : "
                Label8.Tag = ""
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString

                    If Not DS.Tables("ACC_B").Rows(0)("Phone3").ToString = "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                    Else
                        If Not DS.Tables("ACC_B").Rows(0)("Phone1").ToString = "" Then
                            CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString

                        Else
                            If Not DS.Tables("ACC_B").Rows(0)("Phone2").ToString = "" Then
                                CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString

                            End If
                        End If
                    End If

                    If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                        Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                    End If
                    CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                    If Users_EmpChk(76) Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                    Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                End If
                DS.Clear()
                ToolTip1.SetToolTip(Label8, Label8.Tag)
            End If
            ALA.Dispose()
        ElseIf e.KeyCode = Keys.F5 And Users_EmpChk(71) And Customer.ReadOnly = False And OpenHistory = False Then
            ' Runs for the current CCode. With no matching ACC_B row, F5 does nothing except clear
            ' the ACC_B table.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim ALA As FrmAMA01 = New ACCOUNT.FrmAMA01
                History_Check(187, CCode, "", Customer.Text)
                tNoInv = ""
                tTPay = CCode
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                ALA.RegistrationName.Text = Customer.Text
                ALA.Tag = DS.Tables("ACC_B").Rows(0)("Identity").ToString
                ALA.ShowDialog(Me)
                ' Label8 shows the dialog's VAT_No once it closes.
                Label8.Text = TInvoices04(5) & " : " & ALA.VAT_No.Text
                ALA.Dispose()
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

End Class
