' Handles the BBarCode box and the SName and Customer fields of this form. What is typed or
' scanned into BBarCode is routed by whichever of Option0 to Option3 is checked. Option0 loads a
' whole Stock_F record and its line items into DG1 through Read_TSaleE, while the other options
' look up one item and hand the filled DS table to Add_To_DG1. SName and Customer react to Enter,
' F4 and F5: they look up an account, open a picker dialog, or open FrmAME01 for the chosen
' account. Every lookup writes into the form-wide DataSet DS under a fixed table name, so each
' step reads the table the preceding Read_To_DataSet call just filled, and the code clears DS or
' that table afterwards.
Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a Stock_F record matched by the BBarCode text. A row whose TSaleE equals the text only
    ''' triggers LMessage(160) and loads nothing. Only when no such row exists does a second search
    ''' by NumInv, with CodeInv 7 and NCustomer 2, fill the form. If neither search matches, nothing
    ''' is shown. Every path ends with DS cleared and BBarCode emptied and focused.
    ''' </summary>
    Private Sub Read_TSaleE()
        ' A failing step, such as a value that cannot convert below, is skipped and the following
        ' lines still run.
        On Error Resume Next
        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [TSaleE] = '" & Replace(BBarCode.Text, "'", "''") & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            ' The result is read back from the same "Stock_F" table name, and Rows(0) below is its
            ' first row.
            Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & Replace(BBarCode.Text, "'", "''") & "' And [CodeInv] = 7 And [NCustomer] = 2", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                TSaleE.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
                SCode = DS.Tables("Stock_F").Rows(0)("Code").ToString
                ' Label5 is reset to the bare caption before the lookup, so when there is no ACC_A
                ' row it shows TInvoices04(4) & " : " with an empty tooltip.
                If Users_EmpChk(56) Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                    Label5.Text = TInvoices04(4) & " : "
                    Label5.Tag = ""
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        Label5.Tag = DS.Tables("ACC_A").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0)("SRasedE").ToString
                        Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0)("Identity").ToString
                    End If
                    ToolTip1.SetToolTip(Label5, Label5.Tag)
                End If
                Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
                CCode = DS.Tables("Stock_F").Rows(0)("CCode").ToString
                ' An empty CCode skips the ACC_B lookup, so CustomerMobile, CustomerBalance and
                ' Label8 keep whatever they showed before.
                If CCode <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        ' Phone3 is preferred, then Phone1, then Phone2. When all three are empty,
                        ' CustomerMobile keeps its previous text.
                        If DS.Tables("ACC_B").Rows(0)("Phone3").ToString <> "" Then
                            CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                        ElseIf DS.Tables("ACC_B").Rows(0)("Phone1").ToString <> "" Then
                            CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
                        ElseIf DS.Tables("ACC_B").Rows(0)("Phone2").ToString <> "" Then
                            CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
                        End If
                        CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                        Label8.Tag = ""
                        ' Label8 always shows Identity, but its tooltip text is filled only when
                        ' Users_EmpChk(76) holds.
                        If Users_EmpChk(76) Then
                            Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRasedE").ToString
                        End If
                        Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                        ToolTip1.SetToolTip(Label8, Label8.Tag)
                    End If
                End If
                SMoney = DS.Tables("Stock_F").Rows(0)("Money").ToString
                SolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                ' The same SolM value goes into SolM, MSolM and the LSolM label.
                MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0)("TSale").ToString, "E")
                TPay = DS.Tables("Stock_F").Rows(0)("TPay").ToString
                ' The NumCode text is converted implicitly to an integer index. SP.Checked and
                ' Audit.Checked below are converted the same way from "True" or "False" text.
                NumCode.SelectedIndex = DS.Tables("Stock_F").Rows(0)("NumCode").ToString
                Discount = DS.Tables("Stock_F").Rows(0)("Discount").ToString
                SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString
                SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
                SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString
                Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
                SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
                Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
                ' After a record is loaded, Option1 is selected and Option0 is hidden, so later
                ' scans take the item lookup path.
                Option1.Checked = True
                Option0.Visible = False
                TSaleE.Visible = True
                With DG1
                    ' RowCount is read once when the loop starts, and each pass removes row 0
                    ' because the remaining rows shift up after every removal.
                    For I As Integer = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next
                    ' Users_Check(11) picks Stock_G0 or Stock_G1. Both results are stored under
                    ' the table name "Stock_G", so the loop below reads either one the same way.
                    ' Rows with TypeE 'X' are left out, and the rest are ordered by Num.
                    If Users_Check(11) Then 'Is_Stock_G
                        Call Read_To_DataSet("SELECT * FROM [Stock_G0] Where [G_UUID] = '" & Replace(DS.Tables("Stock_F").Rows(0)("UUID").ToString, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    Else
                        Call Read_To_DataSet("SELECT * FROM [Stock_G1] Where [G_UUID] = '" & Replace(DS.Tables("Stock_F").Rows(0)("UUID").ToString, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
                    End If
                    For I As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        .RowCount += 1
                        .Item(0, I).Value = DS.Tables("Stock_G").Rows(I)("Stock").ToString
                        .Item(1, I).Value = DS.Tables("Stock_G").Rows(I)("SGroup").ToString
                        .Item(2, I).Value = DS.Tables("Stock_G").Rows(I)("Code").ToString
                        .Item(3, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                        .Item(4, I).Value = DS.Tables("Stock_G").Rows(I)("BarCode").ToString
                        .Item(5, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                        .Item(6, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                        ' The same Users_Check(11) flag decides whether Serial is copied whole or
                        ' split on "*".
                        If Users_Check(11) Then 'Is_Stock_G
                            .Item(7, I).Value = DS.Tables("Stock_G").Rows(I)("Serial").ToString
                        Else
                            ' Serial is stored as "serial*suffix". Mid is 1-based and IndexOf is
                            ' 0-based. For "AB12*X9", IndexOf is 4, so column 7 gets
                            ' Mid(s,1,4)="AB12" and column 24 gets Mid(s,6,30)="X9". With no "*",
                            ' column 7 gets the whole serial and column 24 is left blank.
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
                        .Item(13, I).Value = DS.Tables("Stock_G").Rows(I)("TVAT").ToString
                        ' Column 14 is Total minus TVAT, with both texts converted implicitly and
                        ' rounded to Users_Digits places. For example, Total "115" and TVAT "15"
                        ' give 100.
                        .Item(14, I).Value = Math.Round(DS.Tables("Stock_G").Rows(I)("Total").ToString - DS.Tables("Stock_G").Rows(I)("TVAT").ToString, Users_Digits)
                        .Item(15, I).Value = DS.Tables("Stock_G").Rows(I)("Total").ToString
                        .Item(16, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
                        ' Date1 and Date2 are parsed with CDate and shown as dd/MM/yyyy.
                        .Item(17, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "dd/MM/yyyy")
                        .Item(18, I).Value = Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "dd/MM/yyyy")
                        ' Column 19 takes the QtyNow value whose Type1, Type2 or Type3 equals the
                        ' line's Type in column 9, rounded to 3 places. For example, if Type2
                        ' matches and QtyNow2 is "4.12345", column 19 gets 4.123. With no match,
                        ' column 19 stays empty.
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
                        ' Every loaded row gets the same current tKg value in column 21.
                        .Item(21, I).Value = tKg
                    Next

                End With
                ' OldDG is rebuilt as a copy of every DG1 row whose column 2 is not empty, copying
                ' all columns. Rows with an empty column 2 are skipped, so row indexes in OldDG
                ' can differ from those in DG1.
                With OldDG
                    For I As Integer = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next
                    For I As Integer = 0 To DG1.RowCount - 1
                        If DG1.Item(2, I).Value <> "" Then
                            .RowCount += 1
                            For J As Integer = 0 To DG1.ColumnCount - 1
                                .Item(J, .RowCount - 1).Value = DG1.Item(J, I).Value
                            Next
                        End If
                    Next
                End With
                ' SumNumbers runs only after both grids are filled.
                SumNumbers(1, False)
            End If
        Else
            MsgBox(LMessage(160), vbExclamation, STitle)
        End If
        ' Clearing DS empties every table in the shared DataSet, not just Stock_F.
        DS.Clear()
        BBarCode.Text = ""
        BBarCode.Focus()

    End Sub
    ''' <summary>
    ''' Runs on every change of BBarCode.Text, including the changes these handlers make. When
    ''' Users_Check(23) is true, nothing happens here and lookups wait for Enter in
    ''' BBarCode_KeyDown.
    ''' </summary>
    Private Sub BBarCode_TextChanged(sender As Object, e As EventArgs) Handles BBarCode.TextChanged
        On Error Resume Next

        If Not Users_Check(23) And BBarCode.Text <> "" And Option0.Checked Then
            Call Read_TSaleE()
        ElseIf Not Users_Check(23) And BBarCode.Text <> "" And Option1.Checked Then
            ' If Check_Scale_BarCode returns different text, the assignment raises TextChanged
            ' again, so this handler runs nested with the rewritten text.
            BBarCode.Text = Check_Scale_BarCode(BBarCode.Text)
            ' The text is matched against Serial1, Serial2 or NoTKE, and SSP(1) appends further
            ' condition text to the query.
            Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [Serial2] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [NoTKE] = '" & Replace(BBarCode.Text, "'", "''") & "')" & SSP(1), "StockAB", DS)
            ' Unlike the Enter path, there is no Stock_C fallback here. The StockAB table goes to
            ' Add_To_DG1 with -1 whether or not it has rows.
            Add_To_DG1("StockAB", -1)
        ElseIf Not Users_Check(23) And BBarCode.Text <> "" And Option2.Checked Then
            Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BBarCode.Text, "'", "''") & "'" & SSP(1), "StockAB", DS)
            ' Emptying the box raises TextChanged once more, but every branch needs non-empty
            ' text, so that nested call does nothing.
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("StockAB", -1)
        ElseIf Not Users_Check(23) And BBarCode.Text <> "" And Option3.Checked And Users_Check(11) Then
            Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] = '" & Replace(BBarCode.Text, "'", "''") & "'", "Stock_G", DS)
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("Stock_G", -1)
        End If

    End Sub
    ''' <summary>
    ''' Enter (key code 13) runs the same lookups as TextChanged, without the Users_Check(23) guard.
    ''' It also adds a Stock_C fallback and a beep when nothing matches.
    ''' </summary>
    Private Sub BBarCode_KeyDown(sender As Object, e As KeyEventArgs) Handles BBarCode.KeyDown
        On Error Resume Next

        ' Enter in an empty box moves focus to DG1, but only when POS_Rec.Check(11) holds.
        If e.KeyCode = 13 And BBarCode.Text = "" And POS_Rec.Check(11) Then
            DG1.Focus()
        ElseIf e.KeyCode = 13 And BBarCode.Text <> "" And Option0.Checked Then
            Call Read_TSaleE()
        ElseIf e.KeyCode = 13 And BBarCode.Text <> "" And Option1.Checked Then
            BBarCode.Text = Check_Scale_BarCode(BBarCode.Text)
            Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [Serial2] = '" & Replace(BBarCode.Text, "'", "''") & "' Or [NoTKE] = '" & Replace(BBarCode.Text, "'", "''") & "')" & SSP(1), "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                Add_To_DG1("StockAB", -1)
            Else
                ' The fallback searches Stock_C by Color, limited to NumCode 0 and an empty
                ' Mensure. The matched Code is then looked up in StockAB, and its Type goes to
                ' Add_To_DG1 through Val, so an empty Type gives 0.
                Call Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(BBarCode.Text, "'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                If DS.Tables("Stock_C").Rows.Count > 0 Then
                    Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'" & SSP(1), "StockAB", DS)
                    Add_To_DG1("StockAB", Val(DS.Tables("Stock_C").Rows(0)("Type").ToString))
                Else
                    ' Beep.Wav from the startup folder plays without blocking, and the box is
                    ' reset for the next scan.
                    My.Computer.Audio.Play(Application.StartupPath & "\Beep.Wav", AudioPlayMode.Background)
                    DS.Clear()
                    BBarCode.Text = ""
                    BBarCode.Focus()
                End If
            End If
        ElseIf e.KeyCode = 13 And BBarCode.Text <> "" And Option2.Checked Then
            Call Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BBarCode.Text, "'", "''") & "'" & SSP(1), "StockAB", DS)
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("StockAB", -1)
        ElseIf e.KeyCode = 13 And BBarCode.Text <> "" And Option3.Checked And Users_Check(11) Then
            Call Read_To_DataSet("SELECT * FROM [Stock_G] Where [Serial] = '" & Replace(BBarCode.Text, "'", "''") & "'", "Stock_G", DS)
            BBarCode.Text = ""
            Is_Scale = False
            Add_To_DG1("Stock_G", -1)
        End If

    End Sub
    ''' <summary>
    ''' F4 (115) opens the FrmALE02 picker seeded with the current name, and F5 (116) opens FrmAME01
    ''' for SCode. Both keys need Users_EmpChk(51), an editable SName and OpenHistory off. There is
    ''' no On Error Resume Next here, so errors are not skipped.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        If e.KeyCode = 115 And Users_EmpChk(51) And Not SName.ReadOnly And Not OpenHistory Then
            Dim frm As New FrmALE02
            tCode = ""
            tName = SName.Text
            i = frm.ShowDialog(Me)
            ' Both OK and Yes count as a choice. Columns 1 and 2 of the dialog grid's current row
            ' give the code and the name.
            If i = System.Windows.Forms.DialogResult.OK Or i = System.Windows.Forms.DialogResult.Yes Then
                SCode = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
                SName.Text = frm.DG.Item(2, frm.DG.CurrentRow.Index).Value
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                Label5.Text = TInvoices04(4) & " : "
                Label5.Tag = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' The name shown is replaced by the ACC_A Name. TSale takes TSaleE without
                    ' Convert_TSale, unlike Read_TSaleE.
                    SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSaleE").ToString
                    Discount = DS.Tables("ACC_A").Rows(0)("Discount").ToString
                    ' SalesMan is overwritten only when KindR is not empty.
                    If DS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                    If Users_EmpChk(56) Then
                        Label5.Tag = DS.Tables("ACC_A").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0)("SRasedE").ToString
                    End If
                    Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0)("Identity").ToString
                End If
                ' Only the ACC_A table is cleared, and other DS tables keep their rows.
                DS.Tables("ACC_A").Clear()
                ToolTip1.SetToolTip(Label5, Label5.Tag)
            End If
            ' The picker is disposed whether or not a row was chosen.
            frm.Dispose()
        ElseIf e.KeyCode = 116 And Users_EmpChk(51) And Not SName.ReadOnly And Not OpenHistory Then
            ' F5 does nothing unless an ACC_A row exists for SCode. History_Check(185) and the
            ' shared tNoInv, tTPay, Last_UUID_History and T_UUID values are set before FrmAME01
            ' opens.
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim frm As New FrmAME01
                Call History_Check(185, SCode, "", SName.Text)
                tNoInv = ""
                tTPay = SCode
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                frm.RegistrationName.Text = SName.Text
                frm.Tag = DS.Tables("ACC_A").Rows(0)("Identity").ToString
                frm.ShowDialog(Me)

                ' The dialog is still undisposed after ShowDialog returns, so its VAT_No text can
                ' be read into Label5.
                Label5.Text = TInvoices04(4) & " : " & frm.VAT_No.Text
                frm.Dispose()

            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' Enter looks up ACC_B by exact Name, F4 opens the FrmALE04 picker, and F5 opens FrmAME01 with
    ''' History_Check(187). F4 and F5 need Users_EmpChk(71), an editable Customer and OpenHistory
    ''' off.
    ''' </summary>
    Private Sub Customer_KeyDown(sender As Object, e As KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next

        If e.KeyCode = 13 And Customer.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "'", "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
                If DS.Tables("ACC_B").Rows(0)("Phone3").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                ElseIf DS.Tables("ACC_B").Rows(0)("Phone1").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
                ElseIf DS.Tables("ACC_B").Rows(0)("Phone2").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
                End If
                ' Discount is taken from Identity only when Discount is still 0 and Identity's
                ' value is strictly between 0 and 100. For example, "15" sets 15, while "0", "100"
                ' or non-numeric text leaves Discount unchanged.
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                If Users_EmpChk(76) Then
                    Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRasedE").ToString
                End If
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
            Else
                ' With no name match, CCode and CustomerBalance are cleared, but the Customer and
                ' CustomerMobile text stay as they were.
                CCode = ""
                CustomerBalance.Text = ""
            End If
            ' The Enter and F4 paths clear every DS table, while the F5 path clears only ACC_B.
            DS.Clear()
            ToolTip1.SetToolTip(Label8, Label8.Tag)
        ElseIf e.KeyCode = 115 And Users_EmpChk(71) And Not Customer.ReadOnly And Not OpenHistory Then
            Dim frm As New FrmALE04
            tCode = ""
            tName = Customer.Text
            i = frm.ShowDialog(Me)
            If i = System.Windows.Forms.DialogResult.OK Or i = System.Windows.Forms.DialogResult.Yes Then
                ' Only the code column is read from the picker. The name shown comes from the
                ' ACC_B row fetched next.
                CCode = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                Label8.Text = TInvoices04(5) & " : "
                Label8.Tag = ""
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                    If DS.Tables("ACC_B").Rows(0)("Phone3").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                    ElseIf DS.Tables("ACC_B").Rows(0)("Phone1").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
                    ElseIf DS.Tables("ACC_B").Rows(0)("Phone2").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
                    End If
                    If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                    CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                    If Users_EmpChk(76) Then
                        Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRasedE").ToString
                    End If
                    Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                End If
                DS.Clear()
                ToolTip1.SetToolTip(Label8, Label8.Tag)
            End If
            frm.Dispose()
        ElseIf e.KeyCode = 116 And Users_EmpChk(71) And Not Customer.ReadOnly And Not OpenHistory Then
            ' F5 does nothing unless an ACC_B row exists for CCode. Afterwards Label8 takes the
            ' VAT_No text entered in FrmAME01.
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim frm As New FrmAME01
                Call History_Check(187, CCode, "", Customer.Text)
                tNoInv = ""
                tTPay = CCode
                Last_UUID_History = ""
                T_UUID = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                frm.RegistrationName.Text = Customer.Text
                frm.Tag = DS.Tables("ACC_B").Rows(0)("Identity").ToString
                frm.ShowDialog(Me)

                Label8.Text = TInvoices04(5) & " : " & frm.VAT_No.Text
                frm.Dispose()

            End If
            DS.Tables("ACC_B").Clear()
        End If

    End Sub
End Class
