' Validates and saves an invoice form, keeps its totals current, and handles the line-grid toolbar
' buttons. SumNumbers is the single totalling routine: part 1 totals the item grid DG1 into net,
' VAT, discount and balance fields, and part 2 totals the debit/credit grid DG2. Every grid edit
' button ends by calling SumNumbers(1) then SumNumbers(2), and usually SomethingChanged. The
' shared flag dano suppresses nested totalling while fields are being written. S_Save recomputes
' totals and runs its checks before calling SS_Save, then Majed refreshes which buttons are
' enabled or visible.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO.Compression
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Imaging
Imports System.ComponentModel.Design
Imports System.Web
Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports RestSharp
Imports System.Runtime.Remoting.Contexts

Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller reads the shared Ok flag to learn whether the save went through. Totals are
    ''' recomputed first so the Betwen check sees current values; part 2 runs with Sam=True, so only
    ''' DG2 rows with column 2 filled are counted. Each failed check shows a message, focuses the
    ''' field involved, sets Ok False and returns before anything is written.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next

        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If

        SumNumbers(1, False)
        SumNumbers(2, True)

        If NumInv.Text = "" Then
            MsgBox(LMessage(149), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
            Exit Sub
        End If

        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Exit Sub
        End If

        If (NCustomer = "") And Sum_Rec.Check(21) = True Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
            Exit Sub
        End If

        If Not Val(Betwen.Text) = 0 Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Exit Sub
        End If

        ' The branch below runs only when Ok is True after Is_Older; otherwise the Else branch
        ' warns and reloads the invoice number through Read_NumB_StockF.
        Is_Older()
        If Ok = True Then


            ' For invoice codes 24 and 26, an account that has an Identity value but no Stock_I
            ' row with Num = -1 for its UUID opens the FrmAME01 dialog. Saving may continue only
            ' if, after the dialog, Last_UUID_History matches the account UUID stored in T_UUID.
            If Users_Check(32) = True And (CodeInv = 24 Or CodeInv = 26) Then
                Dim TUUID As String = ""
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows(0)("Identity").ToString <> "" Then
                    TUUID = DS.Tables("ACC_A").Rows(0)("Identity").ToString
                    Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & Replace(DS.Tables("ACC_A").Rows(0)("UUID").ToString, "'", "''") & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                    If DS.Tables("Stock_I").Rows.Count = 0 Then
                        Dim FF As New FrmAME01
                        History_Check(185, SCode.Text, "", SName.Text)
                        tNoInv = ""
                        tTPay = SCode.Text
                        Ok = False
                        T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                        FF.RegistrationName.Text = SName.Text
                        FF.Tag = TUUID
                        Last_UUID_History = ""
                        FF.ShowDialog(Me)
                        If T_UUID = Last_UUID_History Then
                            Ok = True
                        End If
                    End If
                    DS.Tables("Stock_I").Clear()
                End If
                DS.Tables("ACC_A").Clear()

                ' The customer account is checked only when the supplier account had no Identity
                ' (TUUID still empty) and the supplier step did not clear Ok.
                If (NCustomer <> "") And (TUUID = "") And Ok = True Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows(0)("Identity").ToString <> "" Then
                        TUUID = DS.Tables("ACC_B").Rows(0)("Identity").ToString
                        Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & Replace(DS.Tables("ACC_B").Rows(0)("UUID").ToString, "'", "''") & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                        If DS.Tables("Stock_I").Rows.Count = 0 Then
                            Dim FF As New FrmAME01
                            History_Check(187, CCode.Text, "", Customer.Text)
                            tNoInv = ""
                            tTPay = CCode.Text
                            Ok = False
                            T_UUID = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                            FF.RegistrationName.Text = Customer.Text
                            FF.Tag = TUUID
                            Last_UUID_History = ""
                            FF.ShowDialog(Me)
                            If T_UUID = Last_UUID_History Then
                                Ok = True
                            End If
                        End If
                        DS.Tables("Stock_I").Clear()
                    End If
                    DS.Tables("ACC_B").Clear()
                End If
            End If

            If Ok = False Then Exit Sub
            ' Open_Net comes after the last early exit, so every path that reaches it also reaches
            ' Close_Net, including the path where Is_Paid returns False.
            Open_Net()

            If Sum_Rec.Check(2) Then
                Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
            End If

            If Ok = True Then
                SS_Save()
                ' MSolM keeps the exchange rate that was in effect at save time. CmdCMoney_Click
                ' later rescales prices from this rate to the new one.
                MSolM = Val(SolM.Text)
                Is_Save(13) = True
                NumInv.Focus()
                If IsRef = True Then
                    Ref(1)
                    Ref(2)
                End If
                IsChanged = False
                Majed()
            End If
            Close_Net()
        Else
            MsgBox(LMessage(95), MsgBoxStyle.Exclamation, STitle)
            Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the enabled and visible state of the toolbar from the history mode, user
    ''' permissions, invoice code, payment type and record counts. It is called after a save.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        CmdPart.Enabled = Not OpenHistory

        ' Save stays disabled until something has changed, and even then it needs NewEdit.
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_CheckL(123) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(125) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory

        ' CmdPart appears only for invoice code 24, with a different caption for payment type
        ' index 2 than for index 3.
        If TPay.SelectedIndex = 2 And CodeInv = 24 Then
            CmdPart.Visible = True
            CmdPart.Text = LCommand(95)
        ElseIf TPay.SelectedIndex = 3 And CodeInv = 24 Then
            CmdPart.Visible = True
            CmdPart.Text = LCommand(96)
        Else
            CmdPart.Visible = False
        End If

        SP.Visible = Users_CheckL(126)
        MVAT.Visible = Not TSaleE2.Checked
        TPayE.Enabled = Users_CheckL(130)

        NumInv.ReadOnly = Sum_Rec.Check(18)
        ' These per-field locks are applied only when Users_CheckL(0) is False. Otherwise the
        ' fields keep their current state.
        If Users_CheckL(0) = False Then
            Audit.Enabled = Sum_Rec.Check(7)
            RMoney10.Enabled = Sum_Rec.Check(1)
            TSaleE1.Enabled = Sum_Rec.Check(1)
            TSaleE2.Enabled = Sum_Rec.Check(7)
            SDate.Enabled = Not Sum_Rec.Check(19)
            Discount.ReadOnly = Sum_Rec.Check(20)
            SolH.ReadOnly = Sum_Rec.Check(20)
        End If
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False

        ' Both early exits remove TabPage3 and also skip the export, upload and Freeze settings
        ' below.
        If Users_Check(32) = False Then TabControl1.TabPages.RemoveByKey("TabPage3") : Exit Sub
        If CodeInv <> 24 And CodeInv <> 26 Then TabControl1.TabPages.RemoveByKey("TabPage3") : Exit Sub


        CmdExport.Enabled = Not OpenHistory
        CmdUpLoad.Enabled = NewEdit And Not Is_Upload
        If NumRec = 0 Then CmdExport.Enabled = False
        If NumRec = 0 Then CmdUpLoad.Enabled = False
        ' A text Tag such as "Freeze" gives Val 0, so the nested test is reached only for
        ' non-numeric or zero tags.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recalculates one edited DG1 row through Collect_Numbers, then refreshes both sets of totals.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, False, 5)
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' dano works as a reentrancy guard. Writing to the Text of the total fields can fire their
    ''' change handlers, which call back into this routine. Clearing dano makes those nested calls
    ''' return at once, and the final line sets it back to True on every path that gets past the
    ''' guard.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Sam As Boolean)
        On Error Resume Next
        If dano = False Then Exit Sub
        dano = False
        If Index = 1 Then
            SumLines.Text = 0
            SolNet.Text = 0
            MVAT.Text = 0
            Total.Text = 0
            SumNum.Text = 0
            ' DG1 columns 3, 7 and 8 supply the quantity, VAT and line total. A row counts toward
            ' SumLines only when column 0 is non-empty, and each row header is renumbered from 1.
            If DG1.RowCount > 0 Then
                For x As Integer = 0 To DG1.RowCount - 1
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(3, x).Value)
                    MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(7, x).Value)
                    Total.Text = Val(Total.Text) + Val(DG1.Item(8, x).Value)
                    If DG1.Item(0, x).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(x).HeaderCell.Value = (x + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' A positive Discount becomes the deduction SolH, and a negative one becomes the
                ' addition SolOther; for example, Total 200 with Discount 5 gives SolH 10, and
                ' with Discount -5 gives SolOther 10. At 0, neither field is touched, so any
                ' values typed into them stay.
                If Val(Discount.Text) > 0 Then
                    SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                ElseIf Val(Discount.Text) < 0 Then
                    SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                End If


                ' Unless Sum_Rec.Check(16) is set, line VAT is scaled by the share of the total
                ' left after discount. For example, Total 200, line VAT 30 and SolH 10 give 190 ×
                ' 30 / 200 = 28.5. SolOther enters the base only when TSaleE1 is checked.
                If Val(Total.Text) <> 0 And Sum_Rec.Check(16) = False And TSaleE1.Checked = True Then
                    MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                ElseIf Val(Total.Text) <> 0 And Sum_Rec.Check(16) = False And TSaleE1.Checked = False Then
                    MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                Else
                    MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                End If


                If TSaleE2.Checked = True Then MVAT.Text = 0
                If TSaleE1.Checked = True Then
                    ' Continuing the example, SolNet = 200 + 28.5 − 10 = 218.5. TSaleE2 has
                    ' already forced MVAT to 0, and the surcharge is added only under TSaleE1.
                    SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                End If
                ' For payment type index 0, the paid amount SolD is set to the full net.
                If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
                If Sum_Rec.Check(9) = True Then Ins_To_Flex2()
                dano = True
            End If
        Else
            Dim Soll As Double
            Soll = 0
            ' SolM is forced to 1 when it is zero or blank, so the divisions by SolM below never
            ' divide by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0

            If DG2.RowCount > 0 Then
                For x As Integer = 0 To DG2.RowCount - 1
                    If (Sam = True And DG2.Item(2, x).Value <> "") Or Sam = False Then

                        ' A DG2 row uses the header rate SolM when its currency in column 7 is
                        ' blank, matches SMoney, or column 2 is empty. Otherwise it uses its own
                        ' rate from column 8.
                        If DG2.Item(7, x).Value = "" Or DG2.Item(2, x).Value = "" Or DG2.Item(7, x).Value = SMoney.Text Then
                            Soll = Val(SolM.Text)
                        Else
                            Soll = Val(DG2.Item(8, x).Value)
                        End If

                        ' Users_Check(33) chooses the direction of conversion: multiply each row
                        ' by its rate and divide the sum by SolM, or the reverse. For example, a
                        ' debit of 100 at rate 3.75 with SolM 1 gives 375 in the first mode.
                        If Users_Check(33) = True Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, x).Value) * Soll
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, x).Value) * Soll
                        Else
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, x).Value) / Soll
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, x).Value) / Soll
                        End If

                    End If
                Next
                If Users_Check(33) = True Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If

                ' Betwen is the absolute gap between debits and credits. S_Save refuses to save
                ' while it is non-zero.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
        ' Balance (net minus paid) is refreshed after either part, as long as the guard let the
        ' call through.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
    End Sub

    ''' <summary>
    ''' On an empty grid the new row goes at the top. Otherwise it goes directly below the current
    ''' row, and the cursor moves into it in the same column.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) _
        Handles CmdInsert.Click
        On Error Resume Next

        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index() + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) _
        Handles CmdCopy.Click
        Cmd_Copy_S6(DG1)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) _
        Handles CmdCut.Click
        ' The totals are refreshed only when the cut helper reports that it changed the grid.
        If Cmd_Cut_S6(DG1) = True Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) _
        Handles CmdPast.Click
        ' As with cut, totals and the changed flag are updated only when the paste helper returns
        ' True.
        If Cmd_Past_S6(DG1, True) = True Then
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) _
        Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            ' The current row is removed only after confirmation. Totals are recomputed right away
            ' so SumLines and the balance stay consistent.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The last search text is kept in SFind as the default for the next prompt, so repeated
    ''' presses continue past the previous match. The search starts in the column after the current
    ''' cell, and only visible columns are checked.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) _
        Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            Dim x As Integer = DG1.CurrentCell.ColumnIndex + 1
            For y As Integer = DG1.CurrentRow.Index To DG1.RowCount - 1
                For x = x To DG1.ColumnCount - 1
                    If DG1.Columns(x).Visible Then
                        ' A match is any substring of the cell's formatted text, so displayed
                        ' formatting affects what matches. Ok is overwritten here as a side
                        ' effect.
                        Ok = (InStr(DG1.Rows(y).Cells(x).FormattedValue, SFind) <> 0)
                        If Ok = True Then
                            DG1.CurrentCell = DG1.Rows(y).Cells(x)
                            DG1.Rows(y).Cells(x).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next
                ' After the first row, later rows are scanned from column 0. The search stops at
                ' the last row and does not wrap back to the top.
                x = 0
                Application.DoEvents()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rescales every unit price in column 5 from the previous rate MSolM to the new SolM, using
    ''' the direction set by Users_Check(33). For example, MSolM 3.75 and SolM 3.5 turn a price of
    ''' 100 into 100 × 3.75 / 3.5 = 107.14 when the check is on.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) _
        Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                For x As Integer = 0 To .RowCount - 1
                    If Users_Check(33) = True Then
                        .Item(5, x).Value = Math.Round(Val(.Item(5, x).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(5, x).Value = Math.Round(Val(.Item(5, x).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Collect_Numbers(DG1, Audit.Checked, 0, x, Not TSaleE2.Checked, False, 5)

                Next

                ' The new rate becomes the base, so a second press with no further rate change
                ' uses a ratio of 1 and leaves prices unchanged.
                MSolM = Val(SolM.Text)
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End With
        End If
    End Sub

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) _
        Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' The factor multiplies every quantity in column 3; for example, factor 2 turns 3 into
            ' 6. A zero, blank or non-numeric entry gives 0 and cancels the command.
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j = 0 Then Exit Sub

            With DG1
                For x As Integer = 0 To .RowCount - 1
                    .Item(3, x).Value = Val(.Item(3, x).Value) * j
                    Collect_Numbers(DG1, Audit.Checked, 0, x, Not TSaleE2.Checked, False, 5)

                Next
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Moves the invoice-level discount into each unit price, so the discount is carried per line
    ''' instead of as a separate deduction.
    ''' </summary>
    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) _
        Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                For x As Integer = 0 To .RowCount - 1
                    ' A price of 50 with Discount 10 becomes 45. A negative discount raises the
                    ' price instead, matching the surcharge case in SumNumbers.
                    .Item(5, x).Value = Math.Round(Val(.Item(5, x).Value) - Val(.Item(5, x).Value) * Val(Discount.Text) / 100, Users_Digits)
                    Collect_Numbers(DG1, Audit.Checked, 0, x, Not TSaleE2.Checked, False, 5)

                Next
                ' dano is held False while Discount, SolH and a surcharge in SolOther are zeroed
                ' so their change handlers cannot total midway. Zeroing stops the discount from
                ' applying twice.
                dano = False
                If Val(Discount.Text) < 0 Then SolOther.Text = 0
                Discount.Text = 0
                SolH.Text = 0
                dano = True
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
            End With
        End If
    End Sub


End Class
