' Saves the record shown on the form to the ACC_D table, writes one account entry per grid row,
' and handles the grid and toolbar buttons. A save runs CmdSave or CmdNew into S_Save, which
' recomputes totals with SumNumbers, validates them, calls Is_Older and then SS_Save, which does
' the database writes between Open_Net and Close_Net. The methods share form-level state: NumRec
' (0 until a row exists), UUID, NoInv, NewEdit, IsChanged and the flag Ok. Ok carries a save's
' failure back to CmdNew. Majed sets which controls are enabled after a save and depends on
' NumRec, IsChanged and OpenHistory.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Threading.Thread
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs under On Error Resume Next, so a failing step does not stop the steps after it. When
    ''' NumRec is 0 it first adds an empty ACC_D row. It then overwrites every column of the row
    ''' whose UUID matches and saves each grid row again.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        ' History_Check is called with 37 on every save, and with 36 only when a new row is added
        ' below.
        Call History_Check(37, SNumRec.Text, OperationType2(0), Maden.Text & " " & SMoney.Text)
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Last_UUID_History = UUID
        NumP = 1
        ' Runs before the per-row loop, so the entries for this UUID are cleared before the grid
        ' rows are written again.
        Call RemoveVouchersAccountsBalance(UUID, 0, "")
        ' NumRec 0 means no ACC_D row exists yet. Read_NumB_ACC_D returns the number through the
        ' ByRef variable i, which is then copied into NumB.
        If NumRec = 0 Then
            If SNumRec.ReadOnly = False Then
                Call Read_NumB_ACC_D(0, NoInv, "", "", i, NumCodeD, "")
                NumB.Text = i
            Else
                ' When the record number field is read-only, the lookup is filtered with "000000"
                ' and the current record number instead of empty strings.
                Call Read_NumB_ACC_D(0, NoInv, "", "000000", i, NumCodeD, SNumRec.Text)
                NumB.Text = i
            End If
            Call History_Check(36, SNumRec.Text, OperationType2(0), Maden.Text & " " & SMoney.Text)
            ' The number returned by Add_Empty_Rec is stored in NumRec, so later saves of this
            ' record skip this block and only update.
            NumRec = Add_Empty_Rec(12, "ACC_D", 0, SNumRec.Text, NoInv, UUID)
        End If
        ' Text fields are trimmed and their single quotes doubled. Numeric fields pass through
        ' Val, so empty text is written as 0. LastDate is set to today's date.
        Call DataUpDate("ACC_D", "[NumCodeD] = " & NumCodeD & ", [NumRec] = '" & SNumRec.Text.Trim().Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NoInvE] = '" & OperationType2(0) & "', [SSendE] = '', [NumB] = " & NumB.Text & ", [Code] = 0, [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Trim().Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & NameD.Text.Trim().Replace("'", "''") & "', [Note] = '" & Note.Text.Trim().Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SNumRec.Text, NoInv, 0, False)
        With DG
            For Row As Integer = 0 To .RowCount - 1
                ' A row that has a value in column 2 but no date in column 12 gets the form's
                ' date, so CDate in the next call receives a value.
                If .Item(12, Row).Value = "" And .Item(2, Row).Value <> "" Then .Item(12, Row).Value = Format(SDate.Value, "dd/MM/yyyy")
                ' Columns 0, 1, 8, 13 and 16 are converted with Val and the other columns are
                ' passed as stored. If CDate fails on an empty date, Resume Next skips this call
                ' for that row.
                Call Save_Accounts_To_Vouchers(Val(.Item(0, Row).Value), Val(.Item(1, Row).Value), .Item(2, Row).Value, .Item(3, Row).Value, .Item(4, Row).Value, .Item(5, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, Val(.Item(8, Row).Value), .Item(11, Row).Value, .Item(15, Row).Value, Val(.Item(13, Row).Value), .Item(10, Row).Value, .Item(14, Row).Value, Val(.Item(16, Row).Value), CDate(.Item(12, Row).Value), UUID, SNumRec.Text, NoInv, SMoney.Text, SolM.Text, Send.Checked, "", 0, .Item(17, Row).Value, 0)
            Next Row
        End With
        Me.Cursor = Windows.Forms.Cursors.Default
        Me.Text = TVoucher01(20) & " / " & Users_UserName
    End Sub
    ''' <summary>
    ''' Every rejected path sets Ok to False, so CmdNew can tell that the save did not happen.
    ''' Check_Sync exits before Open_Net, so that path needs no Close_Net.
    ''' </summary>
    Private Sub S_Save(ByVal Is_Ref As Boolean)
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        SNumRec.Text = SNumRec.Text.Trim()
        Call Open_Net()
        ' With Sam True only rows with column 2 filled are counted, so the Betwen check below uses
        ' exactly those rows.
        Call SumNumbers(True)
        If SNumRec.Text = "" Then
            Call MsgBox(LMessage(127), MsgBoxStyle.Exclamation, STitle) : SNumRec.Focus() : Ok = False
        ElseIf Val(Betwen.Text) <> 0 Then
            Call MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle) : DG.Focus() : Ok = False
        Else
            ' Is_Older sets Ok, and the branch below depends on it.
            Call Is_Older()
            If Ok Then
                Call SS_Save()
                Is_Save(10) = True
                ' CmdNew passes False because it calls Fill_Card itself afterwards.
                If Is_Ref = True Then Call Ref()
                ' IsChanged is cleared before Majed runs, so Majed disables CmdSave.
                SNumRec.Focus() : IsChanged = False : Call Majed()
            Else
                Call MsgBox(LMessage(129), MsgBoxStyle.Exclamation, STitle)
                ' Re-reads NumB the same way as the read-only branch of SS_Save.
                Call Read_NumB_ACC_D(0, NoInv, "", "000000", i, NumCodeD, SNumRec.Text)
                NumB.Text = i : SNumRec.Focus() : Ok = False
            End If
        End If
        Call Close_Net()
    End Sub
    ''' <summary>
    ''' Enables controls from the user flags. When OpenHistory is True, Ref, Image, New, Print and
    ''' Master stay disabled whatever the flags are. Save is enabled only when IsChanged and NewEdit
    ''' are both True.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        NameD.Enabled = Users_CheckL(30)
        CmdRef.Enabled = Not OpenHistory
        CmdImage.Enabled = True And Not OpenHistory
        CmdNew.Enabled = Users_CheckL(23) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(25) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(0) And Not OpenHistory
        SP.Enabled = Users_CheckL(26)
        If IsChanged = True Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

        SNumRec.ReadOnly = Users_Check(6)
        ' Send, Audit and SDate change only when Users_CheckL(0) is False; otherwise they keep
        ' their current state.
        If Not Users_CheckL(0) Then
            Send.Enabled = Users_CheckL(27)
            Audit.Enabled = Users_CheckL(26)
            SDate.Enabled = Not Users_Check(7)
        End If
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If
        If NumRec = 0 Then
            CmdImage.Enabled = False
        End If
        ' Val("Freeze") is 0, so a non-zero numeric Tag never reaches the inner test.
        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then
                CmdNew.Enabled = False : CmdMaster.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds Maden, Daen and Betwen from grid columns 0 and 1. Each row uses the rate SolM when
    ''' column 7 or column 2 is empty or column 7 equals SMoney; otherwise it uses column 8. With
    ''' Users_Check(33), 50 at rate 3 with SolM 2 becomes 150, then 75 after dividing by SolM.
    ''' Without it, the result is 50 / 3 × 2 ≈ 33.33.
    ''' </summary>
    Private Sub SumNumbers(ByVal Sam As Boolean)
        On Error Resume Next
        Dim Cost As Double = 0
        ' An empty or zero SolM becomes 1, so the divisions by SolM below never divide by zero.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
        If DG.RowCount > 0 Then
            For Row As Integer = 0 To DG.RowCount - 1
                ' And binds tighter than Or, so Sam False counts every row and Sam True counts
                ' only rows with column 2 filled.
                If Sam = True And DG.Item(2, Row).Value <> "" Or Sam = False Then
                    If DG.Item(7, Row).Value = "" Or DG.Item(2, Row).Value = "" Or DG.Item(7, Row).Value = SMoney.Text Then
                        Cost = Val(SolM.Text)
                    Else
                        Cost = Val(DG.Item(8, Row).Value)
                    End If
                    If Users_Check(33) = True Then
                        Maden.Text = Val(Maden.Text) + Val(DG.Item(0, Row).Value) * Cost
                        Daen.Text = Val(Daen.Text) + Val(DG.Item(1, Row).Value) * Cost
                    Else
                        ' Only the dividing branch falls back to SolM for a zero rate. In the
                        ' multiplying branch a zero rate makes the row add nothing.
                        If Cost = 0 Then Cost = Val(SolM.Text)
                        Maden.Text = Val(Maden.Text) + Val(DG.Item(0, Row).Value) / Cost
                        Daen.Text = Val(Daen.Text) + Val(DG.Item(1, Row).Value) / Cost
                    End If
                End If
                ' Row headers are renumbered for every row, counted or not.
                DG.Rows(Row).HeaderCell.Value = (Row + 1).ToString
            Next Row
            If Users_Check(33) = True Then
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            ' The absolute value drops the sign. An empty grid leaves all three totals at 0.
            Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        End If
    End Sub
    ''' <summary>
    ''' Inserts a blank row after the current one and keeps the same column. If the grid is empty,
    ''' it inserts at row 0 and column 0.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            Call DG.Rows.Insert(0) : DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            Call DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
        Call SomethingChanged()
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_Q1(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed over all rows only when the helper reports that something changed.
        If Cmd_Cut_Q1(DG, SDate) Then Call SumNumbers(False) : Call SomethingChanged()
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_Q1(DG, True) Then Call SumNumbers(False) : Call SomethingChanged()
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            Call SomethingChanged()
            Call SumNumbers(False)
            DG.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches visible cells for SFind as a substring of the displayed text. It starts one column
    ''' right of the current cell, moves row by row and selects the first match. SFind stays as the
    ''' default for the next search.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Dim NStCellx, NStCelly As Integer
        NStCellx = DG.CurrentCell.ColumnIndex + 1
        For NStCelly = DG.CurrentRow.Index To DG.RowCount - 1
            For NStCellx = NStCellx To DG.ColumnCount - 1
                If DG.Columns(NStCellx).Visible = False Then Continue For
                Ok = InStr(DG.Rows.Item(NStCelly).Cells(NStCellx).FormattedValue, SFind) <> 0
                If Ok Then DG.Rows(NStCelly).Cells(NStCellx).Selected = True : DG.Focus() : Exit Sub
            Next NStCellx
            ' Following rows are scanned from column 0. DoEvents keeps the form responsive on long
            ' grids.
            NStCellx = 0 : Application.DoEvents()
        Next NStCelly
    End Sub
    ''' <summary>
    ''' Continues only when the dialog returns 6 (Yes). Each source row is inserted below the
    ''' current row. Source columns fill the visible grid columns in DisplayIndex order, so visible
    ''' columns shown as 0, 1 and 3 receive source columns 0, 1 and 2.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim MyForm As New FrmExcelE
        If MyForm.ShowDialog(Me) <> 6 Then Exit Sub

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        If DG.RowCount = 0 Then i = 0 Else i = DG.CurrentRow.Index
        For x As Integer = 0 To MyForm.DG.RowCount - 1
            ' In the single-line If, both the increment and the insert belong to Else. An empty
            ' grid gets its first row at 0 with i still 0.
            If DG.RowCount = 0 Then Call DG.Rows.Insert(0) Else i += 1 : Call DG.Rows.Insert(i)
            j = 0
            For Ki As Integer = 0 To DG.ColumnCount - 1
                For Ko As Integer = 0 To DG.ColumnCount - 1
                    If DG.Columns(Ko).DisplayIndex = Ki And DG.Columns(Ko).Visible Then
                        DG.Item(Ko, i).Value = MyForm.DG.Item(j, x).Value.ToString : j += 1 : Exit For
                    End If
                Next Ko
            Next Ki
            Application.DoEvents()
        Next x
        Call SomethingChanged()
        Call SumNumbers(False)
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' Hands the grid object itself to the export form.
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = False : Call ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' After FrmFixedE closes with PassGo set, fields and column sizes are reloaded and the
        ' cursor moves to the column that CCell returns.
        T_NumRec = 107 : FrmFixedE.ShowDialog(Me)
        If PassGo = True Then Call Get_Fields() : Call DG_Size() : If DG.RowCount > 0 Then DG.CurrentCell = DG.Item(CCell(DG, -1), 0)
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click

        ' Loads the ACC_Y rows for SMoney and the ACC_D_E rows for this UUID into DS for report
        ' 205. DS is then cleared so the next print starts empty.
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)
        Call Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [UUID] = '" & UUID & "'", "ACC_D_E", DS)
        Call ClassReportE.Print_Crystal(DS, 205, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Ok starts True, so skipping the prompt goes straight to the new card. The answer 2 (Cancel)
    ''' aborts and 6 (Yes) saves without a refresh. A failed save leaves Ok False, so the form is
    ''' not cleared.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim Ans As Integer = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Ans = 2 Then Exit Sub
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            If Ans = 6 Then Call S_Save(False)
        End If
        If Ok = True Then
            Call Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 0, True, NameD.Text, True)
            ' UUID is cleared and NewEdit set before Fill_Card, so the next save takes the NumRec
            ' = 0 path.
            NewEdit = True : UUID = ""
            SNumRec.Focus()
            Call Fill_Card(Not Users_Check(24))
        End If
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub
    ''' <summary>
    ''' Opens the form chosen by BCode and passes UUID and NoInv through T_UUID and tNoInv.
    ''' Users_Check(10) picks a modeless or a modal window. BCode 9 or any value outside 1–20 opens
    ''' nothing. Cases 10–12 leave tCodeInv unchanged.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        T_UUID = UUID : tNoInv = NoInv
        Select Case BCode
            Case 1, 2, 3
                Dim MyForm As New FrmQNE2
                GSearch(11) = "" : tCodeInv = BCode : New_Edit(11) = Users_CheckL(32)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 4, 5
                Dim MyForm As New FrmQNE3
                GSearch(12) = "" : tCodeInv = BCode : New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 6
                Dim MyForm As New FrmQNE5
                GSearch(15) = "" : tCodeInv = -1 : New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 7
                Dim MyForm As New FrmQNE6
                GSearch(16) = "" : tCodeInv = -1 : New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 8
                Dim MyForm As New FrmVELLANO80
                GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 10
                Dim MyForm As New FrmENE4
                GSearch(24) = "" : New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 11
                Dim MyForm As New FrmENE5
                GSearch(25) = "" : New_Edit(27) = Users_EmpChk(37) : MyForm.Q_UUID = T_UUID
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 12
                Dim MyForm As New FrmENE6
                GSearch(26) = "" : New_Edit(28) = Users_EmpChk(42)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 13
                Dim MyForm As New FrmVELLANO70
                GSearch(20) = "" : tCodeInv = -1 : New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 14
                Dim MyForm As New FrmVELLANO61
                GSearch(18) = "" : tCodeInv = -1 : New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 15
                Dim MyForm As New FrmVELLANO11
                GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 16
                Dim MyForm As New FrmVELLANO12
                GSearch(6) = "" : tCodeInv = -1 : New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 17
                Dim MyForm As New FrmVELLANO13
                GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 18
                Dim MyForm As New FrmVELLANO20
                GSearch(11) = "" : tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 19
                Dim MyForm As New FrmBNE3
                GSearch(12) = "" : tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)
            Case 20
                Dim MyForm As New FrmVELLANO30
                GSearch(14) = "" : tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then MyForm.Show(Me) Else MyForm.ShowDialog(Me)

        End Select
    End Sub
    ''' <summary>
    ''' Runs the same Check_For_Edit call as CmdNew, then reloads the card with Fill_Card(True).
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        Call Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 0, True, NameD.Text, True) : Call Fill_Card(True)
    End Sub
    ''' <summary>
    ''' Works only for a saved record. NoInv, the record number and UUID are passed to FrmDocE
    ''' through shared variables before it opens.
    ''' </summary>
    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim MyForm As New FrmDocE
        Call History_Check(56, SNumRec.Text, OperationType2(0), Maden.Text & " " & SMoney.Text)
        tNoInv = NoInv : tTPay = SNumRec.Text : T_UUID = UUID
        Call MyForm.ShowDialog(Me)
    End Sub
End Class
