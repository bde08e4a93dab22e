' Handles the header buttons, shortcut keys and field events of a stock voucher form: saving,
' closing with a prompt about unsaved changes, opening related dialogs, and a correction pass that
' fills grid DG3 from stock groups whose summed quantities are negative. Dialogs get their context
' from shared variables such as T_UUID, tNoInv, tTPay and tSolOther, which are set just before
' ShowDialog, and SolOther is read back afterwards. The account and customer fields look each
' other up by code or by name in ACC_A and ACC_B, keeping the matched record's UUID in NumCode or
' NCustomer. Me_Load copies the incoming t-values into the form's own state before reading the
' card, then attaches change tracking to the input controls. Closing always passes through
' Sub_Exit, with SExit and ClosingNow coordinating the exit button and the FormClosing event.
Imports System.Data.SqlClient
Imports System.Management
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.SqlServer.Management.Common
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RestSharp
Imports System.Text.RegularExpressions
Imports CrystalDecisions.Windows.Forms

Partial Public Class FrmSNA30
    Inherits Form

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        ' Sub_Exit calls S_Save with False; this button passes True.
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        ' Errors are skipped, so the dialog still opens if setting one of the shared values fails.
        On Error Resume Next

        Dim MyForm11 As New FrmQNA1

        ' FrmQNA1 receives its context through these shared values, so they must be set before
        ' Show or ShowDialog.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        ' Users_Check(10) decides whether the dialog is modeless, leaving this form usable, or
        ' modal.
        If Users_Check(10) Then
            MyForm11.Show(Me)
        Else
            MyForm11.ShowDialog(Me)
        End If

    End Sub

    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        ' Runs only when NumRec is nonzero.
        If NumRec <> 0 Then
            Dim MyForm8 As New FrmSMA06

            ' The History_Check text uses Note and Total3 when CodeInv is 18, and otherwise SName
            ' with Total1 and Total2.
            If CodeInv = 18 Then
                History_Check(129, NumInv.Text, Coll_Rec.Shortcut1, Note.Text & " - " & Total3.Text)
            Else
                History_Check(129, NumInv.Text, Coll_Rec.Shortcut1, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If

            T_UUID = UUID
            tTPay = NumInv.Text
            MyForm8.STable = "Stock_F"
            MyForm8.TNew_Edit = NewEdit

            tNoInv = NoInv
            ' The dialog edits tSolOther. Copying it back into SolOther fires
            ' SolOther_TextChanged, which rebuilds and re-totals when dano is set.
            tSolOther = Val(SolOther.Text)
            MyForm8.ShowDialog(Me)
            SolOther.Text = tSolOther
        End If
    End Sub

    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        ' Follows the same pattern as CmdExp_Click, but also passes the RMoney10 state through
        ' Tag, and the currency and rate through tMoney and tSolM.
        If NumRec <> 0 Then
            Dim MyForm8 As New FrmSMA07

            If CodeInv = 18 Then
                History_Check(138, NumInv.Text, Coll_Rec.Shortcut1, Note.Text & " - " & Total3.Text)
            Else
                History_Check(138, NumInv.Text, Coll_Rec.Shortcut1, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If

            T_UUID = UUID
            tTPay = NumInv.Text
            MyForm8.STable = "Stock_F"
            MyForm8.Tag = RMoney10.Checked
            MyForm8.TNew_Edit = NewEdit

            tMoney = SMoney.Text
            tSolM = Val(SolM.Text)
            tNoInv = NoInv
            tSolOther = Val(SolOther.Text)
            MyForm8.ShowDialog(Me)
            SolOther.Text = tSolOther
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Logs with History_Check code 119, then opens FrmDocA for the current voucher through
        ' tNoInv, tTPay and T_UUID.
        If NumRec <> 0 Then
            Dim MyForm9 As New FrmDocA

            If CodeInv = 18 Then
                History_Check(119, NumInv.Text, Coll_Rec.Shortcut1, Note.Text & " - " & Total3.Text)
            Else
                History_Check(119, NumInv.Text, Coll_Rec.Shortcut1, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If

            tNoInv = NoInv
            tTPay = NumInv.Text
            T_UUID = UUID
            MyForm9.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Set while the correction loop runs. Application.DoEvents inside the loop lets another click
    ''' arrive, and this flag makes that click return at once instead of restarting the fill.
    ''' </summary>
    Private CorrectionRunning As Boolean

    ''' <summary>
    ''' Builds rows in DG3 for each stock group whose level-1, level-2 or level-3 quantity sum is
    ''' negative. The code treats one level-1 unit as Unit level-2 units, and one level-2 unit as
    ''' CUnit level-3 units. It proposes how many higher-level units to break, or lower-level units
    ''' to combine, to cover the shortfall. Each group yields at most two rows.
    ''' </summary>
    Private Sub CmdCorrection_Click(sender As Object, e As EventArgs) Handles CmdCorrection.Click
        On Error Resume Next
        If CorrectionRunning Then Exit Sub
        Dim Rmin1, Rout1, Rmin2, Rout2, Rmin3, QtyNow1, QtyNow2, QtyNow3 As Double
        Dim NUnite1, NUnite2 As String
        Dim Unit, CUnit As Double
        Dim I1, I2 As Integer
        Dim SNameA As String

        If MsgBox(LMessage(163), vbQuestion + vbYesNo, STitle) = vbYes Then
            CorrectionRunning = True
            Me.Cursor = Cursors.WaitCursor

            ' Always removes row 0, RowCount times, so the grid is emptied whatever its starting
            ' size.
            For I1 = 0 To DG3.RowCount - 1
                DG3.Rows.RemoveAt(0)
            Next

            NUnite1 = ""
            NUnite2 = ""
            I = -1
            ' When Users_Check(8) is set, Date2 is added to the select, group and order lists, so
            ' each date forms its own group, and column 15 is filled later.
            If Users_Check(8) = True Then
                SNameA = ", [Date2]"
            Else
                SNameA = ""
            End If
            ' Users_Check(11) picks Stock0 with the SNowQty columns; otherwise Stock1 with the
            ' NowQty columns is used. The Having clause keeps only groups with a negative sum at
            ' some level.
            If Users_Check(11) Then
                Read_To_DataSet("Select [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNameA &
                ", Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [Stock0] Group By [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNameA &
                " Having Sum([SNowQty1]) < 0 Or Sum([SNowQty2]) < 0 Or Sum([SNowQty3]) < 0 Order By [Code], [Stock], [G_NumCode]" & SNameA, "Stock", DS)
            Else
                Read_To_DataSet("Select [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNameA &
                ", Sum([NowQty1]) AS QtyNow1, Sum([NowQty2]) AS QtyNow2, Sum([NowQty3]) AS QtyNow3 From [Stock1] Group By [Code], [Stock], [G_NumCode], [G_Mensure], [G_Color]" & SNameA &
                " Having Sum([NowQty1]) < 0 Or Sum([NowQty2]) < 0 Or Sum([NowQty3]) < 0 Order By [Code], [Stock], [G_NumCode]" & SNameA, "Stock", DS)
            End If

            For I2 = 0 To DS.Tables("Stock").Rows.Count - 1
                ' These work values are reset per group; Rmin3 and the unit names are not reset.
                Rout1 = 0 : Rmin1 = 0 : Rout2 = 0 : Rmin2 = 0 : Rmin3 = 0
                QtyNow1 = Val(DS.Tables("Stock").Rows(I2).Item("QtyNow1").ToString)
                QtyNow2 = Val(DS.Tables("Stock").Rows(I2).Item("QtyNow2").ToString)
                QtyNow3 = Val(DS.Tables("Stock").Rows(I2).Item("QtyNow3").ToString)
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock").Rows(I2).Item("Code").ToString, "'", "''") & "'", "StockAB", DS)
                ' Groups whose code has no StockAB row are skipped, and the first StockAB row
                ' supplies the item's data.
                If DS.Tables("StockAB").Rows.Count = 0 Then Continue For
                Unit = Val(DS.Tables("StockAB").Rows(0).Item("NumType").ToString)
                CUnit = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)

                ' Only one branch runs per group. A level-3 shortage is handled first, then level
                ' 2, then level 1.
                If QtyNow3 < 0 Then
                    ' Computes how many level-2 units cover the level-3 shortage, rounding up. For
                    ' example, QtyNow3 = -7 and CUnit = 5 give Rout1 = 2 and Rmin1 = 1, which
                    ' becomes 2. If QtyNow2 is 4, the row asks for -2 of Type2.
                    Rout1 = Math.Abs(QtyNow3) Mod CUnit
                    Rmin1 = Int(Math.Abs(QtyNow3) / CUnit)
                    If Rout1 <> 0 Then Rmin1 += 1
                    If QtyNow2 >= Rmin1 Then
                        Rout1 = QtyNow2
                        Rmin2 = -Rmin1
                        NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                    ElseIf QtyNow2 > 0 And QtyNow1 <= 0 Then
                        Rout1 = QtyNow2
                        Rmin2 = -QtyNow2
                        NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                    ElseIf QtyNow1 > 0 Then
                        If QtyNow2 > 0 Then
                            Rout1 = Math.Abs(QtyNow3) Mod (Unit * CUnit)
                            Rmin1 = Int(Math.Abs(QtyNow3) / (Unit * CUnit))
                        Else
                            Rout1 = Math.Abs(QtyNow3) Mod (Unit * CUnit) + Math.Abs(QtyNow2) Mod Unit
                            Rmin1 = Int(Math.Abs(QtyNow3) / (Unit * CUnit)) + Int(Math.Abs(QtyNow2) / Unit)
                        End If
                        If Rout1 <> 0 Then Rmin1 += 1
                        If QtyNow1 > Rmin1 Then
                            Rmin2 = -Rmin1
                            NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        ElseIf QtyNow1 > 0 Then
                            Rmin2 = -QtyNow1
                            NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        End If
                        ' After level-1 units are broken, Rout2 is the level-2 stock they add,
                        ' plus QtyNow2. The second row then breaks level-2 units (Rmin3, Type2) to
                        ' cover the level-3 shortage, capped at Rout2.
                        If Rmin2 <> 0 Then
                            Rout1 = Math.Abs(QtyNow3) Mod CUnit
                            Rmin1 = Int(Math.Abs(QtyNow3) / CUnit)
                            Rout2 = Math.Abs(Rmin2) * Unit + QtyNow2
                            If Rout1 <> 0 Then Rmin1 += 1
                            If Rout2 > Rmin1 Then
                                Rmin3 = -Rmin1
                                NUnite2 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                            ElseIf Rout2 > 0 Then
                                Rmin3 = -Rout2
                                NUnite2 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        ' Rout1 and Rmin1 now hold the current level-1 and level-2 quantities,
                        ' which pass one and pass two of the J loop write into column 16.
                        Rout1 = QtyNow1
                        Rmin1 = QtyNow2
                    End If
                ElseIf QtyNow2 < 0 Then
                    ' Rounds up the level-1 units needed for a level-2 shortage. For example,
                    ' QtyNow2 = -3 and Unit = 12 give Rmin1 = 1, so with QtyNow1 = 5 the row is -1
                    ' of Type1.
                    Rout1 = Math.Abs(QtyNow2) Mod Unit
                    Rmin1 = Int(Math.Abs(QtyNow2) / Unit)
                    If Rout1 <> 0 Then Rmin1 += 1
                    If QtyNow1 >= Rmin1 Then
                        Rout1 = QtyNow1
                        Rmin2 = -Rmin1
                        NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                    ElseIf QtyNow1 > 0 And QtyNow3 < CUnit Then
                        Rout1 = QtyNow1
                        Rmin2 = -QtyNow1
                        NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                    ElseIf QtyNow3 >= CUnit Then
                        If QtyNow1 > 0 Then
                            Rout1 = QtyNow1
                            Rmin2 = -QtyNow1
                            NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        End If
                        ' QtyNow2 - Rmin2 * Unit is the level-2 balance after that break. Rmin3 is
                        ' a positive count of level-2 units to form from level-3 stock, limited to
                        ' Int(QtyNow3 / CUnit).
                        Rout1 = Math.Abs(QtyNow2 - Rmin2 * Unit) * CUnit
                        If QtyNow3 >= Rout1 Then
                            Rmin3 = Math.Abs(QtyNow2 - Rmin2 * Unit)
                        Else
                            Rmin3 = Int(QtyNow3 / CUnit)
                        End If
                        NUnite2 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                        ' Rout2 is the number of whole level-1 units the remaining level-3 stock
                        ' could form. When level 1 is also short and nothing was broken, those are
                        ' added to both rows.
                        Rout2 = Int((QtyNow3 - Rmin3 * CUnit) / (Unit * CUnit))
                        If QtyNow1 < 0 And Rmin3 <> 0 And Rmin2 = 0 And Rout2 > 0 Then
                            Rmin2 = Rout2
                            Rmin3 += Rmin2 * Unit
                            NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        End If
                        Rout1 = QtyNow1
                        Rmin1 = QtyNow2
                    End If
                ElseIf QtyNow1 < 0 Then
                    ' A level-1 shortage is met by counting whole level-1 units that level-2 stock
                    ' (Rout1) and level-3 stock (Rmin1) can form. These come out as positive
                    ' counts in Rmin2, with Rmin3 = Rmin1 * Unit level-2 units.
                    Rout1 = Int(QtyNow2 / Unit)
                    Rmin1 = Int(QtyNow3 / (Unit * CUnit))
                    If Rout1 > 0 Then
                        Rmin2 = Rout1
                        NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                    End If
                    If Rmin1 > 0 Then
                        Rmin3 = Rmin1 * Unit
                        Rmin2 += Rmin1
                        NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        NUnite2 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                    End If
                    Rout1 = QtyNow1
                    Rmin1 = QtyNow2
                End If

                ' Pass one writes Rmin2 with NUnite1 and Rout1. Pass two swaps in Rmin3, NUnite2
                ' and Rmin1. A pass whose quantity is zero adds no row.
                For J = 1 To 2
                    If J = 2 Then
                        Rmin2 = Rmin3
                        NUnite1 = NUnite2
                        Rout1 = Rmin1
                    End If
                    If Rmin2 <> 0 Then
                        DG3.RowCount = DG3.RowCount + 1
                        I += 1
                        DG3.Item(0, I).Value = DS.Tables("Stock").Rows(I2).Item("Stock").ToString
                        DG3.Item(1, I).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
                        DG3.Item(2, I).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                        DG3.Item(3, I).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                        ' The unit name is matched against Type1, Type2 and GCode to pick the
                        ' level's Serial or NoTKE value and its B_Pur price. With no match,
                        ' columns 4 and 18 stay empty.
                        If NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString Then
                            DG3.Item(4, I).Value = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString
                            DG3.Item(18, I).Value = DS.Tables("StockAB").Rows(0).Item("B_Pur11").ToString
                        ElseIf NUnite1 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString Then
                            DG3.Item(4, I).Value = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString
                            DG3.Item(18, I).Value = DS.Tables("StockAB").Rows(0).Item("B_Pur12").ToString
                        ElseIf NUnite1 = DS.Tables("StockAB").Rows(0).Item("GCode").ToString Then
                            DG3.Item(4, I).Value = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString
                            DG3.Item(18, I).Value = DS.Tables("StockAB").Rows(0).Item("B_Pur13").ToString
                        End If
                        DG3.Item(5, I).Value = DS.Tables("Stock").Rows(I2).Item("G_Mensure").ToString
                        DG3.Item(6, I).Value = DS.Tables("Stock").Rows(I2).Item("G_Color").ToString
                        DG3.Item(8, I).Value = Rmin2
                        DG3.Item(9, I).Value = NUnite1
                        DG3.Item(16, I).Value = Rout1

                        ' When Users_Check(11) is off, column 8 becomes the product of columns 7
                        ' and 22, rounded to three places, in place of Rmin2.
                        If Users_Check(11) = False Then
                            DG3.Item(8, I).Value = Math.Round(Val(DG3.Item(7, I).Value) * Val(DG3.Item(22, I).Value), 3)
                        End If

                        ' The unit price comes from Get_UPrice for the item code, the chosen unit,
                        ' TSale and the current currency and rate. Column 11 is quantity times
                        ' price, rounded to Users_Digits; for example, -2 × 3.5 gives -7.
                        DG3.Item(10, I).Value = Get_UPrice(DG3.Item(2, I).Value, "", DG3.Item(9, I).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True, UUID)
                        DG3.Item(11, I).Value = Math.Round(Val(DG3.Item(8, I).Value) * Val(DG3.Item(10, I).Value), Users_Digits)

                        DG3.Item(13, I).Value = ProductStatus1(DS.Tables("Stock").Rows(I2).Item("G_NumCode").ToString)
                        If Users_Check(8) Then DG3.Item(15, I).Value = Format(CDate(DS.Tables("Stock").Rows(I2).Item("Date2").ToString), "yyyy/MM/dd")

                        DG3.Item(17, I).Value = DS.Tables("StockAB").Rows(0).Item("NameE").ToString
                        ' The Gather text is converted to Boolean, and a true value marks column
                        ' 20 with X.
                        If DS.Tables("StockAB").Rows(0).Item("Gather").ToString Then
                            DG3.Item(20, I).Value = "X"
                        Else
                            DG3.Item(20, I).Value = ""
                        End If
                        DG3.Item(21, I).Value = DS.Tables("Stock").Rows(I2).Item("G_NumCode").ToString
                    End If
                Next

                ' Keeps the form responsive during long runs; CorrectionRunning blocks a second
                ' start meanwhile.
                Application.DoEvents()
            Next

            ' Empties the shared DS and appends 50 blank rows for further entry before totals are
            ' recalculated.
            DS.Clear()
            DG3.RowCount = DG3.RowCount + 50
            SumNumbers(3)
            Me.Cursor = Cursors.Default
            CorrectionRunning = False
        End If

    End Sub

    ''' <summary>
    ''' Prompts only when saving is possible and Users_Check(3) is set. Cancel returns with SExit
    ''' unchanged, so a close in progress is cancelled by FormClosing.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim Answer As Integer = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion, STitle)
            If Answer = vbCancel Then Exit Sub
            ' Ok starts True and is read after S_Save, so anything that clears it during the save
            ' keeps the form open.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save(False)
            Me.Cursor = Cursors.Default
            SExit = Ok
            ' ClosingNow stops Me.Close from being called while FormClosing is already running.
            If Ok And Not ClosingNow Then Me.Close()
        Else
            SExit = True
            If Not ClosingNow Then Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Clearing SExit forces the prompt. The Me.Close that follows raises FormClosing, which
        ' finds SExit set and does not ask again.
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' F10 saves, F9 starts a new voucher and F12 exits, each only when the matching button is
    ''' enabled, except exit. When Users_CheckL(0) is set, Alt underlines four labels.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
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
        ' dano stays False during loading, so the SolM and SolOther handlers skip their
        ' recalculation while fields are filled.
        dano = False
        ' The caller passes the voucher through tNoInv, tCodeInv and T_UUID. They are copied first
        ' because every step below reads the form's own copies.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""

        ' Coll_Rec is loaded first, because later steps and the field handlers read its settings.
        Read_Coll_Rec(0, NoInv, CodeInv, Coll_Rec)

        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        Read_Money(SMoney, LSolM)
        Read_TSale(TSale, False)
        Read_FSalesMan(SalesMan, CodeInv)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Change tracking is attached only after Fill_Card has loaded the values, so loading does
        ' not mark the voucher as changed. Controls whose AccessibleName is K also get
        ' Field_KeyDown.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                Dim tb As TextBox = CType(ctrl, TextBox)
                AddHandler tb.KeyPress, AddressOf Field_KeyPress
                AddHandler tb.TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                Dim CB As ComboBox = CType(ctrl, ComboBox)
                AddHandler CB.KeyPress, AddressOf Field_KeyPress
                AddHandler CB.TextChanged, AddressOf SomethingChanged
                AddHandler CB.SelectedIndexChanged, AddressOf SomethingChanged

            ElseIf TypeOf ctrl Is CheckBox Then
                Dim CK As CheckBox = CType(ctrl, CheckBox)
                AddHandler CK.CheckedChanged, AddressOf SomethingChanged

            ElseIf TypeOf ctrl Is DateTimePicker Then
                Dim DP As DateTimePicker = CType(ctrl, DateTimePicker)
                AddHandler DP.ValueChanged, AddressOf SomethingChanged
            End If
            If ctrl.AccessibleName = "K" Then AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
        Next

    End Sub

    Private ClosingNow As Boolean

    ''' <summary>
    ''' A close from the title bar or the system arrives with SExit False and goes through the
    ''' prompt. One that already passed Sub_Exit arrives with SExit True. Check_For_Edit runs for
    ''' the voucher only when the close goes ahead.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ClosingNow = True
        If Not SExit Then Sub_Exit()
        ClosingNow = False
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 7, True, TPayE.Text, True)
    End Sub


    ''' <summary>
    ''' Majed runs only on the first change after IsChanged was cleared; later edits just find the
    ''' flag already set.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving is allowed only for an editable voucher and when Check_For_Quarter returns False
        ' for the chosen date.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub

    ''' <summary>
    ''' Resolves the typed account code in ACC_A, fills SName and NumCode, and copies KindE into
    ''' CCode when present, which triggers the customer lookup. An empty or unknown code clears
    ''' both.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged

        On Error Resume Next

        If SCode.Text <> "" Then
            Dim DTA As New DataSet
            ' DatabaseType 1 compares NoName with a Boolean literal; other database types compare
            ' it with the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DTA)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DTA)
            End If
            If DTA.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DTA.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DTA.Tables("ACC_A").Rows(0).Item("Name").ToString
                If DTA.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DTA.Tables("ACC_A").Rows(0).Item("KindE").ToString
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DTA.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        ' Coll_Rec.Check(6) makes an account change rebuild the grid through Ins_To_Flex2.
        If Coll_Rec.Check(6) Then Ins_To_Flex2()

    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged

        On Error Resume Next

        ' Searches by name only while SCode is empty. Setting SCode here runs SCode_TextChanged,
        ' which writes back the stored name; SCode is no longer empty then, so this handler does
        ' not search again.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DTA As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DTA)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DTA)
            End If
            If DTA.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DTA.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SCode.Text = DTA.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = ""
            End If
            DTA.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors SCode_TextChanged for ACC_B, filling Customer and NCustomer.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged

        On Error Resume Next

        If CCode.Text <> "" Then
            Dim DTA As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DTA)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DTA)
            End If
            If DTA.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DTA.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DTA.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' The record's RMoney value becomes the account code only while no account is
                ' resolved, so an account already chosen is kept.
                If DTA.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = DTA.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DTA.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Coll_Rec.Check(6) Then Ins_To_Flex2()

    End Sub

    ''' <summary>
    ''' Mirrors SName_TextChanged: a name typed with no code is resolved to NCustomer and CCode.
    ''' </summary>
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged

        On Error Resume Next

        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DTA As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DTA)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DTA)
            End If
            If DTA.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DTA.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CCode.Text = DTA.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If
            DTA.Clear()
        End If

    End Sub

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The old rate is kept in MSolM before SolM changes. LSolM is kept at the same index as
        ' SMoney, so its text is the rate for the chosen currency.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Totals are recalculated on a rate change only once dano is set, not while the form
        ' loads.
        If dano Then SumNumbers(0)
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
        ElseIf e.KeyCode = Keys.F4 Then
            If OpenHistory = False Then
                SFind = InputBox(LMessage(164), STitle, SFind)
                ' An empty entry (a cancel) skips the lookup. The search is limited to vouchers
                ' with the same NoInv.
                If SFind <> "" Then
                    ' When F4 finds the voucher, Check_For_Edit runs for the one being left before
                    ' UUID is switched and the card is reloaded with Fill_Card.
                    Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 7, True, TPayE.Text, True)
                        UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                        DS.Clear()
                        NewEdit = New_Edit(15)
                        Fill_Card(True)
                    End If
                    DS.Clear()
                End If
            End If
        End If

    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens the FrmALA01 picker seeded with the current code and name, when
            ' Users_CheckL(1) allows it and OpenHistory is off.
            If Users_CheckL(1) And OpenHistory = False Then
                Dim MyForm As New FrmALA01
                tCode = SCode.Text
                tName = SName.Text
                I = MyForm.ShowDialog(Me)
                ' DialogResult OK (1) or Yes (6) takes column 1 of the picker's current row as the
                ' code, and SCode_TextChanged then fills the rest.
                If I = 1 Or I = 6 Then SCode.Text = MyForm.DG.Item(1, MyForm.DG.CurrentRow.Index).Value
                MyForm.Dispose()
            End If
        End If

    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next

        ' Enter moves on only when the name resolved to an account; otherwise Enter opens the
        ' picker as F4 does.
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "") Then
            If Users_CheckL(1) And OpenHistory = False Then
                Dim MyForm As New FrmALA01
                tCode = SCode.Text
                tName = SName.Text
                I = MyForm.ShowDialog(Me)
                If I = 1 Or I = 6 Then SCode.Text = MyForm.DG.Item(1, MyForm.DG.CurrentRow.Index).Value
                MyForm.Dispose()
            End If
        End If

    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            ' Serves both CCode and Customer; Users_EmpChk(71) gates the FrmALA04 picker.
            If Users_EmpChk(71) And OpenHistory = False Then
                Dim MyForm As New FrmALA04
                tCode = CCode.Text
                tName = Customer.Text
                I = MyForm.ShowDialog(Me)
                ' The chosen cost centre's code goes to CCode, whose lookup fills Customer.
                If I = 1 Or I = 6 Then CCode.Text = MyForm.DG.Item(1, MyForm.DG.CurrentRow.Index).Value
                MyForm.Dispose()
            End If
        End If

    End Sub

    Private Sub TSale_KeyDown(sender As Object, e As KeyEventArgs) Handles TSale.KeyDown
        ' TSale is the last field of the header; Enter moves on as in the other fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

End Class
