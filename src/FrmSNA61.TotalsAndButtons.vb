' Keeps the invoice form's totals in step with its two grids and drives its save and line-editing
' buttons. An edit in the item grid DG1 goes through Collect_Numbers for that line. SumNumbers(1)
' then rebuilds the quantity, VAT, discount and net totals, and SumNumbers(2) rebuilds the debit
' and credit sums of the entry grid DG2. S_Save reruns both sums, checks required fields and that
' DG2 balances, and may require an identity record through FrmAMA01 before calling SS_Save between
' Open_Net and Close_Net. The shared dano flag stops SumNumbers from running inside itself, and
' the Ok field carries pass or fail from one step to the next.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlPublic
Imports ACCOUNT.MdlConnectionLite
Imports ACCOUNT.Module00
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module03
Imports ACCOUNT.Module04
Imports ACCOUNT.Module05
Imports ACCOUNT.Module07
Imports ACCOUNT.Module08
Imports System.Windows.Forms.DataGridViewComboBoxColumn

Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the invoice after a chain of checks; each failing check sets Ok to False and leaves
    ''' focus on the field to correct. After a successful save, IsRef also refreshes Ref(1) and
    ''' Ref(2).
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        '------------------------------------------------------
        On Error Resume Next
        '---------------------------------
        If Check_Sync(True) Then Ok = False : Exit Sub
        '---------------------------------
        SumNumbers(1, False)
        ' Sam is True here, so only DG2 rows with column 2 filled count toward the balance checked
        ' below; on-screen edits pass False and count every row.
        SumNumbers(2, True)
        '---------------------------------
        If NumInv.Text = "" Then
            MsgBox(LMessage(149), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False : Exit Sub
        End If
        '---------------------------------
        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle) : Ok = False
            SCode.Focus() : Exit Sub
        End If
        '------------------------------
        If NCustomer = "" And Sum_Rec.Check(21) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle) : Ok = False
            CCode.Focus() : Exit Sub
        End If
        '------------------------------
        If Val(Betwen.Text) <> 0 Then
            ' Betwen holds the absolute gap between the DG2 debit and credit totals, so any
            ' nonzero gap, such as 500 against 480, blocks the save.
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle) : Ok = False
            DG2.Focus() : Exit Sub
        End If
        '------------------------------------------------------
        Is_Older()
        If Ok Then
            '--------------------------------------------------
            If Users_Check(32) And (CodeInv = 24 Or CodeInv = 26) Then
                Dim USupplier As String = "" : Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows(0).Item("Identity").ToString <> "" Then
                    USupplier = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                    Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("UUID").ToString, "'", "''") & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                    '-------------
                    If DS.Tables("Stock_I").Rows.Count = 0 Then
                        ' With no such row, FrmAMA01 opens modally for this account. Ok drops to
                        ' False and comes back True only if Last_UUID_History, blanked just
                        ' before, equals the account's UUID once the dialog closes.
                        Dim StartObj = New FrmAMA01
                        History_Check(185, SCode.Text, "", SName.Text)
                        tNoInv = "" : tTPay = SCode.Text : Ok = False
                        T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                        StartObj.RegistrationName.Text = SName.Text
                        StartObj.Tag = USupplier
                        Last_UUID_History = ""
                        StartObj.ShowDialog(Me)
                        If T_UUID = Last_UUID_History Then Ok = True
                    End If
                    DS.Tables("Stock_I").Clear()
                End If
                DS.Tables("ACC_A").Clear()
                '--------------------------------------------------
                If NCustomer <> "" And USupplier = "" And Ok Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows(0).Item("Identity").ToString <> "" Then
                        USupplier = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                        Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & Replace(DS.Tables("ACC_B").Rows(0).Item("UUID").ToString, "'", "''") & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                        '-------------
                        If DS.Tables("Stock_I").Rows.Count = 0 Then
                            Dim StartObj = New FrmAMA01
                            History_Check(187, CCode.Text, "", Customer.Text)
                            tNoInv = "" : tTPay = CCode.Text : Ok = False
                            T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                            StartObj.RegistrationName.Text = Customer.Text
                            StartObj.Tag = USupplier
                            Last_UUID_History = ""
                            StartObj.ShowDialog(Me)
                            If T_UUID = Last_UUID_History Then Ok = True
                        End If
                        DS.Tables("Stock_I").Clear()
                    End If
                    DS.Tables("ACC_B").Clear()
                End If
            End If
            '------------------------------------------------------
            If Not Ok Then Exit Sub
            '------------------------------------------------------
            Open_Net()
            ' With Sum_Rec.Check(2) set, Is_Paid has the final say on Ok before SS_Save runs.
            If Sum_Rec.Check(2) Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
            If Ok Then
                SS_Save()
                ' MSolM keeps the rate the invoice was saved at; CmdCMoney_Click converts prices
                ' from it to a newly typed rate.
                MSolM = Val(SolM.Text)
                Is_Save(13) = True : NumInv.Focus()
                If IsRef Then Ref(1) : Ref(2)
                IsChanged = False : Majed()
            End If
            '-------------
            Close_Net()
            '------------------------------------------------------
        Else
            ' Reached when Is_Older leaves Ok False; the invoice number is reread through
            ' Read_NumB_StockF before focus returns to it.
            MsgBox(LMessage(95), MsgBoxStyle.Exclamation, STitle)
            Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus() : Ok = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes enabled, visible and read-only states from permissions, history mode, record
    ''' counts and invoice settings; it runs after a save so the form matches its new state.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        CmdPart.Enabled = Not OpenHistory
        ' Save stays available only while there are unsaved changes and NewEdit is set.
        CmdSave.Enabled = If(IsChanged, NewEdit, False)
        CmdNew.Enabled = Users_CheckL(123) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(125) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory

        ' CmdPart shows only for invoice code 24, with a caption chosen by payment type 2 or 3.
        If TPay.SelectedIndex = 2 And CodeInv = 24 Then
            CmdPart.Visible = True : CmdPart.Text = LCommand(95)
        ElseIf TPay.SelectedIndex = 3 And CodeInv = 24 Then
            CmdPart.Visible = True : CmdPart.Text = LCommand(96)
        Else
            CmdPart.Visible = False
        End If

        SP.Visible = Users_CheckL(126)
        MVAT.Visible = Not TSaleE2.Checked
        TPayE.Enabled = Users_CheckL(130)

        NumInv.ReadOnly = Sum_Rec.Check(18)

        ' These Sum_Rec restrictions apply only to users without Users_CheckL(0); for other users
        ' the controls keep their current state.
        If Not Users_CheckL(0) Then
            Audit.Enabled = Sum_Rec.Check(7)
            RMoney10.Enabled = Sum_Rec.Check(1)
            TSaleE1.Enabled = Sum_Rec.Check(1)
            TSaleE2.Enabled = Sum_Rec.Check(7)
            SDate.Enabled = Not Sum_Rec.Check(19)
            Discount.ReadOnly = Sum_Rec.Check(20)
            SolH.ReadOnly = Sum_Rec.Check(20)
        End If

        ' NumRec 0 means no saved record to export, attach images to or print, so these buttons
        ' turn off whatever the steps above set.
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False

        If Not Users_Check(32) Or (CodeInv <> 24 And CodeInv <> 26) Then
            TabControl1.TabPages.RemoveByKey("TabPage3")
        End If

        CmdExport.Enabled = Not OpenHistory
        CmdUpLoad.Enabled = NewEdit And Not Is_Upload

        If NumRec = 0 Then CmdExport.Enabled = False
        If NumRec = 0 Then CmdUpLoad.Enabled = False

        ' Val returns 0 for a non-numeric Tag, so the text "Freeze" passes this test and disables
        ' CmdNew.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then CmdNew.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the edited line at Col, Row through Collect_Numbers, then refreshes both sets of
    ''' totals.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        '------------------------------------------------------
        Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, False, 5)
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' Index 1 totals the item grid DG1 and any other value totals the entry grid DG2; Sam limits
    ''' DG2 to rows with column 2 filled. Both paths end by setting Balance to net minus paid.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        '------------------------------------------------------
        Dim I As Integer, SolTemp As Double

        On Error Resume Next
        '------------------------------------------------------
        If Not dano Then Exit Sub
        ' Writing to the total boxes below can raise their change events. While dano is False a
        ' nested call returns at once, and dano is set True again only at the end.
        dano = False
        '------------------------------------------------------
        If Index = 1 Then
            SumLines.Text = 0 : SolNet.Text = 0 : MVAT.Text = 0
            Total.Text = 0 : SumNum.Text = 0
            '------------------------------------------------------
            If DG1.RowCount > 0 Then
                For I = 0 To DG1.RowCount - 1
                    ' Columns 3, 7 and 8 hold quantity, line VAT and line amount; a row counts
                    ' toward SumLines only when column 0 is filled.
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(3, I).Value)
                    MVAT.Text = Val(MVAT.Text) + Val(DG1.Item(7, I).Value)
                    Total.Text = Val(Total.Text) + Val(DG1.Item(8, I).Value)
                    If DG1.Item(0, I).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next
                '--------------------------------------------------
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                '-------------------------------------------------- 
                If Val(Discount.Text) > 0 Then
                    ' A positive Discount is a percentage moved into SolH, so 10 on 200 gives 20.
                    ' A negative Discount is a surcharge moved into SolOther, so -5 on 200 gives
                    ' 10. At zero, both boxes keep their current amounts.
                    SolH.Text = Math.Round((Val(Total.Text) * Val(Discount.Text)) / 100, Users_Digits)
                ElseIf Val(Discount.Text) < 0 Then
                    SolOther.Text = Math.Round((Val(Total.Text) * Math.Abs(Val(Discount.Text))) / 100, Users_Digits)
                End If
                '--------------------------------------------------

                If Val(Total.Text) <> 0 And Not Sum_Rec.Check(16) And TSaleE1.Checked Then
                    ' Line VAT is rescaled to the discounted base, so total 200, VAT 30 and SolH
                    ' 20 give 180 × 30 / 200 = 27. SolOther joins the base only when TSaleE1 is
                    ' checked. Check(16) or a zero total leaves VAT as summed, which also avoids
                    ' dividing by zero.
                    MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                ElseIf Val(Total.Text) <> 0 And Not Sum_Rec.Check(16) And Not TSaleE1.Checked Then
                    MVAT.Text = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(MVAT.Text)) / Val(Total.Text), Users_Digits)
                Else
                    MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                End If

                If TSaleE2.Checked Then MVAT.Text = 0
                '--------------------------------------------------
                If TSaleE1.Checked Then
                    ' Continuing the example, the net is 200 + 27 − 20 = 207. Payment type 0 then
                    ' copies the whole net into SolD.
                    SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
                End If

                If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
                '-------------------
                If Sum_Rec.Check(9) Then Ins_To_Flex2()
            End If
        Else
            SolTemp = 0
            ' A zero header rate is forced to 1 so the divisions below cannot fail.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            '------------------------------------------------------
            If DG2.RowCount > 0 Then
                For I = 0 To DG2.RowCount - 1
                    If (Sam = True And DG2.Item(2, I).Value <> "") Or Not Sam Then
                        ' Rows with no currency in column 7, no value in column 2, or the header
                        ' currency SMoney use the header rate SolM; other rows use their own rate
                        ' in column 8.
                        If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney.Text Then SolTemp = Val(SolM.Text) Else SolTemp = Val(DG2.Item(8, I).Value)
                        ' Users_Check(33) picks whether a rate multiplies or divides amounts. In
                        ' multiply mode a 100 row at rate 3.75 adds 375, and the final division by
                        ' a SolM of 1 leaves 375. A row in the header currency is multiplied and
                        ' then divided by SolM, so it keeps its own value.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, I).Value) * SolTemp
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, I).Value) * SolTemp
                        Else
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, I).Value) / SolTemp
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, I).Value) / SolTemp
                        End If
                    End If
                Next
                '--------------------------------------------------
                If Users_Check(33) Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                '--------------------------------------------------
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If

        dano = True : Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        '------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Adds a blank row below the current one, or as the first row of an empty grid, and moves to
    ''' the same column of the new row.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S6(DG1)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Totals are rebuilt only when the helper reports that the grid changed.
        If Cmd_Cut_S6(DG1) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_S6(DG1, True) Then SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, removes only the current row, then rebuilds both sets of totals.
    ''' </summary>
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical +
            MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : SomethingChanged()
            SumNumbers(1, False) : SumNumbers(2, False) : DG1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Searches forward for the text in formatted cell values, across visible columns and then down
    ''' the rows, and stops at the last row without wrapping. SFind keeps the last search term as
    ''' the prompt's default.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        Dim i As Integer, j As Integer

        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            ' The scan begins one column right of the current cell. After each row the column
            ' restarts at 0, and DoEvents keeps the form responsive on long grids.
            j = DG1.CurrentCell.ColumnIndex + 1
            For i = DG1.CurrentRow.Index To DG1.RowCount - 1
                For j = j To DG1.ColumnCount - 1
                    If DG1.Columns.Item(j).Visible Then
                        Ok = InStr(DG1.Item(j, i).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Item(j, i)
                            DG1.Item(j, i).Selected = True : DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next : j = 0 : Application.DoEvents()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Converts each price in column 5 from the saved rate MSolM to the rate now in SolM. In
    ''' multiply mode, 375 at old rate 1 becomes 375 × 1 / 3.75 = 100 at rate 3.75; divide mode uses
    ''' the inverse ratio.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        Dim I As Integer
        '---------------------------------------------------
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        '-------------------------------------------
        If MsgBox(LMessage(22), MsgBoxStyle.Question +
            MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                For I = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, False, 5)
                Next
                ' MSolM takes the new rate so that a second click does not convert the prices
                ' again.
                MSolM = Val(SolM.Text) : SumNumbers(1, False)
                SumNumbers(2, False) : SomethingChanged()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Multiplies every quantity in column 3 by a whole number from the prompt. An empty,
    ''' non-numeric or zero answer cancels, and CInt rounds fractional input, turning 2.5 into 2.
    ''' </summary>
    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        Dim I As Integer
        '---------------------------------------------------
        On Error Resume Next
        '-------------------------------------------
        If DG1.RowCount > 0 Then
            j = CInt(Val(InputBox(LMessage(23), STitle, "1")))
            If j = 0 Then Exit Sub
            With DG1
                For I = 0 To .RowCount - 1
                    .Item(3, I).Value = Val(.Item(3, I).Value) * j
                    Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, False, 5)
                Next
                SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            End With
        End If
    End Sub

    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) Handles CmdCDiscount.Click
        Dim I As Integer
        '---------------------------------------------------
        On Error Resume Next
        '-------------------------------------------
        If MsgBox(LMessage(22), MsgBoxStyle.Question +
            MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                For I = 0 To .RowCount - 1
                    ' A negative Discount raises prices instead, so 200 at -5 becomes 210.
                    .Item(5, I).Value = Math.Round(Val(.Item(5, I).Value) - (Val(.Item(5, I).Value) * Val(Discount.Text)) / 100, Users_Digits)
                    Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, False, 5)
                Next
                ' The header discount has now gone into each line price (200 at 10% becomes 180).
                ' It is cleared, with a surcharge it put in SolOther, while dano is False so that
                ' editing the boxes cannot set off a recalculation that applies it a second time.
                dano = False
                If Val(Discount.Text) < 0 Then SolOther.Text = 0
                Discount.Text = 0 : SolH.Text = 0
                dano = True : SumNumbers(1, False) : SumNumbers(2, False) : SomethingChanged()
            End With
        End If
    End Sub

End Class
