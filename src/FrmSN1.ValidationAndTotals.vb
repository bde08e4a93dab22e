' Saves an invoice-like form with two grids: DG1 holds item lines (quantity, unit price,
' percentage deduction, percentage tax, total) and DG2 holds debit and credit amounts in several
' currencies. S_Save first recomputes both grids' totals through SumNumbers, then requires an
' account code and a balanced DG2, asks whether to post, calls SS_Save, refreshes buttons through
' Majed and can optionally call Ref. Sum_Qty recomputes one DG1 row and then both totals. Copy and
' Cut fill the shared CardG_* variables, and Paste reads them back into new rows. The flags Ok,
' Send and dano are shared across these methods and decide whether each step goes ahead.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module2
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ok carries the outcome: each rejection sets it False before leaving, and Is_Older, Is_Paid
    ''' and SS_Save feed it, so later steps and callers read Ok instead of a return value. Because
    ''' of On Error Resume Next, a failing statement is skipped and the next one runs.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' Totals are recomputed before any check so that Betwen matches the current grids; the DG2
        ' pass uses Sam True, so only rows with a value in column 2 count.
        Call SumNumbers(1, False)
        Call SumNumbers(2, True)
        '------------------------------------------------------
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Exit Sub
        End If
        '-------------------------------------------------------
        If Val(Betwen.Text) <> 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Exit Sub
        End If
        '-------------------------------------------------------
        If Trim(NumInv.Text) = "" Then
            Ok = True
        Else
            Call Is_Older()
        End If
        '--------------------------------------------------------
        If Ok = True Then

            ' The posting prompt appears only when Users_Check(12) is False and Send is not
            ' already True; otherwise posting is forced on. MsgBox returns 2 for Cancel (abort
            ' with Ok False), 6 for Yes (post) and 7 for No (save without posting).
            If Users_Check(12) = False And Send = False Then
                i = MsgBox("هل تريد ترحيل الفاتورة ؟", MsgBoxStyle.Question + _
                MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNoCancel, STitle)
                If i = 2 Then
                    Ok = False
                    Exit Sub
                ElseIf i = 6 Then
                    Send = True
                Else
                    Send = False
                End If
            Else
                Send = True
            End If
            '----------------------------------------------------
            If Ok Then
                '------- التحقق من الفاتورة قبل التخزين
                If Users_Check(15) Then
                    Ok = Is_Paid(NoInv.Text, SCode.Text)
                End If
                '----------------------------------------------------
                If Ok Then
                    Call SS_Save()
                    ' If SS_Save clears Ok, the buttons, MSolM and Is_Save(9) are left as they
                    ' were.
                    If Ok = False Then Exit Sub
                    Call Majed()
                    MSolM = Val(SolM.Text)
                    Is_Save(9) = True
                    NumInv.Focus()
                    '========= ترحيل المخزون تلاقئياً
                    If IsRef = True Then
                        Call Ref(1)
                        Call Ref(2)
                    End If
                End If
            End If
        Else
            MsgBox("رقم الفاتورة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            ' NumB is read after this call and written into NumInv only when Users_Check(4) allows
            ' it; either way Ok ends False, so the user has to save again.
            Call Read_NumB_Stock_F(NoInv.Text, NumB)
            If Users_Check(4) Then NumInv.Text = NumB
            NumInv.Focus()
            Ok = False
        End If
    End Sub
    '-------------------------------------------------
    Private Sub Majed()
        ' Sets button availability from user rights after a save. Each invoice-type group uses its
        ' own Users_CheckL indices for Audit, CmdNew, CmdPrint and SP, and a type outside these
        ' groups leaves those four controls unchanged. The last two statements run after the
        ' rights are applied: NumRec 0 disables print and export, and NumQ 0 disables CmdMaster,
        ' whatever the rights say.
        On Error Resume Next
        CmdSave.Enabled = New_Edit(9)
        '--------------------------------------------
        If NoInv.Text = "مبيعات" Or NoInv.Text = "مر." & "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر." & "مبيعات نقدية" Then
            Audit.Enabled = Users_CheckL(70)
            CmdNew.Enabled = Users_CheckL(63)
            CmdPrint.Enabled = Users_CheckL(65)
            SP.Visible = Users_CheckL(66)
        ElseIf NoInv.Text = "مشتريات" Or NoInv.Text = "مر." & "مشتريات" Then
            Audit.Enabled = Users_CheckL(60)
            CmdNew.Enabled = Users_CheckL(53)
            CmdPrint.Enabled = Users_CheckL(55)
            SP.Visible = Users_CheckL(56)
        ElseIf NoInv.Text = "إخراج" Or NoInv.Text = "إدخال" Or _
        NoInv.Text = "إخراج أمانات" Or NoInv.Text = "إدخال أمانات" Then
            Audit.Enabled = Users_CheckL(80)
            CmdNew.Enabled = Users_CheckL(73)
            CmdPrint.Enabled = Users_CheckL(75)
            SP.Visible = Users_CheckL(76)
        End If
        '---------------------------------
        If TPay.Text = "تقسيط" Then
            CmdPart.Visible = True
            CmdPart.Text = "الأقساط"
        ElseIf TPay.Text = "حوالة" Then
            CmdPart.Visible = True
            CmdPart.Text = "الحوالات"
        Else
            CmdPart.Visible = False
        End If
        '---------------------------------
        CmdExp.Enabled = True
        CmdMaster.Enabled = Users_CheckL(0)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        '-----------------------------------------
        If NumRec = 0 Then CmdPrint.Enabled = False : CmdExp.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False

    End Sub
    '-------------------------------------------------
    Private Sub CmdInsert_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmdInsert.Click
        ' Inserts a blank row directly below the current row and moves into it, keeping the
        ' column. On an empty grid the new row becomes row 0 at column 0. Inserting below leaves
        ' CurrentRow's index unchanged, so Index + 1 addresses the new row.
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Exit Sub
        End If
        DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Copies the 18 cells (columns 0–17) of the current DG1 row into the shared CardG_* variables
    ''' that CmdPast_Click reads. Columns 8 and 10–14 pass through Val, so a blank cell becomes 0.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmdCopy.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_Daen = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Maden = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(13, DG1.CurrentRow.Index).Value)
        CardG_SolM = Val(DG1.Item(14, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(15, DG1.CurrentRow.Index).Value
        ' An empty date cell takes the form's SDate instead, so every copied date is a string in
        ' R_Date format.
        If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG1.Item(16, DG1.CurrentRow.Index).Value, R_Date)
        End If
        If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG1.Item(17, DG1.CurrentRow.Index).Value, R_Date)
        End If
    End Sub

    ''' <summary>
    ''' Captures the row exactly as CmdCopy_Click does, then blanks every cell instead of deleting
    ''' the row, so the row count and positions stay the same.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmdCut.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_Daen = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Maden = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(13, DG1.CurrentRow.Index).Value)
        CardG_SolM = Val(DG1.Item(14, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(15, DG1.CurrentRow.Index).Value
        If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG1.Item(16, DG1.CurrentRow.Index).Value, R_Date)
        End If
        If DG1.Item(17, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG1.Item(17, DG1.CurrentRow.Index).Value, R_Date)
        End If
        DG1.Item(0, DG1.CurrentRow.Index).Value = ""
        DG1.Item(1, DG1.CurrentRow.Index).Value = ""
        DG1.Item(2, DG1.CurrentRow.Index).Value = ""
        DG1.Item(3, DG1.CurrentRow.Index).Value = ""
        DG1.Item(4, DG1.CurrentRow.Index).Value = ""
        DG1.Item(5, DG1.CurrentRow.Index).Value = ""
        DG1.Item(6, DG1.CurrentRow.Index).Value = ""
        DG1.Item(7, DG1.CurrentRow.Index).Value = ""
        DG1.Item(8, DG1.CurrentRow.Index).Value = ""
        DG1.Item(9, DG1.CurrentRow.Index).Value = ""
        DG1.Item(10, DG1.CurrentRow.Index).Value = ""
        DG1.Item(11, DG1.CurrentRow.Index).Value = ""
        DG1.Item(12, DG1.CurrentRow.Index).Value = ""
        DG1.Item(13, DG1.CurrentRow.Index).Value = ""
        DG1.Item(14, DG1.CurrentRow.Index).Value = ""
        DG1.Item(15, DG1.CurrentRow.Index).Value = ""
        DG1.Item(16, DG1.CurrentRow.Index).Value = ""
        DG1.Item(17, DG1.CurrentRow.Index).Value = ""
        ' The totals are recomputed with Sam False, so every DG2 row counts.
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmdPast.Click
        On Error Resume Next
        ' Val turns a cancelled or non-numeric answer into 0, and the loop then runs zero times.
        ' Each pass inserts below the current row and moves onto it, so a count of 3 puts three
        ' consecutive copies under the starting row.
        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, 1))
        For K As Integer = 1 To i
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
                DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Else
                DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
            End If
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            ' Column 5 goes through Ins_Num first, and the raw copied value is kept if that yields
            ' an empty cell. Writing the cell back into CardG_RMoney makes the next copy start
            ' from the value just placed.
            DG1.Item(5, DG1.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
            If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then DG1.Item( _
            5, DG1.CurrentRow.Index).Value = CardG_RMoney
            CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_Daen
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Maden
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_SolM
            DG1.Item(15, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(16, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(17, DG1.CurrentRow.Index).Value = CardG_Date2
        Next
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
    End Sub
    '-------------------------------------------------
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        ' Works only on a row with a code in column 2. With a unit price in column 12: total = qty
        ' × price, less column 10 as a percent, and column 14 = total × column 11 percent. For
        ' example, qty 3, price 10, column 10 = 5 and column 11 = 10 give 30, then a total of 28.5
        ' and 2.85 in column 14. Without a price but with a quantity, price = total ÷ qty instead.
        ' Each value is rounded to Users_Digits.
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                '=======================================
                If Val(.Item(12, Row).Value) <> 0 Then
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    .Item(13, Row).Value = Val(.Item(13, Row).Value) - ( _
                    (Val(.Item(13, Row).Value)) * (Val(.Item(10, Row).Value) / 100))
                    .Item(13, Row).Value = Math.Round(.Item(13, Row).Value, Users_Digits)
                    .Item(14, Row).Value = Math.Round(Val(.Item(13, Row).Value) * Val(.Item(11, Row).Value) / 100, Users_Digits)
                ElseIf Val(.Item(8, Row).Value) <> 0 Then
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                End If
                '-------------------------------------------
                If Users_Check(19) And (Val(.Item(8, Row).Value) > 0) And Col = 8 And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية") Then
                    Call Add_Free_Item(NumRec, DG1, SCode.Text)
                End If
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            End If
        End With
    End Sub
    '-------------------------------------------------
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        ' dano guards against reentry: it is False while a pass runs, so nested calls return at
        ' once. It must be True before the first call or nothing is totalled, and On Error Resume
        ' Next lets the final reset run even after an error.
        On Error Resume Next
        If dano = False Then Exit Sub
        dano = False
        Dim I1 As Integer, Type As Double, I2 As Integer
        ' Index 1 totals DG1: column 14 into MVAT, column 13 into Total and column 8 into SumNum.
        ' An empty DG1 leaves these at 0 and skips the rest, including Ins_To_Flex2.
        If Index = 1 Then
            Total.Text = 0 : SumNum.Text = 0 : SolNet.Text = 0 : MVAT = 0
            If DG1.RowCount > 0 Then
                For I1 = 0 To DG1.RowCount - 1
                    MVAT = MVAT + Val(DG1.Item(14, I1).Value)
                    Total.Text = Val(Total.Text) + Val(DG1.Item(13, I1).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, I1).Value)
                Next
                MVAT = Math.Round(MVAT, Users_Digits)
                ' MVAT is still summed but is zeroed when Users_Check(17) is off.
                If Users_Check(17) = False Then
                    MVAT = 0
                End If
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' A nonzero Discount percentage recomputes SolH; with Discount 0 the existing SolH
                ' is kept. Example: Total 200, Discount 5, MVAT 28 and SolOther 2 give SolH 10 and
                ' SolNet 200 + 28 − 10 + 2 = 220.
                If Val(Discount.Text) <> 0 Then
                    SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                End If
                SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                ' A cash payment copies SolNet into SolD, but the cash-sales check that follows
                ' wins and sets SolD to 0 for those invoice types.
                If TPay.Text = "نقدي" Then
                    SolD.Text = SolNet.Text
                End If
                If (NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر." & "مبيعات نقدية") Then
                    SolD.Text = 0
                End If
                Call Ins_To_Flex2(Sam)
            End If
        Else
            ' Any Index other than 1 totals DG2. A SolM of 0 is forced to 1 because both sums are
            ' divided by it.
            Type = 0
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For I2 = 0 To DG2.RowCount - 1
                    ' And binds tighter than Or, so a row counts when Sam is False or when its
                    ' column 2 is non-empty.
                    If (Sam = True) And (DG2.Item(2, I2).Value <> "") Or Sam = False Then
                        ' A row with no currency in column 6, no column 2 value, or the form's own
                        ' SMoney uses SolM as its rate and gets RMoney written into column 8; any
                        ' other row uses its own rate from column 7.
                        If DG2.Item(6, I2).Value = "" Or DG2.Item(2, I2).Value = "" Or DG2.Item(6, I2).Value = SMoney.Text Then
                            Type = Val(SolM.Text) : DG2.Item(8, I2).Value = RMoney.Text
                        Else
                            Type = Val(DG2.Item(7, I2).Value)
                        End If
                        '-------------------------------------------------------
                        Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, I2).Value) * Type)
                        Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, I2).Value) * Type)
                    End If
                Next
                ' Dividing by SolM converts both sums back. Example: with SolM 1, a row in SMoney
                ' with debit 100 and a foreign row at rate 5 with credit 20 give Maden 100, Daen
                ' 100 and Betwen 0, which lets S_Save proceed.
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
    End Sub

End Class
