' Validates and saves the current document, recomputes the totals of grids DG0 to DG3, and sets
' which buttons and fields are enabled. S_Save first refreshes totals through SumNumbers, then
' checks the header fields and the balance, then calls Is_Older and SS_Save, optionally reloads
' grids through Ref, and finally calls Majed to update the buttons. SumNumbers shares the dano
' flag with the rest of the form, so a total cannot be recomputed while another recomputation is
' running. Each routine uses On Error Resume Next, so a failing statement is skipped and execution
' continues with the next one.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlPrint
Imports CrystalDecisions.CrystalReports.Engine
Imports E_Invoice
Imports Newtonsoft.Json
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json.Linq
Imports System.Management

Partial Public Class FrmVELLANO30
    Inherits Form

    ''' <summary>
    ''' Ok is left False on every refusal path, so callers can tell whether the save went through.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        ' When Check_Sync returns True, the routine exits before Open_Net is called, so there is
        ' no connection to close.
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        Open_Net()

        ' Type 18 totals only grid 3. Other types total grids 1 and 2, and also grid 0 unless the
        ' type is 19. This must run before the balance check, because Betwen is written by
        ' SumNumbers(0).
        If CodeInv = 18 Then
            SumNumbers(3)

        Else
            SumNumbers(1)
            SumNumbers(2)
            If Not CodeInv = 19 Then SumNumbers(0)

        End If

        ' The checks run in order, and only the first failing one shows its message. The code,
        ' customer and balance rules apply only to types 16 and 17, and the customer rule only
        ' when Coll_Rec.Check(18) is set.
        If NumInv.Text = "" Then
            MsgBox(LMessage(161), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
        ElseIf NumCode = "" And (CodeInv = 16 Or CodeInv = 17) Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        ElseIf NCustomer = "" And Coll_Rec.Check(18) = True And (CodeInv = 16 Or CodeInv = 17) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
        ElseIf Not Val(Betwen.Text) = 0 And (CodeInv = 16 Or CodeInv = 17) Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
        Else

            ' Is_Older sets Ok, and that decides whether SS_Save runs or the user is warned
            ' instead.
            Call Is_Older()
            If Ok = True Then

                SS_Save()
                MSolM = Val(SolM.Text)
                Is_Save(15) = True
                NumInv.Focus()
                ' The grids are reloaded in the same per-type selection used for the totals.
                If IsRef Then
                    If CodeInv = 18 Then
                        Ref(3)
                    Else
                        Ref(1)
                        Ref(2)
                        If Not CodeInv = 19 Then Ref(0)
                    End If
                End If
                IsChanged = False
                Call Majed()
            Else
                MsgBox(LMessage(162), MsgBoxStyle.Exclamation, STitle)
                Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
            End If
        End If
        ' Because errors do not stop the routine, this line is still reached after a failing step
        ' on the paths past Check_Sync.
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets the enabled and visible state of the form's buttons from the user's permissions, the
    ''' form's state, and whether a record or grid data is loaded. It runs again after each save.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        ' Save is enabled only when there are unsaved changes, and then only if NewEdit allows it.
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        TPayE.Enabled = Users_CheckL(90) And Not OpenHistory

        CmdNew.Enabled = Users_CheckL(83) And Not OpenHistory
        CmdMake.Enabled = Users_CheckL(83) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(85) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        SP.Visible = Users_CheckL(86)

        NumInv.ReadOnly = Coll_Rec.Check(14)
        ' These per-field restrictions are applied only for users without Users_CheckL(0). For
        ' other users, the fields keep whatever state they already had.
        If Not Users_CheckL(0) Then
            Send.Enabled = Coll_Rec.Check(3)
            RMoney10.Enabled = Coll_Rec.Check(4)
            TSale.Enabled = Not Coll_Rec.Check(15)
            SDate.Enabled = Not Coll_Rec.Check(16)
            SolOther.ReadOnly = Coll_Rec.Check(17)
        End If
        ' With no record loaded, the actions that need one are disabled, even if permissions allow
        ' them.
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdMake.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False

        ' A non-numeric Tag equal to "Freeze" turns off creating, making and correcting documents.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdMake.Enabled = False
                CmdCorrection.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gathers the edited cell's numbers in grid Index, then refreshes that grid's totals and the
    ''' grid 0 balance.
    ''' </summary>
    Private Sub Sum_Qty(Index As Integer, Col As Integer, Row As Integer)
        On Error Resume Next

        Dim T As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
        Collect_Numbers(T, False, Col, Row, False, False, 3)
        Add_Remove_Gather(Index, T, Col, Row, False)

        SumNumbers(Index)
        SumNumbers(0)
    End Sub
    Private Sub SumNumbers(Index As Integer)
        On Error Resume Next
        Dim MMSolM As Double, E As Integer, i As Object, Tot As Double, T As Object, SL As Object, Sa As Object, SK As Object, Z As Object
        ' dano works as a reentrancy guard. It is cleared while totals are written and set again
        ' on every exit path, including the early exit for an empty grid.
        If dano = False Then Exit Sub
        dano = False
        If Index = 0 And Not CodeInv = 18 And Not CodeInv = 19 Then
            MMSolM = 0
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If Not DG0.RowCount > 0 Then dano = True : Exit Sub
            For E = 0 To DG0.RowCount - 1
                If Not DG0.Item(2, E).Value = "" Then
                    ' Rows with no currency, or in the header currency, use the header rate SolM;
                    ' other rows use their own rate from column 8, or SolM when that rate is empty
                    ' or zero and the rate divides.
                    If DG0.Item(7, E).Value = "" Or DG0.Item(2, E).Value = "" Or DG0.Item(7, E).Value = SMoney.Text Then
                        MMSolM = Val(SolM.Text)
                    Else
                        MMSolM = Val(DG0.Item(8, E).Value)
                        If MMSolM = 0 And Not Users_Check(33) Then MMSolM = Val(SolM.Text)
                    End If
                    ' Example: a row holds 100 with its own rate 4 and a header rate of 2. Without
                    ' Users_Check(33), the row adds 100/4=25, and the final step turns that into
                    ' 25*2=50. With it, the row adds 100*4=400, and the final step turns that into
                    ' 400/2=200.
                    If Users_Check(33) Then
                        Maden.Text = Val(Maden.Text) + Val(DG0.Item(0, E).Value) * MMSolM
                        Daen.Text = Val(Daen.Text) + Val(DG0.Item(1, E).Value) * MMSolM

                    Else
                        Maden.Text = Val(Maden.Text) + Val(DG0.Item(0, E).Value) / MMSolM
                        Daen.Text = Val(Daen.Text) + Val(DG0.Item(1, E).Value) / MMSolM

                    End If

                End If
            Next
            ' This converts the sums accumulated above back into the header rate, rounded to
            ' Users_Digits.
            If Users_Check(33) Then
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            ' Betwen is the unsigned gap between the two sides, and S_Save refuses a save when it
            ' is non-zero. Index 0 does nothing for types 18 and 19.
            Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)

        ElseIf Index > 0 Then
            Tot = 0
            T = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            SL = Me.Controls.Find("Total" & Index, True).FirstOrDefault
            Sa = Me.Controls.Find("SumNum" & Index, True).FirstOrDefault
            SK = Me.Controls.Find("SumLines" & Index, True).FirstOrDefault
            Z = Me.Controls.Find("SumKg" & Index, True).FirstOrDefault


            SL.Text = 0
            Sa.Text = 0
            SK.Text = 0
            Z.Text = 0
            If T.RowCount > 0 Then
                For i = 0 To T.RowCount - 1
                    If Not Users_Check(11) Then Tot = Tot + Val(T.Item(7, i).Value)

                    Sa.Text = Val(Sa.Text) + Val(T.Item(8, i).Value)
                    Z.Text = Val(Z.Text) + Val(T.Item(8, i).Value) * Val(T.Item(18, i).Value)

                    SL.Text = Val(SL.Text) + Val(T.Item(11, i).Value)

                    If T.Item(2, i).Value <> "" Then
                        SK.Text = Val(SK.Text) + 1
                    End If

                    ' Row headers are renumbered from 1, so numbering stays in order after rows
                    ' are inserted or deleted.
                    T.Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                SL.Text = Math.Round(Val(SL.Text), Users_Digits)
                Z.Text = Math.Round(Val(Z.Text), Users_Digits)
                Sa.Text = Math.Round(Val(Sa.Text), Users_Digits)
                ' When column 7 adds up to a non-zero value, it is appended to the column 8 total,
                ' for example "12 / 15".
                If Not Tot = 0 Then Sa.Text = Sa.Text & " / " & Tot
                If Coll_Rec.Check(6) = True Then Ins_To_Flex2()

            End If

        End If

        dano = True
    End Sub

    ''' <summary>
    ''' The grid is chosen by the button's Tag. The new row goes below the current row, or becomes
    ''' row 0 when the grid is empty.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert1.Click, CmdInsert2.Click, CmdInsert3.Click
        On Error Resume Next
        With CType(Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault, DataGridView)
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)
            Else
                .Rows.Insert(.CurrentRow.Index + 1)
                ' The current row is still the old one after the insert, so index plus one is the
                ' new row, and the cursor keeps the same column.
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
        Call SomethingChanged()
    End Sub

    ''' <summary>
    ''' The grid is chosen by the button's Tag, and the copy is handed to Cmd_Copy_S3 together with
    ''' the date field.
    ''' </summary>
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy1.Click, CmdCopy2.Click, CmdCopy3.Click
        Dim T As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        Call Cmd_Copy_S3(T, SDate)
    End Sub

End Class
