' Saves a stock record and runs the buttons that edit its item grid DG1. S_Save checks the number,
' code and customer fields and recalculates totals through SumNumbers. When Ok is still True after
' Is_Older, it calls SS_Save, which writes the header row in Stock_F, one call per DG1 row and the
' contract link, and then it refreshes control states through Garsarex. SumNumbers is guarded by
' the shared dano flag, so any call made while a run is in progress returns without work. Buttons
' that change rows or values call SomethingChanged, and most also re-run SumNumbers(1).
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module08
Imports ACCOUNT.Module09

Partial Public Class FrmSNA63
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes the form to the database and is reached only through S_Save after its checks. A
    ''' stored record (NumRec not 0) first loses its Stock_G rows and contract amounts, because the
    ''' whole grid is saved again below. A new record first gets an empty Stock_F row, whose number
    ''' goes into NumRec. The item loop and the final update then both work on the header row keyed
    ''' by UUID.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next

        Dim PM As String = ""
        Dim S01 As String = ""
        Dim Feedback As Double

        ' History
        Call Module02.History_Check(104, NumInv.Text, Sum_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        Me.Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID : NumP = 1

        ' PM is a ten-character flag string: one character from Sum_Rec.Check(6), eight zeros,
        ' then one from RMoney10. For example, Check(6) True and RMoney10 False give "1000000000".
        ' It is stored in RMoney and also passed with every item row.
        If Sum_Rec.Check(6) Then PM &= "1" Else PM &= "0"
        PM &= "00000000"

        If RMoney10 Then PM &= "1" Else PM &= "0"

        ' S01 is a space followed by "1" or "0", for example " 1" when TSaleE2 is checked, and it
        ' is written to the TSaleE column.
        If TSaleE2.Checked Then S01 &= " 1" Else S01 &= " 0"

        If NumRec <> 0 Then
            Call DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)

            ' Remove A mounts From Contract
            Call RemoveContractLink(UUID, CStr(0))
        End If

        ' When NumInv is editable, an empty number is passed to Read_NumB_StockF; otherwise the
        ' typed NumInv.Text is passed. Add_Empty_Rec then returns the record number, so a later
        ' save of this form takes the stored-record path above.
        If NumRec = 0 Then
            ' Read num B
            If Not NumInv.ReadOnly Then Call Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, "") Else Call Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)

            ' History
            Call History_Check(103, NumInv.Text, Sum_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If

        ' An empty CoD falls back to DataName before the contract link is saved.
        If CoD = "" Then CoD = DataName

        '  Save_ContractLink
        Call Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        ' Update Records for Items Stock
        With DG1
            ' Each DG1 row passes columns 0 to 10 in a fixed order, with columns 3 and 5 to 9
            ' converted through Val and the rest passed as raw cell values. The same header values
            ' (date, codes, money, PM and totals) are repeated for every row.
            For I = 0 To .RowCount - 1

                Feedback = Save_Items_To_Invoices("", "", "", .Item(0, I).Value, "", .Item(1, I).Value, .Item(2, I).Value, "", Val(.Item(3, I).Value), .Item(4, I).Value, 0, Val(.Item(5, I).Value), Val(.Item(6, I).Value), Val(.Item(7, I).Value), Val(.Item(8, I).Value), Val(.Item(9, I).Value), .Item(10, I).Value, "", "", 0, "", 0, UUID,
                                                  SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, PM, False, CStr(0), Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)


            Next I
        End With

        ' Update Stock_F
        Call DataUpDate("Stock_F",
                 "[NumInv] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', " &
                 "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                 "[NumB] = " & NumB & ", " &
                 "[SSendE] = '', [CodeInv] = " & CodeInv & ", " &
                 "[NoInv] = '" & NoInv & "', " &
                 "[NoInvE] = '" & Sum_Rec.Shortcut2 & "', " &
                 "[Total] = " & Val(Total.Text) & ", " &
                 "[SolNet] = " & Val(SolNet.Text) & ", " &
                 "[SolH] = " & Val(SolH.Text) & ", " &
                 "[SolOther] = " & Val(SolOther.Text) & ", " &
                  "[MVAT] = " & Val(MVAT.Text) & ", " &
                 "[Discount] = " & Val(Discount.Text) & ", " &
                 "[Money] = '" & Replace(SMoney.Text, "'", "''") & "', " &
                 "[RMoney] = '" & PM & "', " &
                 "[TSaleE] = '" & S01 & "', " &
                 "[SolM] = " & Val(SolM.Text) & ", " &
                 "[Code] = '" & Replace(SCode.Text.Trim, "'", "''") & "', " &
                 "[Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', " &
                 "[CCode] = '" & Replace(CCode.Text.Trim, "'", "''") & "', " &
                 "[Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', " &
                 "[TPay] = '" & Replace(TPay.Text.Trim, "'", "''") & "', " &
                 "[TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', " &
                 "[PayTime] = " & Val(PayTime.Text) & ", " &
                 "[Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', " &
                 "[SalesMan] = '" & Replace(SalesMan.Text.Trim, "'", "''") & "', " &
                 "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                 "[SP] = " & Change_To_String(SP.Checked) & ", " &
                 "[UserName] = '" & Users_UserName & "', " &
                 "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                 " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' LNumInv keeps the number just written, and the next save of this record passes it to
        ' DataDelete.
        LNumInv = NumInv.Text

        Me.Cursor = Cursors.Default

        Me.Text = Sum_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB
    End Sub

    ''' <summary>
    ''' Validates and saves, reporting the outcome through Ok, which is set False on a sync conflict
    ''' or on any failed check. IsRef True also calls Ref after a successful save. The early exit on
    ''' Check_Sync comes before Open_Net, so only runs that opened the connection reach Close_Net.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next

        If Check_Sync(True) Then Ok = False : Exit Sub

        Call Open_Net()

        ' Sum_Numbers
        Call SumNumbers(1)

        ' Checks run in order, and only the first failure is reported, with focus moved to its
        ' field. A customer is required only when Sum_Rec.Check(21) is set.
        If NumInv.Text = "" Then
            MsgBox(LMessage(161), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle) : NumInv.Focus() : Ok = False
        ElseIf NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle) : Ok = False : SCode.Focus()
        ElseIf NCustomer = "" And Sum_Rec.Check(21) Then
            MsgBox(LMessage(134), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle) : Ok = False : CCode.Focus()
        Else

            ' IsOlder
            Call Is_Older()

            ' Save or not
            If Ok = True Then

                ' Save
                Call SS_Save()

                ' Last MysolM
                MSolM = Val(SolM.Text)

                ' Has_new_message
                Is_Save(19) = True

                ' MSolM now holds the saved SolM value, which CmdCMoney uses as the old rate when
                ' it converts prices.
                NumInv.Focus()

                If IsRef Then Call Ref()

                ' IsChanged is cleared before Garsarex, so Garsarex disables CmdSave.
                IsChanged = False

                Call Garsarex()
            Else

                ' When Ok is False after Is_Older, nothing is written, and NumB is read again for
                ' the typed number.
                MsgBox(LMessage(162), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)

                Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
                NumInv.Focus() : Ok = False
            End If
        End If

        ' OnCloseNet
        Call Close_Net()

    End Sub


    ''' <summary>
    ''' Sets enabled, visible and read-only states from OpenHistory, the Users_CheckL rights, the
    ''' Sum_Rec settings, NumRec and Tag. Later rules override earlier ones, so order matters:
    ''' NumRec = 0 disables export, image, print and change even after the rights enabled them, and
    ''' a "Freeze" tag disables new and change last.
    ''' </summary>
    Private Sub Garsarex()
        On Error Resume Next

        ' Tag Control in Save and new And Print
        CmdExp.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        ' Save
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

        ' Change Event
        TPayE.Enabled = Users_CheckL(130) And Not OpenHistory

        CmdNew.Enabled = Users_CheckL(123) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(125) And Not OpenHistory
        CmdChange.Enabled = Users_CheckL(120) And Not OpenHistory

        SP.Visible = Users_CheckL(126)

        MVAT.Visible = Not TSaleE2.Checked

        NumInv.ReadOnly = Sum_Rec.Check(18)

        ' When Users_CheckL(0) is True these controls keep their current state; only other users
        ' get them from the Sum_Rec settings.
        If Not Users_CheckL(0) Then
            Audit.Enabled = Sum_Rec.Check(7)

            TSaleE2.Enabled = Sum_Rec.Check(7)

            SDate.Enabled = Not Sum_Rec.Check(19)
            Discount.ReadOnly = Sum_Rec.Check(20)
            SolH.ReadOnly = Sum_Rec.Check(20)
        End If

        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False

        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdChange.Enabled = False

        ' All Frez Anebled Controls
        If Val(Tag) = 0 Then
            ' Val("Freeze") is 0, so a "Freeze" tag passes the outer test, while a nonzero numeric
            ' Tag skips it.
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdChange.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recalculates the edited row through Collect_Numbers, then the form totals.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        Call Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, False, 5)
        Call SumNumbers(1)

    End Sub

    ''' <summary>
    ''' Index 1 totals DG1 into the text boxes; any other Index totals DG2 into Maden, Daen and
    ''' Betwen, and Sam True counts only DG2 rows with a value in column 2. dano is cleared for the
    ''' whole run, so a call made in the middle of it does nothing.
    ''' </summary>
    Private Sub SumNumbers(Index As Integer, Optional Sam As Boolean = False)
        On Error Resume Next

        If dano Then
            dano = False

            If Index = 1 Then

                ' The totals start from zero, then each row adds column 3 to SumNum, column 7 to
                ' MVAT and column 8 to Total. Rows with a value in column 0 are counted in
                ' SumLines, and every row header is numbered from 1.
                SumLines.Text = 0
                SolNet.Text = 0
                MVAT.Text = 0
                Total.Text = 0
                SumNum.Text = 0

                With DG1
                    If .RowCount > 0 Then
                        For i = 0 To .RowCount - 1

                            SumNum.Text = Val(SumNum.Text) + Val(.Rows(i).Cells(3).Value)
                            MVAT.Text = Val(MVAT.Text) + Val(.Rows(i).Cells(7).Value)

                            ' Total
                            Total.Text = Val(Total.Text) + Val(.Rows(i).Cells(8).Value)

                            If .Rows(i).Cells(0).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1

                            .Rows(i).HeaderCell.Value = (i + 1).ToString
                        Next

                        ' Digits
                        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                        SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)

                        ' A positive Discount sets SolH as a percentage of Total, and a negative
                        ' one sets SolOther. Zero leaves both as they were. For example, Total 200
                        ' with Discount 10 gives SolH 20, and Discount -5 gives SolOther 10.
                        If Val(Discount.Text) > 0 Then
                            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                        Else
                            If Val(Discount.Text) < 0 Then SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
                        End If

                        ' The summed MVAT is scaled by the share of Total left after SolH, with
                        ' SolOther added back when Check(11) is set. For example, with Total 200,
                        ' MVAT 30 and SolH 20, the result is 30 * 180 / 200 = 27. With Total 0 or
                        ' Check(16) set, MVAT is only rounded, which also avoids dividing by zero.
                        If Val(Total.Text) <> 0 And (Not Sum_Rec.Check(16)) And Sum_Rec.Check(11) Then
                            MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                        ElseIf Val(Total.Text) <> 0 And (Not Sum_Rec.Check(16)) And Not Sum_Rec.Check(11) Then
                            MVAT.Text = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text) / Val(Total.Text), Users_Digits)
                        Else
                            MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                        End If
                        ' SolNet
                        If TSaleE2.Checked Then MVAT.Text = 0
                        ' SolNet = Total + MVAT - SolH, plus SolOther when Check(11) is set.
                        ' Continuing the example, 200 + 27 - 20 = 207. TSaleE2 zeroes MVAT first.
                        If Sum_Rec.Check(11) Then SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits) Else SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                        If Sum_Rec.Check(9) And CodeInv <= 26 Then Call Ins_To_Flex2()
                    End If
                End With

            Else

                ' A zero SolM is set to 1 before the loop, so the divisions by it work. A row uses
                ' SolM as its rate when column 7 or column 2 is empty or column 7 equals SMoney;
                ' otherwise it uses column 8.
                Dim SolMI As Double = 0
                Maden = 0 : Daen = 0 : Betwen = 0

                ' Calculating Against Money
                If Val(SolM.Text) = 0 Then SolM.Text = 1

                ' Insert Total Items
                With DG2
                    If .RowCount > 0 Then
                        For I = 0 To .RowCount - 1
                            If ((Sam = True And .Item(2, I).Value <> "") Or (Sam = False)) Then
                                If .Item(7, I).Value = "" Or .Item(2, I).Value = "" Or .Item(7, I).Value = SMoney.Text Then
                                    SolMI = Val(SolM.Text)
                                Else
                                    SolMI = Val(.Item(8, I).Value)
                                End If
                                ' Users_Check(33) chooses the direction of conversion. When it is
                                ' True, a row of 100 with rate 2 adds 200, and the sum is divided
                                ' by SolM 4 to give 50. When it is False, the row adds 100 / 2 =
                                ' 50, which is multiplied by 4 to give 200.
                                If Users_Check(33) Then
                                    Maden += Val(.Item(0, I).Value) * SolMI
                                    Daen += Val(.Item(1, I).Value) * SolMI
                                Else
                                    Maden += Val(.Item(0, I).Value) / SolMI
                                    Daen += Val(.Item(1, I).Value) / SolMI
                                End If
                            End If

                        Next

                        If Users_Check(33) Then
                            Maden = Math.Round(Maden / Val(SolM.Text), Users_Digits)
                            Daen = Math.Round(Daen / Val(SolM.Text), Users_Digits)
                        Else
                            Maden = Math.Round(Maden * Val(SolM.Text), Users_Digits)
                            Daen = Math.Round(Daen * Val(SolM.Text), Users_Digits)
                        End If

                        Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)

                    End If
                End With

            End If

            ' dano is set back only here, at the end of a run.
            dano = True
        End If
    End Sub

    ''' <summary>
    ''' Inserts after the current row and moves to the new row in the same column; an empty grid
    ''' gets its first row at column 0. Totals are not recalculated, because a blank row adds
    ''' nothing.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next

        ' *************** Insert Lines
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)

        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)

        End If

        Call SomethingChanged()

    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        ' Copying leaves the grid unchanged, so nothing is recalculated.
        Call Cmd_Copy_S6(DG1)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' The helper returns True only when the grid changed, and only then are totals and the
        ' changed state updated.
        If Cmd_Cut_S6(DG1) Then
            Call SumNumbers(1)
            Call SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_S6(DG1, True) Then
            Call SumNumbers(1)
            Call SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' Removes the current row only after the user confirms.
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then

            ' Delete
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)

            Call SumNumbers(1)
            DG1.Focus()
            Call SomethingChanged()
        End If
    End Sub

    ''' <summary>
    ''' Searches from the cell right of the current one to the end of the grid, row by row, matching
    ''' the text anywhere in a cell's formatted value. Hidden columns are skipped. Rows above the
    ''' current one are never searched, and the first match becomes the current cell.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click

        With DG1
            If .RowCount = 0 Then Exit Sub

            SFind = InputBox(LMessage(21), STitle, SFind)

            If SFind <> "" Then

                ' Number Col
                Dim SCol As Integer = .CurrentCell.ColumnIndex + 1

                For I = .CurrentRow.Index To .RowCount - 1
                    For K = SCol To .ColumnCount - 1

                        If .Columns(K).Visible = False Then GoTo 20

                        Ok = InStr(.Rows(I).Cells(K).FormattedValue, SFind) <> 0

                        If Ok = True Then
                            .CurrentCell = .Rows(I).Cells(K)
                            .Rows(I).Cells(K).Selected = True
                            .Focus()
                            Exit Sub
                        End If
20:
                    Next K

                    ' After the first row the search starts again from column 0. DoEvents lets the
                    ' form process messages during long searches.
                    SCol = 0
                    System.Windows.Forms.Application.DoEvents()
                Next I
            End If
        End With
    End Sub

    ''' <summary>
    ''' Converts column 5 of every row from the old rate MSolM to the current SolM. For example, a
    ''' price of 100 with MSolM 1 and SolM 4 becomes 25 when Users_Check(33) is True, and 400
    ''' otherwise. MSolM is then updated, so a second click at the same rate leaves prices
    ''' unchanged.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub

        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            With DG1

                For I = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Call Collect_Numbers(DG1, Audit.Checked, 0, CInt(I), Not TSaleE2.Checked, False, 5)
                Next I
                MSolM = Val(SolM.Text)

                Call SumNumbers(1)
                Call SomethingChanged()

            End With
        End If
    End Sub

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click

        On Error Resume Next

        With DG1
            If .RowCount > 0 Then

                ' Val turns empty or non-numeric input into 0, which leaves the grid unchanged.
                ' Otherwise column 3 is multiplied, for example quantity 3 with 2 entered becomes
                ' 6, and each row is recalculated.
                j = Val(InputBox(LMessage(23), STitle, "1"))

                If j <> 0 Then
                    For I = 0 To .RowCount - 1
                        .Item(3, I).Value = Val(.Item(3, I).Value) * j
                        Call Collect_Numbers(DG1, Audit.Checked, 0, CInt(I), Not TSaleE2.Checked, False, 5)
                    Next I
                    Call SumNumbers(1)
                    Call SomethingChanged()

                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves the Discount percentage into each row's price in column 5. For example, 50 with
    ''' Discount 10 becomes 45, and a negative Discount of -10 raises it to 55.
    ''' </summary>
    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next

        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            With DG1

                For I = 0 To .RowCount - 1
                    .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) - (Val(.Item(5, I).Value) * Val(Discount.Text) / 100), Users_Digits)
                    Call Collect_Numbers(DG1, Audit.Checked, 0, CInt(I), Not TSaleE2.Checked, False, 5)
                Next I
                ' Discount, SolH and a surcharge in SolOther are cleared while dano is False, so
                ' any recalculation triggered in between does nothing. The discount is then
                ' applied only once, in the prices.
                dano = False
                If Val(Discount.Text) < 0 Then SolOther.Text = 0

                Discount.Text = 0
                SolH.Text = 0
                dano = True
                Call SumNumbers(1)
                Call SomethingChanged()

            End With
        End If
    End Sub

End Class
