' Handles the header buttons, shortcut keys and account lookups of a stock document form, plus a
' correction routine that fills grid DG3 with proposed lines offsetting negative stock balances.
' Closing is coordinated through SExit, ClosingNow and Ok: FormClosing runs Sub_Exit, which may
' save through S_Save, and the close is cancelled unless SExit ends up True. Buttons that open
' other forms pass values through shared fields such as T_UUID, tNoInv, tTPay and tSolOther, and
' tSolOther is read back after the modal form returns. Me_Load copies those shared fields into the
' form's own state, loads the record, and only then wires every input control to SomethingChanged.
' Code and name fields look each other up in ACC_A and ACC_B, each filling the other when a match
' is found.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        ' Sub_Exit calls the same save routine with False instead of True.
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        ' Any error while preparing or showing the form is ignored and the handler carries on.
        On Error Resume Next
        Dim ObjectR As New FrmQNE1
        ' The current record's UUID is passed through the shared T_UUID field before the form is
        ' shown.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        ' With Users_Check(10) set the form opens modeless and this handler returns at once;
        ' otherwise it blocks until that form closes.
        If Users_Check(10) Then
            ObjectR.Show(Me)
        Else
            ObjectR.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        ' Nothing happens while NumRec is zero.
        If NumRec <> 0 Then
            Dim My_Form As New FrmSME06
            ' Code 18 logs the Note and Total3 text with History_Check; other codes log the name
            ' and the first two totals.
            If CodeInv = 18 Then
                History_Check(129, NumInv.Text, Coll_Rec.Shortcut2, Note.Text & " - " & Total3.Text)
            Else
                History_Check(129, NumInv.Text, Coll_Rec.Shortcut2, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If
            T_UUID = UUID
            ' tTPay gets LNumInv here, whereas CmdExp1 and CmdImage pass NumInv.Text.
            tTPay = LNumInv
            My_Form.STable = "Stock_F"
            My_Form.TNew_Edit = NewEdit
            tNoInv = NoInv
            ' Val gives 0 for empty or non-numeric text.
            tSolOther = Val(SolOther.Text)
            My_Form.ShowDialog(Me)
            ' The modal form may change tSolOther; writing it back to SolOther fires its
            ' TextChanged handler, which refreshes lines and totals when dano is True.
            SolOther.Text = CStr(tSolOther)
        End If
    End Sub
    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        If NumRec <> 0 Then
            Dim My_Form As New FrmSME07
            If CodeInv = 18 Then
                History_Check(138, NumInv.Text, Coll_Rec.Shortcut2, Note.Text & " - " & Total3.Text)
            Else
                History_Check(138, NumInv.Text, Coll_Rec.Shortcut2, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If
            T_UUID = UUID
            tTPay = NumInv.Text
            My_Form.STable = "Stock_F"
            ' Tag carries the checked state of RMoney10 into the opened form.
            My_Form.Tag = RMoney10.Checked
            My_Form.TNew_Edit = NewEdit
            tMoney = SMoney.Text
            tSolM = Val(SolM.Text)
            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)
            My_Form.ShowDialog(Me)
            SolOther.Text = CStr(tSolOther)
        End If
    End Sub
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec <> 0 Then
            Dim My_Form As New FrmDocE
            If CodeInv = 18 Then
                History_Check(119, NumInv.Text, Coll_Rec.Shortcut2, Note.Text & " - " & Total3.Text)
            Else
                History_Check(119, NumInv.Text, Coll_Rec.Shortcut2, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If
            tNoInv = NoInv
            tTPay = NumInv.Text
            T_UUID = UUID
            My_Form.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Guards CmdCorrection against re-entry, since its loop calls Application.DoEvents and a
    ''' second click could be processed mid-run.
    ''' </summary>
    Private CorrectionRunning As Boolean

    Private Sub CmdCorrection_Click(sender As Object, e As EventArgs) Handles CmdCorrection.Click
        ' With Resume Next a failing step is skipped, so the flag and cursor reset at the end are
        ' still reached.
        On Error Resume Next
        If CorrectionRunning Then Exit Sub
        If MsgBox(LMessage(163), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            CorrectionRunning = True
            Cursor = Cursors.WaitCursor
            Dim Qty5, Qty6, Qty7 As Double
            Dim QtySUM1, QtySUM2 As Double
            Dim SOrder1, SOrder2 As String
            Dim QtyNow1, QtyNow2, QtyNow3 As Double
            Dim FactorN As Double
            Dim SNumInv As String
            Dim NoPecE As Double
            ' RowCount is read once when the loop starts, so removing row 0 that many times
            ' empties the grid.
            With DG3
                For k As Integer = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
            End With
            SOrder1 = ""
            SOrder2 = ""
            ' i holds the index of the last filled row; starting at -1 makes the first added row
            ' index 0.
            i = -1
            ' With Users_Check(8) set, Date2 joins the select, grouping and ordering, so balances
            ' are computed per date.
            If Users_Check(8) Then
                SNumInv = ", [Date2]"
            Else
                SNumInv = ""
            End If
            ' Users_Check(11) chooses Stock0 and its SNowQty columns, otherwise Stock1 and NowQty;
            ' only groups with at least one of the three sums below zero are returned.
            If Users_Check(11) Then
                Read_To_DataSet("Select [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNumInv & _
                        ", Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [Stock0]" & _
                        " Group By [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNumInv & " Having Sum([SNowQty1]) < 0 Or " & _
                        "Sum([SNowQty2]) < 0 Or Sum([SNowQty3]) < 0 Order By [Code], [Stock], [G_NumCode]" & SNumInv, "Stock", DS)
            Else
                Read_To_DataSet("Select [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNumInv & _
                        ", Sum([NowQty1]) AS QtyNow1, Sum([NowQty2]) AS QtyNow2, Sum([NowQty3]) AS QtyNow3 From [Stock1]" & _
                        " Group By [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNumInv & " Having Sum([NowQty1]) < 0 Or " & _
                        "Sum([NowQty2]) < 0 Or Sum([NowQty3]) < 0 Order By [Code], [Stock], [G_NumCode]" & SNumInv, "Stock", DS)
            End If
            For k As Integer = 0 To DS.Tables("Stock").Rows.Count - 1
                QtySUM1 = 0
                QtySUM2 = 0
                Qty5 = 0
                Qty6 = 0
                Qty7 = 0
                QtyNow1 = Val(DS.Tables("Stock").Rows(k)("QtyNow1").ToString)
                QtyNow2 = Val(DS.Tables("Stock").Rows(k)("QtyNow2").ToString)
                QtyNow3 = Val(DS.Tables("Stock").Rows(k)("QtyNow3").ToString)
                ' Loads the item's definition by code; groups whose code has no StockAB row are
                ' skipped.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock").Rows(k)("Code").ToString, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then Continue For
                ' The arithmetic below treats FactorN as level-2 units per level-1 unit and NoPecE
                ' as level-3 units per level-2 unit.
                FactorN = Val(DS.Tables("StockAB").Rows(0)("NumType").ToString)
                NoPecE = Val(DS.Tables("StockAB").Rows(0)("NoPecE").ToString)
                ' Level-3 shortfall, rounded up to whole level-2 units: QtyNow3 = -25 with NoPecE
                ' = 10 gives 25 Mod 10 = 5 and Int(2.5) = 2, then 3 because of the remainder.
                If QtyNow3 < 0 Then
                    QtySUM1 = Math.Abs(QtyNow3) Mod NoPecE
                    QtySUM2 = Int(Math.Abs(QtyNow3) / NoPecE)
                    If QtySUM1 <> 0 Then
                        QtySUM2 += 1
                    End If
                    ' Enough level-2 stock covers it in one line, e.g. Qty5 = -3 on Type2; QtySUM1
                    ' ends up in column 16.
                    If QtyNow2 >= QtySUM2 Then
                        QtySUM1 = QtyNow2
                        Qty5 = -QtySUM2 : SOrder1 = DS.Tables("StockAB").Rows(0)("Type2").ToString
                    ElseIf QtyNow2 > 0 And QtyNow1 <= 0 Then
                        QtySUM1 = QtyNow2
                        Qty5 = -QtyNow2 : SOrder1 = DS.Tables("StockAB").Rows(0)("Type2").ToString
                    ElseIf QtyNow1 > 0 Then
                        If QtyNow2 > 0 Then
                            QtySUM1 = Math.Abs(QtyNow3) Mod (FactorN * NoPecE)
                            QtySUM2 = Int(Math.Abs(QtyNow3) / (FactorN * NoPecE))
                        Else
                            ' Example: QtyNow3 = -25, QtyNow2 = -3, FactorN = 4, NoPecE = 10 gives
                            ' 25 + 3 = 28 and 0 + 0 = 0, rounded up to one level-1 unit.
                            QtySUM1 = Math.Abs(QtyNow3) Mod (FactorN * NoPecE) + Math.Abs(QtyNow2) Mod FactorN
                            QtySUM2 = Int(Math.Abs(QtyNow3) / (FactorN * NoPecE)) + Int(Math.Abs(QtyNow2) / FactorN)
                        End If
                        If QtySUM1 <> 0 Then
                            QtySUM2 += 1
                        End If
                        ' Strictly greater than; when QtyNow1 only equals the need, the ElseIf
                        ' takes all of QtyNow1, which is the same amount.
                        If QtyNow1 > QtySUM2 Then
                            Qty5 = -QtySUM2 : SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                        ElseIf QtyNow1 > 0 Then
                            Qty5 = -QtyNow1 : SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                        End If

                        ' A second line on Type2: Qty7 is the level-2 stock after opening level-1
                        ' units; the example gives 1 * 4 + (-3) = 1 against a need of 3, so Qty6 =
                        ' -1.
                        If Qty5 <> 0 Then
                            QtySUM1 = Math.Abs(QtyNow3) Mod NoPecE
                            QtySUM2 = Int(Math.Abs(QtyNow3) / NoPecE)
                            Qty7 = (Math.Abs(Qty5) * FactorN) + QtyNow2
                            If QtySUM1 <> 0 Then
                                QtySUM2 += 1
                            End If
                            If Qty7 > QtySUM2 Then
                                Qty6 = -QtySUM2 : SOrder2 = DS.Tables("StockAB").Rows(0)("Type2").ToString
                            ElseIf Qty7 > 0 Then
                                Qty6 = -Qty7 : SOrder2 = DS.Tables("StockAB").Rows(0)("Type2").ToString
                            End If
                        End If
                        ' Column 16 shows QtyNow1 beside the first line and QtyNow2 beside the
                        ' second.
                        QtySUM1 = QtyNow1
                        QtySUM2 = QtyNow2
                    End If
                ElseIf QtyNow2 < 0 Then
                    QtySUM1 = Math.Abs(QtyNow2) Mod FactorN
                    QtySUM2 = Int(Math.Abs(QtyNow2) / FactorN)
                    If QtySUM1 <> 0 Then
                        QtySUM2 += 1
                    End If
                    If QtyNow1 >= QtySUM2 Then
                        QtySUM1 = QtyNow1
                        Qty5 = -QtySUM2 : SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                    ElseIf QtyNow1 > 0 And QtyNow3 < NoPecE Then
                        QtySUM1 = QtyNow1
                        Qty5 = -QtyNow1 : SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                    ElseIf QtyNow3 >= NoPecE Then
                        If QtyNow1 > 0 Then
                            QtySUM1 = QtyNow1
                            Qty5 = -QtyNow1
                            SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                        End If
                        ' Qty5 is zero or negative, so this is the remaining level-2 shortfall in
                        ' level-3 units: QtyNow2 = -5, Qty5 = -1, FactorN = 4 leaves 1, times
                        ' NoPecE 10 gives 10.
                        QtySUM1 = Math.Abs(QtyNow2 - Qty5 * FactorN) * NoPecE
                        If QtyNow3 >= QtySUM1 Then
                            ' Qty6 is positive here; with QtyNow3 = 30 >= 10, Qty6 = 1, otherwise
                            ' only whole level-2 units of level-3 stock.
                            Qty6 = Math.Abs(QtyNow2 - Qty5 * FactorN)
                        Else
                            Qty6 = Int(QtyNow3 / NoPecE)
                        End If
                        SOrder2 = DS.Tables("StockAB").Rows(0)("Type2").ToString
                        ' Qty7 counts whole level-1 units still available in level 3 after Qty6:
                        ' (30 - 10) / 40 gives 0.
                        Qty7 = Int((QtyNow3 - (Qty6 * NoPecE)) / (FactorN * NoPecE))

                        ' When level 1 is also negative and nothing was taken from it, those spare
                        ' level-1 units become a positive Qty5 and Qty6 grows by their level-2
                        ' equivalent.
                        If QtyNow1 < 0 And Qty6 <> 0 And Qty5 = 0 And Qty7 > 0 Then
                            Qty5 = Qty7
                            Qty6 += Qty5 * FactorN
                            SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                        End If
                        QtySUM1 = QtyNow1
                        QtySUM2 = QtyNow2
                    End If
                ElseIf QtyNow1 < 0 Then
                    QtySUM1 = Int(QtyNow2 / FactorN)
                    QtySUM2 = Int(QtyNow3 / (FactorN * NoPecE))
                    If QtySUM1 > 0 Then
                        Qty5 = QtySUM1 : SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                    End If
                    ' Level-3 stock adds more: QtyNow3 = 85, NoPecE = 10 gives Int(85 / 40) = 2,
                    ' so Qty6 = 8 and Qty5 = 4.
                    If QtySUM2 > 0 Then
                        Qty6 = QtySUM2 * FactorN
                        Qty5 += QtySUM2
                        SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString
                        SOrder2 = DS.Tables("StockAB").Rows(0)("Type2").ToString
                    End If
                    QtySUM1 = QtyNow1
                    QtySUM2 = QtyNow2
                End If
                ' The second pass reuses the row-writing code for the second line by copying Qty6,
                ' SOrder2 and QtySUM2 into the first-line variables; a zero quantity writes no
                ' row.
                For j = 1 To 2
                    If j = 2 Then
                        Qty5 = Qty6
                        SOrder1 = SOrder2
                        QtySUM1 = QtySUM2
                    End If
                    If Qty5 <> 0 Then
                        With DG3
                            ' Grows the grid by one row and advances i to it.
                            .RowCount = .RowCount + 1 : i += 1
                            .Item(0, i).Value = DS.Tables("Stock").Rows(k)("Stock").ToString
                            .Item(1, i).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                            .Item(2, i).Value = DS.Tables("StockAB").Rows(0)("Code").ToString
                            .Item(3, i).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString
                            ' Columns 4 and 18 depend on whether SOrder1 equals Type1, Type2 or
                            ' GCode; with no match they stay empty.
                            If SOrder1 = DS.Tables("StockAB").Rows(0)("Type1").ToString Then
                                .Item(4, i).Value = DS.Tables("StockAB").Rows(0)("Serial1").ToString
                                .Item(18, i).Value = DS.Tables("StockAB").Rows(0)("B_Pur11").ToString
                            ElseIf SOrder1 = DS.Tables("StockAB").Rows(0)("Type2").ToString Then
                                .Item(4, i).Value = DS.Tables("StockAB").Rows(0)("Serial2").ToString
                                .Item(18, i).Value = DS.Tables("StockAB").Rows(0)("B_Pur12").ToString
                            ElseIf SOrder1 = DS.Tables("StockAB").Rows(0)("GCode").ToString Then
                                .Item(4, i).Value = DS.Tables("StockAB").Rows(0)("NoTKE").ToString
                                .Item(18, i).Value = DS.Tables("StockAB").Rows(0)("B_Pur13").ToString
                            End If
                            .Item(5, i).Value = DS.Tables("Stock").Rows(k)("G_Mensure").ToString
                            .Item(6, i).Value = DS.Tables("Stock").Rows(k)("G_Color").ToString
                            .Item(8, i).Value = Qty5
                            .Item(9, i).Value = SOrder1
                            .Item(16, i).Value = QtySUM1
                            ' When Users_Check(11) is off, column 8 is overwritten with columns 7
                            ' and 22 multiplied and rounded to three decimals.
                            If Not Users_Check(11) Then
                                .Item(8, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(22, i).Value), 3)
                            End If
                            ' The unit price depends on item code, the unit in column 9, the price
                            ' list in TSale, the rate in SolM and the currency.
                            .Item(10, i).Value = Get_UPrice(.Item(2, i).Value, "", .Item(9, i).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True, UUID)
                            ' Line value is quantity times price, rounded to Users_Digits.
                            .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                            .Item(13, i).Value = ProductStatus1(CInt(DS.Tables("Stock").Rows(k)("G_NumCode").ToString))
                            If Users_Check(8) Then
                                .Item(15, i).Value =
                                  Format(CDate(DS.Tables("Stock").Rows(k)("Date2").ToString), "yyyy/MM/dd")
                            End If
                            .Item(17, i).Value = DS.Tables("StockAB").Rows(0)("NameE").ToString
                            ' The Gather text is converted implicitly to Boolean, so "True" marks
                            ' column 20 with X.
                            If DS.Tables("StockAB").Rows(0)("Gather").ToString Then
                                .Item(20, i).Value = "X"
                            Else
                                .Item(20, i).Value = ""
                            End If
                            .Item(21, i).Value = DS.Tables("Stock").Rows(k)("G_NumCode").ToString
                        End With
                    End If
                Next
                ' Keeps the window responsive between items; CorrectionRunning stops a click
                ' processed here from restarting the run.
                Application.DoEvents()
            Next
            ' Clears every table in DS, both Stock and StockAB.
            DS.Clear()
            With DG3
                ' Leaves 50 blank rows after the proposed lines.
                .RowCount = .RowCount + 50
            End With
            ' Recomputes the totals from the refilled grid.
            SumNumbers(3)
            Cursor = Cursors.Default
            CorrectionRunning = False
        End If
    End Sub
    ''' <summary>
    ''' Decides whether the form may close and records the answer in SExit for FormClosing.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            ' MsgBoxResult and DialogResult share their numeric values (Cancel 2, Yes 6), so the
            ' comparisons below work across the two enums.
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Answer = DialogResult.Cancel Then
                ' Cancel leaves SExit as the caller set it, False from CmdExit, so no close
                ' happens or FormClosing cancels it.
                Exit Sub
            End If
            ' Ok is set True before saving and read after, so only S_Save can stop the exit;
            ' answering No closes without saving.
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = DialogResult.Yes Then
                S_Save(False)
            End If
            Cursor = Cursors.Default
            SExit = Ok
            ' Under FormClosing, ClosingNow is True and Me.Close is skipped, because the form is
            ' already closing.
            If Ok And Not ClosingNow Then
                Me.Close()
            End If
        Else
            SExit = True
            If Not ClosingNow Then Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Resetting SExit makes Sub_Exit decide afresh; when it calls Me.Close, FormClosing sees
        ' SExit True and does not ask again.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F10 saves, F9 starts a new record and F12 exits, each only through the button so its
        ' Enabled state applies.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' dano stays False here, so SolM and SolOther changes during loading trigger no
        ' recalculation.
        dano = False
        ' Copies the shared fields set by the opener into this form's own state.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        Read_Coll_Rec(0, NoInv, CodeInv, Coll_Rec)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        Read_Money(SMoney, LSolM)
        Read_TSale(TSale, False)
        Read_FSalesMan(SalesMan, CodeInv)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' Handlers are attached after the record is loaded, so loading's own text changes do not
        ' mark the record as changed.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' AccessibleName "K" marks controls that also get Field_KeyDown.
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    ''' <summary>
    ''' True only while FormClosing runs Sub_Exit, so Sub_Exit does not call Me.Close from within
    ''' closing.
    ''' </summary>
    Private ClosingNow As Boolean

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ClosingNow = True
        If Not SExit Then
            Sub_Exit()
        End If
        ClosingNow = False
        ' The close goes ahead only when Sub_Exit, or an earlier CmdExit, left SExit True.
        e.Cancel = Not SExit
        If SExit Then
            ' The same Check_For_Edit call runs in NumInv_KeyDown before another record is loaded.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 7, True, TPayE.Text, True)
        End If
    End Sub
    Private Sub SomethingChanged()
        ' Majed runs only when IsChanged goes from False to True.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving stays allowed only while Check_For_Quarter returns False for the new date and
        ' NewEdit is True.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' The local DS shadows the form's DS, so these lookups do not clear data held there.
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a Boolean literal; other database types compare
            ' it with the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            ' Only the first matching row is used; setting SName fires its handler, which does
            ' nothing because SCode is not empty.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                If DS.Tables("ACC_A").Rows(0)("KindE").ToString <> "" Then
                    ' A non-empty KindE replaces CCode, which fires the ACC_B lookup in
                    ' CCode_TextChanged.
                    CCode.Text = DS.Tables("ACC_A").Rows(0)("KindE").ToString
                End If
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        ' When Coll_Rec.Check(6) is set, lines are refreshed after every code change, including a
        ' cleared one.
        If Coll_Rec.Check(6) Then
            Ins_To_Flex2()
        End If
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' Reverse lookup by name runs only while the code is empty; a match sets SCode, whose
        ' handler fills SName again from the record.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' The account in RMoney is copied to SCode only when no account is matched yet,
                ' which then fires the ACC_A lookup.
                If DS.Tables("ACC_B").Rows(0)("RMoney").ToString <> "" And NumCode = "" Then
                    SCode.Text = DS.Tables("ACC_B").Rows(0)("RMoney").ToString
                End If
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Coll_Rec.Check(6) Then
            Ins_To_Flex2()
        End If
    End Sub
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Reverse lookup by customer name, only while CCode is empty; no match leaves CCode empty.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the rate in force before the currency change.
        MSolM = Val(SolM.Text)
        ' LSolM holds the rate for each entry of SMoney at the same index; setting SolM fires its
        ' handler, which recalculates when dano is True.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then
            SumNumbers(0)
        End If
    End Sub
    Private Sub SolOther_TextChanged(sender As Object, e As EventArgs) Handles SolOther.TextChanged
        If dano Then
            Ins_To_Flex2()
            SumNumbers(0)
        End If
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Not OpenHistory Then
            ' Prompts for a document number, offering the last search as the default.
            SFind = InputBox(LMessage(164), STitle, SFind, -1, -1)
            If SFind <> "" Then
                ' The number is looked up only among documents with the same NoInv; with no match
                ' the current record stays.
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 7, True, TPayE.Text, True)
                    UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                    DS.Clear()
                    ' The loaded record's edit state comes from New_Edit(15).
                    NewEdit = New_Edit(15)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim My_Form As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            ' The form-level i is reused for the dialog result.
            i = My_Form.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                ' Column 1 of the picker's current row goes to SCode, whose TextChanged handler
                ' then fills the name.
                SCode.Text = My_Form.DG.Item(1, My_Form.DG.CurrentRow.Index).Value
            End If
            My_Form.Dispose()
        End If
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter with no matched account opens the picker just as F4 does.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Not OpenHistory Then
            Dim My_Form As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = My_Form.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SCode.Text = My_Form.DG.Item(1, My_Form.DG.CurrentRow.Index).Value
            End If
            My_Form.Dispose()
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And Not OpenHistory Then
            Dim My_Form As New FrmALE04
            tCode = CCode.Text
            tName = Customer.Text
            ' The chosen cost centre's code goes to CCode, whose lookup fills Customer.
            i = My_Form.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                CCode.Text = My_Form.DG.Item(1, My_Form.DG.CurrentRow.Index).Value
            End If
            My_Form.Dispose()
        End If
    End Sub
    Private Sub TSale_KeyDown(sender As Object, e As KeyEventArgs) Handles TSale.KeyDown
        ' TSale is the last field of the header; Enter moves on as in the other fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
End Class
