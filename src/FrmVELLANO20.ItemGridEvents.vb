' Implements the grid-side behaviour of the invoice form: scanned or looked-up items are merged
' into DG1 or added as new rows, totals are recomputed through Sum_Qty, Collect_Numbers and
' SumNumbers, and a summary of the current row and the invoice is rebuilt in DG0. Each lookup
' fills a table in the shared DataSet DS through Read_To_DataSet, reads its first row, and then
' clears DS. The next reader therefore always starts from an empty table. Keyboard and mouse
' handlers on DG1 and its overlay editors (Text1, ACombo1) share LastCol, LastRow and bDoNotEdit,
' and commit edits through PSetCellValue before moving the current cell. Form fields such as
' SCode, SolM, SMoney, UUID and CodeInv carry the invoice context into the helper calls and pop-up
' forms.
Imports System.Xml
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module03
Imports ACCOUNT.Module09
Imports ACCOUNT.Module34
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK
Imports UblLarsen.Ubl2
Imports ACCOUNT.Module14
Imports ACCOUNT.BarCode
Imports System.Data.Odbc
Imports System.ComponentModel
Imports ACCOUNT.Report_View.ClsReport
Imports System.Security.Policy

Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    '===================================================
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 and Color2 must hold at least 13 characters, with three-digit numbers at offsets
        ' 0, 5 and 10. For example, "255, 128, 064" gives 255, 128 and 64, and each substring is
        ' converted implicitly to an Integer. This runs on every cell-formatting event and
        ' reassigns the whole grid's styles each time.
        DG1.DefaultCellStyle.BackColor() = Color.FromArgb(POS_Rec.Color1.Substring(0, 3), POS_Rec.Color1.Substring(5, 3), POS_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor() = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
    End Sub
    '===================================================
    '===================================================
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        ' Errors are ignored for the whole handler, so a missing current row or a failed lookup
        ' just stops the following steps from taking effect.
        On Error Resume Next
        ' Clicks on an empty grid, or while a history document is open, do nothing.
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        ' The current row is the default target. The hit test replaces it only when the click
        ' lands on a data row, because headers and empty space return -1.
        Dim hRow As Integer = DG1.CurrentRow.Index
        If DG1.HitTest(e.X, e.Y).RowIndex >= 0 Then hRow = DG1.HitTest(e.X, e.Y).RowIndex
        ' Rows with an empty code in column 2 have no item behind them, so they get no menu.
        If DG1(2, hRow).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Each menu item is enabled from its own permission index every time the menu opens,
            ' so the rights always reflect the current user.
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Quotes are doubled to keep the code inside the SQL literal. T_UUID is left
            ' empty when the code is not found.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1(2, hRow).Value & "", "'", "''") & "'", "StockAB", DS)
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString()
            ' Clear empties every table in DS, not only StockAB, so the next Read_To_DataSet call
            ' starts from an empty table.
            DS.Clear()

            ' These values are left for the forms opened from the menu. MoveAC_Click overwrites
            ' tGroup with SCode before opening its form.
            tCode = DG1(2, hRow).Value
            tGroup = DG1(1, hRow).Value
        End If
    End Sub
    '===================================================
    Private Sub Add_To_DG0()
        ' Rebuilds DG0 from scratch as two-column label/value pairs for the current DG1 row and
        ' the invoice totals. Any error leaves the rows written so far in place.
        On Error Resume Next
        ' xi starts at -1 so that each block can grow RowCount first and then increment xi to the
        ' new row's index.
        Dim xi% = -1
        ' Removing row 0 once per original row empties the grid, because the loop bound is
        ' evaluated only once, before any removal.
        For i As Integer = 0 To DG0.RowCount - 1
            DG0.Rows.RemoveAt(0)
        Next
        With DG0
            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = DG1(3, DG1.CurrentRow.Index).Value
            DG0(1, xi).Value = DG1(19, DG1.CurrentRow.Index).Value
            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = DG1(20, DG1.CurrentRow.Index).Value
            DG0(1, xi).Value = SumLines
            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = DG1.Columns(8).HeaderText
            DG0(1, xi).Value = DG1(8, DG1.CurrentRow.Index).Value & " " & DG1(9, DG1.CurrentRow.Index).Value
            ' The column-10 line appears only while that grid column is visible, so DG0's row
            ' count varies with the column layout.
            If DG1.Columns(10).Visible Then
                .RowCount += 1
                xi += 1
                DG0(0, xi).Value = DG1.Columns(10).HeaderText
                DG0(1, xi).Value = DG1(10, DG1.CurrentRow.Index).Value
            End If
            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = DG1.Columns(11).HeaderText
            DG0(1, xi).Value = DG1(11, DG1.CurrentRow.Index).Value
            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = DG1.Columns(15).HeaderText
            DG0(1, xi).Value = DG1(15, DG1.CurrentRow.Index).Value

            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = TInvoices04(71)
            DG0(1, xi).Value = Total

            ' Evaluated as (Pay = 0) = False, that is Pay <> 0. A zero payment gets no row.
            If Pay = 0 = False Then
                .RowCount += 1
                xi += 1
                DG0(0, xi).Value = TInvoices04(72)
                DG0(1, xi).Value = Pay
            End If

            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = TInvoices04(73)
            DG0(1, xi).Value = SolNet.Text

            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = TInvoices04(74)
            DG0(1, xi).Value = SolD

            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = TInvoices04(75)
            DG0(1, xi).Value = Payment
            ' Same pattern as above. A non-zero Payment adds one extra row, which only fills its
            ' label cell from TPay.
            If Payment = 0 = False Then
                .RowCount += 1
                xi += 1
                ' Val reads the leading number of TPay, and the length of its invariant text tells
                ' how many characters to skip. For example, "150Cash" gives Val 150, "150" has
                ' length 3, and Mid from position 4 returns "Cash".
                DG0(0, xi).Value = Mid(TPay, Len(Val(TPay).ToString(System.Globalization.CultureInfo.InvariantCulture)) + 1, Len(TPay))
            End If

            .RowCount += 1
            xi += 1
            DG0(0, xi).Value = TInvoices04(76)
            ' Remaining balance is the net total minus SolPay, rounded to Users_Digits. For
            ' example, 100 − 60.5 gives 39.5.
            DG0(1, xi).Value = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
        End With
    End Sub
    '===================================================
    Private Sub Add_To_DG1(ByVal STable As String, ByVal Def As Integer)
        ' Takes the first row of DS.Tables(STable), produced by a preceding Read_To_DataSet, and
        ' either increments a matching DG1 row or fills a new row. The table is cleared at the end
        ' in every branch. Def = -1 marks a barcode scan that is matched against the item's serial
        ' fields.
        On Error Resume Next
        ' Same lock as in DG1_KeyDown and DG1_CellDoubleClick: with CodeInv 8 and Check(23) set,
        ' no items can be added.
        If CodeInv = 8 And POS_Rec.Check(23) Then Exit Sub
        If DS.Tables(STable).Rows.Count > 0 Then
            ' An empty grid gets one row so that CurrentRow and the index below exist.
            If DG1.RowCount = 0 Then DG1.Rows.Insert(0)
            DG1.Focus()
            Dim InEx As Integer
            Dim i1 As Integer

            ' InEx starts at the current row. During the scan it moves to the last row with a
            ' code, so a new item is inserted after the last filled row.
            InEx = DG1.CurrentRow.Index
            Dim bUpdated As Boolean = False
            ' Scale barcodes and tables other than StockAB never merge. They always take the
            ' insert branch.
            If STable = "StockAB" And Not Is_Scale Then
                With DG1
                    For i As Integer = 0 To .RowCount - 1
                        If DG1(2, i).Value <> "" Then InEx = i
                        ' The first three branches compare the scanned text only with the record's
                        ' Serial1, Serial2 and NoTKE, not with the row. The whole loop therefore
                        ' follows one branch, matching rows whose column 4 holds that same serial.
                        If BBarCode.Text = DS.Tables(STable).Rows(0).Item("Serial1").ToString And BBarCode.Text <> "" And Def = -1 Then
                            If DG1(4, i).Value = DS.Tables(STable).Rows(0).Item("Serial1").ToString Then
                                i1 = i
                                bUpdated = True
                                Exit For
                            End If
                        ElseIf BBarCode.Text = DS.Tables(STable).Rows(0).Item("Serial2").ToString And BBarCode.Text <> "" And Def = -1 Then
                            If DG1(4, i).Value = DS.Tables(STable).Rows(0).Item("Serial2").ToString Then
                                i1 = i
                                bUpdated = True
                                Exit For
                            End If
                        ElseIf BBarCode.Text = DS.Tables(STable).Rows(0).Item("NoTKE").ToString And BBarCode.Text <> "" And Def = -1 Then
                            If DG1(4, i).Value = DS.Tables(STable).Rows(0).Item("NoTKE").ToString Then
                                i1 = i
                                bUpdated = True
                                Exit For
                            End If
                        Else
                            ' When Def is not -1, a row matches if its column 4 equals the typed
                            ' text. When Def is -1 and the text matched none of the three serials,
                            ' the row is matched by item code in column 2 instead.
                            If BBarCode.Text = DG1(4, i).Value And BBarCode.Text <> "" And Not Def = -1 Then
                                i1 = i
                                bUpdated = True
                                Exit For
                            ElseIf Def = -1 Then
                                If DG1(2, i).Value = DS.Tables(STable).Rows(0).Item("Code").ToString Then
                                    i1 = i
                                    bUpdated = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End With
            End If
            If bUpdated Then
                ' With Users_Check(11) set, column 8 is the quantity itself. Otherwise column 7 is
                ' counted and column 8 is derived as column 7 × column 24.
                If Users_Check(11) Then
                    Dim CValue As Double = Val(DG1(8, i1).Value)
                    DG1(8, i1).Value = Val(DG1(8, i1).Value) + 1
                    ' For CodeInv 7, unless Check(15) is set or column 23 is "X", Check_Qty can
                    ' veto the increase, and the old quantity is restored.
                    If Not POS_Rec.Check(15) And CodeInv = 7 And DG1(23, i1).Value <> "X" Then
                        If Check_Qty(8, i1) Then DG1(8, i1).Value = CValue
                    End If
                    ' The current cell is moved to the merged row so that Sum_Qty recomputes that
                    ' row. It then returns to InEx, and InEx takes the merged row for the labels
                    ' below.
                    DG1.CurrentCell = DG1.Rows(i1).Cells(8)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    DG1.CurrentCell = DG1.Rows(InEx).Cells(8)
                    InEx = i1
                Else
                    Dim Value1 As Double = Val(DG1(7, i1).Value)
                    DG1(7, i1).Value = Val(DG1(7, i1).Value) + 1
                    ' Example: column 7 goes from 2 to 3 with column 24 = 0.5, so column 8 becomes
                    ' 1.5 after rounding to Users_Digits.
                    DG1(8, i1).Value = Math.Round(Val(DG1(7, i1).Value) * Val(DG1(24, i1).Value), Users_Digits)
                    If Not POS_Rec.Check(15) And CodeInv = 7 And DG1(23, i1).Value <> "X" Then
                        If Check_Qty(8, i1) Then
                            DG1(7, i1).Value = Value1
                            DG1(8, i1).Value = Math.Round(Val(DG1(7, i1).Value) * Val(DG1(24, i1).Value), Users_Digits)
                        End If
                    End If
                    DG1.CurrentCell = DG1.Rows(i1).Cells(7)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                    DG1.CurrentCell = DG1.Rows(InEx).Cells(7)
                    InEx = i1
                End If
            Else
                ' A new row is inserted only when row InEx already holds an item. A blank row at
                ' InEx is reused as it is.
                If DG1(2, InEx).Value <> "" Then
                    InEx += 1
                    DG1.Rows.Insert(InEx)
                End If
                ' A new line starts at quantity 1, written to column 8 alone or to both column 7
                ' and column 8, depending on Users_Check(11).
                If Users_Check(11) Then
                    DG1(8, InEx).Value = 1
                    DG1.CurrentCell = DG1.Rows(InEx).Cells(8)
                Else
                    DG1(7, InEx).Value = 1
                    DG1(8, InEx).Value = 1
                    DG1.CurrentCell = DG1.Rows(InEx).Cells(7)
                End If
                If STable = "StockAB" Then
                    ' StockAB rows are filled by Read_From_Stock_A, which also receives the
                    ' scanned text and Def. Any other table goes through Read_From_Stock_G.
                    Read_From_Stock_A(DG1, CodeInv, InEx, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, BBarCode.Text, Def, SDate.Value, 0, 0, UUID)
                Else
                    Read_From_Stock_G(DG1, InEx, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, SDate.Value, 0, 0, UUID)
                End If
                ' For scale barcodes, a zero BarCode_Price means the code carries a weight. For
                ' example, 0.75 kg with column 7 = 1 gives column 24 = 0.75 and column 8 = 0.75.
                If Is_Scale Then
                    If Val(BarCode_Price) = 0 Then
                        If Users_Check(11) Then
                            DG1(8, InEx).Value = Val(DG1(8, InEx).Value) * Val(BarCode_Kg)
                        Else
                            DG1(24, InEx).Value = Val(BarCode_Kg)
                            DG1(8, InEx).Value = Math.Round(Val(DG1(7, InEx).Value) * Val(DG1(24, InEx).Value), 3)
                        End If
                    Else
                        ' When the item has no unit price, the barcode price becomes the unit
                        ' price and the quantity stays 1. Otherwise the quantity is the barcode
                        ' price divided by the unit price: 12.50 / 5 gives 2.5.
                        If Val(DG1(11, InEx).Value) = 0 Then
                            DG1(11, InEx).Value = Val(BarCode_Price)
                            If Not Users_Check(11) Then
                                DG1(24, InEx).Value = 1
                                DG1(8, InEx).Value = 1
                            End If
                        Else
                            If Users_Check(11) Then
                                DG1(8, InEx).Value = Val(DG1(8, InEx).Value) * Math.Round(Val(BarCode_Price) / Val(DG1(11, InEx).Value), 3)
                            Else
                                DG1(24, InEx).Value = Math.Round(Val(BarCode_Price) / Val(DG1(11, InEx).Value), 3)
                                DG1(8, InEx).Value = Math.Round(Val(DG1(7, InEx).Value) * Val(DG1(24, InEx).Value), 3)
                            End If
                        End If
                    End If
                End If
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
            Label0_1_Update(InEx)
            Add_To_DG0()
        Else
            ' Nothing was found, so a sound file from the application folder is played instead of
            ' changing the grid.
            My.Computer.Audio.Play(Application.StartupPath & "\Beep.Wav", AudioPlayMode.Background)
        End If
        ' The table is cleared whether or not a row was added, and the scanner box is emptied and
        ' refocused for the next code.
        DS.Tables(STable).Clear()
        BBarCode.Focus() : BBarCode.Text = ""
    End Sub
    '===================================================
    Private Sub Label0_1_Update(ByVal i As Integer)
        ' Shows the name (column 3) and price (column 11) of row i in the header labels.
        On Error Resume Next
        Label0.Visible = True
        Label1.Text = DG1(3, i).Value
        Label0.Text = DG1(11, i).Value
    End Sub
    '===================================================
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        ' These shared settings must be set before the form is created and shown, so that it opens
        ' in the mode the user's rights allow.
        Dim FrmBE1 As New FrmBNE1
        Is_Save(3) = False
        GSearch(4) = ""
        New_Edit(3) = Users_CheckL(12)
        ' Users_Check(10) decides between a modeless window and a modal dialog. The same choice is
        ' made in MoveAC_Click.
        If Users_Check(10) Then FrmBE1.Show(Me) Else FrmBE1.ShowDialog(Me)
    End Sub
    '===================================================
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim FrmBAE44 As New FrmBAE44
        ' The form receives CCode through tColor and SCode through tGroup. This replaces the
        ' tGroup value that DG1_MouseDown stored from column 1.
        tColor = CCode
        tGroup = SCode
        If Users_Check(10) Then FrmBAE44.Show(Me) Else FrmBAE44.ShowDialog(Me)
    End Sub
    '===================================================
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        On Error Resume Next
        ' Acts only when Users_Check(32) and Is_Upload are set and the invoice has a UUID. The
        ' extra H_UUID <> '' condition keeps rows with a blank key from ever matching.
        If Users_Check(32) And Is_Upload And UUID <> "" Then
            MyBase.OnMouseDown(e)
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then
                ' A left click saves the stored EncodedInvoice text to the chosen file. An empty
                ' file name means the dialog was cancelled, and nothing is written.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    FrmMain.SaveFileDialog1.Filter = "*.xml|*.xml"
                    FrmMain.SaveFileDialog1.FileName = ""
                    FrmMain.SaveFileDialog1.ShowDialog()
                    If FrmMain.SaveFileDialog1.FileName <> "" Then
                        SaveDataToTxtFile(FrmMain.SaveFileDialog1.FileName, DS.Tables("Stock_H").Rows(0).Item("EncodedInvoice").ToString())
                    End If
                End If

                ' A right click shows the record's Others1 text instead.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    MessageBox.Show(DS.Tables("Stock_H").Rows(0).Item("Others1").ToString(), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If
            DS.Clear()
        End If
    End Sub
    '===================================================
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        ' Loads another document chosen in FrmSLE00 into this form, then recomputes every row and
        ' the totals.
        On Error Resume Next
        If OpenHistory Then Exit Sub
        Dim FrmSE00 As New FrmSLE00
        FrmSE00.Tag = POS_Rec.Shortcut2
        If FrmSE00.ShowDialog(Me) = DialogResult.OK Then
            ' UUID is swapped to the chosen document only for the duration of Ref(1) and then
            ' restored from T_UUID. The current invoice keeps its own key while the other
            ' document's lines are loaded.
            T_UUID = UUID : UUID = FrmSE00.DG(0, FrmSE00.DG.CurrentRow.Index).Value
            Ref(1)
            UUID = T_UUID
            For i As Integer = 0 To DG1.RowCount - 1
                ' Each row is recomputed before SumNumbers, so the totals are built from the
                ' refreshed rows.
                Collect_Numbers(DG1, Audit.Checked, 0, i, POS_Rec.Check(35), POS_Rec.Check(38), 1)
            Next i
            SumNumbers(1, False)
            ' When the chooser reports a database in LastDataBase, the connection is reset to
            ' DataName.
            If FrmSE00.LastDataBase.Text <> "" Then GeneralConnection(DataName, False)
        End If
    End Sub
    '===================================================
    '===================================================
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' Opens the options dialog in mode 21 with the current currency values. Anything but
        ' Cancel reads them back. A non-numeric SolM becomes 0 through Val.
        On Error Resume Next
        If OpenHistory Then Exit Sub
        OptionsE.SStock = SMoney
        OptionsE.SCodeD = SolM
        OptionsE.Tag = 21
        OptionsE.ShowDialog(Me)
        If Not OptionsE.DialogResult = DialogResult.Cancel Then
            SMoney = OptionsE.SMoney.Text
            SolM = Val(OptionsE.SolM.Text)
        End If
    End Sub
    '===================================================
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        On Error Resume Next
        ' Only works while the name box is editable and no history document is open.
        If SName.ReadOnly = False And OpenHistory = False Then
            Dim FrmK As New FrmKey
            FrmK.Text1.MaxLength = 50
            FrmK.Text1.Text = SName.Text
            If FrmK.ShowDialog(Me) = DialogResult.OK Then
                If FrmK.Text1.Text <> "" Then
                    ' The same key is matched against code, Nationality and three phone fields.
                    ' Quotes are doubled to keep it inside the SQL literals, and the first
                    ' returned row wins.
                    Dim SKey As String = Replace(FrmK.Text1.Text, "'", "''")
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SKey & "' Or [Nationality] = '" & SKey & "' Or [Phone1] = '" & SKey & "' Or [Phone2] = '" & SKey & "' Or [Phone3] = '" & SKey & "'", "ACC_A", DS)
                    ' The label and its tag are reset before the lookup, so a failed search leaves
                    ' no stale identity or balance.
                    Label5.Text = TInvoices04(4) & " : "
                    Label5.Tag = ""
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        SCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSaleE").ToString
                        Discount = DS.Tables("ACC_A").Rows(0).Item("Discount").ToString
                        If Not DS.Tables("ACC_A").Rows(0).Item("KindR").ToString = "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                        ' The balance text goes into the tooltip only when Users_EmpChk(56) allows
                        ' it.
                        If Users_EmpChk(56) Then Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
                        Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                    Else : SName.Text = FrmK.Text1.Text
                    End If
                    DS.Clear()
                    ToolTip1.SetToolTip(Label5, Label5.Tag)
                End If
            End If
            BBarCode.Focus()
        End If
    End Sub
    '===================================================
    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click
        On Error Resume Next
        ' After confirmation, reprices every row that has a code, using the current account, price
        ' type, currency and UUID. Each row is recomputed, and the totals are recomputed once at
        ' the end.
        If MsgBox(LMessage(223), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                Cursor = Cursors.WaitCursor
                For i As Integer = 0 To .RowCount - 1
                    If .Item(2, i).Value <> "" Then
                        .Item(11, i).Value = Get_UPrice(.Item(2, i).Value, SCode, .Item(9, i).Value, TSale.Text, SolM, SMoney, True, UUID)
                        Collect_Numbers(DG1, Audit.Checked, 0, i, POS_Rec.Check(35), POS_Rec.Check(38), 1)
                        ' DoEvents lets the form repaint between rows during a long repricing.
                        Application.DoEvents()
                    End If
                Next
                SumNumbers(1, False) : Cursor = Cursors.Default
            End With
        End If
    End Sub
    '===================================================
    Private Sub CustomerMobile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustomerMobile.KeyDown
        On Error Resume Next
        ' Enter with a non-empty phone looks up ACC_B by any of three phone fields. The first row
        ' wins.
        If e.KeyCode = Keys.Enter And CustomerMobile.Text <> "" Then
            Dim Phone As String = Replace(CustomerMobile.Text, "'", "''")
            Dim SQL As String = "SELECT * FROM [ACC_B] Where [Phone1] = '" & Phone & "' Or [Phone2] = '" & Phone & "' Or [Phone3] = '" & Phone & "'"
            Read_To_DataSet(SQL, "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' The customer's Identity value becomes the discount only when no discount is set
                ' yet and the value is strictly between 0 and 100. For example, 15 is taken, while
                ' 0 and 100 are not.
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                    Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                End If
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                If Users_EmpChk(76) Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRasedE").ToString
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
            Else
                ' No match clears the customer code, name and balance, so no earlier customer
                ' stays attached.
                CCode = ""
                Customer.Text = ""
                CustomerBalance.Text = ""
            End If
            DS.Clear()
            ToolTip1.SetToolTip(Label8, Label8.Tag)
        End If
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' While column 4 is being edited, and unless Users_Check(23) is set, only the first typed
        ' character starts the timer. Later characters do not restart it.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped first so that Check_Wafa runs once, using the whole text typed by
        ' the time it fires.
        Timer1.Enabled = False
        Check_Wafa(Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the overlay editor's value to the cell it was opened on, which
                ' LastCol and LastRow remember.
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                ' CCell returns the next column to visit, or -1 after the last one. On -1 the
                ' cursor wraps to the first column of the next row.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' A new row inherits column 0 from the row above, and column 1 as well when
                    ' POS_Rec.SGroup is set.
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without committing, and clears bDoNotEdit so that a
                ' later cell click does not commit it either.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                ' Up and Down commit first, then hand the arrow key to the grid through SendKeys,
                ' so the grid performs the move.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Mirrors Text1_KeyDown for the combo editor: Enter commits and advances by CCell,
                ' Escape discards.
                PSetCellValue(LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' With CodeInv 8 and Check(23) set, every key is swallowed by this empty branch.
            If CodeInv = 8 And POS_Rec.Check(23) Then
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 1)
            ElseIf e.KeyCode = Keys.F2 And POS_Rec.Check(11) Then : pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 And POS_Rec.Check(11) Then
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 And POS_Rec.Check(11) Then
                ' F4 and double-click open a list editor for the current column: the combo is
                ' filled from the matching source, shown by Activation_Item and preset with the
                ' cell's value.
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 And POS_Rec.Check(11) Then
                Read_SGroup(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Text(ACombo1, "Stock_G", "Mensure")
                Activation_Item(1)
                ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Text(ACombo1, "Stock_G", "Color")
                Activation_Item(1)
                ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
                Activation_Item(1)
                ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Users_Check(35) = False Then
                ' Without Users_Check(35), column 7 is typed in a prompt, cut to 30 characters. An
                ' empty answer or Cancel leaves the cell unchanged.
                Dim tStr As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
                If tStr <> "" Then
                    DG1(7, DG1.CurrentRow.Index).Value = tStr
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 And POS_Rec.Check(11) Then
                Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1(2, DG1.CurrentRow.Index).Value <> "" _
                    And DG1.CurrentCell.ColumnIndex = 11 And POS_Rec.Check(11) Then
                Dim PriceForm As New FrmPriceE
                ' The price form reads the item code, unit type, account and currency from these
                ' shared fields. They must be set before ShowDialog.
                gStr = DG1(2, DG1.CurrentRow.Index).Value
                gStr1 = DG1(9, DG1.CurrentRow.Index).Value
                tCode = SCode
                tSolM = SolM
                tMoney = SMoney
                If PriceForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The chosen list entry is reduced by CutS and converted with Val. The row is
                    ' then recomputed from the price column.
                    DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(PriceForm.List1.Text))
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 16 And POS_Rec.Check(6) Then
                Read_Text(ACombo1, "Stock_G", "Note")
                Activation_Item(1)
                ACombo1.Text = DG1(16, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 17 And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
                Activation_Item(1)
                ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 18 And POS_Rec.Check(11) And Users_Check(35) Then
                Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
                Activation_Item(1)
                ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F5 And POS_Rec.Check(11) Then
                ' F5 copies. F6 (cut), F7 (paste) and F8 (delete row) change the rows, so the
                ' totals are recomputed after them.
                Call Cmd_Copy_S1(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 And POS_Rec.Check(10) Then
                If Cmd_Cut_S1(DG1, SDate) Then SumNumbers(1, False)
            ElseIf e.KeyCode = Keys.F7 And POS_Rec.Check(10) Then
                If Cmd_Past_S1(DG1, False) Then SumNumbers(1, False)
            ElseIf e.KeyCode = Keys.F8 And POS_Rec.Check(10) Then
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1, False)

            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move, so only the CCell navigation
                ' below happens.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And POS_Rec.SGroup <> "" Then DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                Else : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyUp
        ' Every key release in a non-empty grid rebuilds DG0, so the summary follows the current
        ' row.
        If DG1.RowCount > 0 Then Call Add_To_DG0()
    End Sub
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' Double-click uses the same lock and the same column-to-editor map as F4 in DG1_KeyDown.
        If CodeInv = 8 And POS_Rec.Check(23) Then Exit Sub
        ' Header double-clicks give RowIndex -1 and are ignored.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 And POS_Rec.Check(11) Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 And POS_Rec.Check(11) Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 And POS_Rec.Check(11) Then : Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 5 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And POS_Rec.Check(11) And Not Users_Check(35) Then
            ' Same 30-character prompt as F4 on column 7 when Users_Check(35) is off.
            Dim tStr As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If tStr <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = tStr
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 9 And POS_Rec.Check(11) Then
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 11 And POS_Rec.Check(11) Then
            Dim PriceForm As New FrmPriceE
            gStr = DG1(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = SCode
            tSolM = SolM
            tMoney = SMoney
            If PriceForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1(11, DG1.CurrentRow.Index).Value = Val(CutS(PriceForm.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If

        ElseIf DG1.CurrentCell.ColumnIndex = 16 And POS_Rec.Check(6) Then
            Read_Text(ACombo1, "Stock_G", "Note")
            Activation_Item(1)
            ACombo1.Text = DG1(16, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 17 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1)
            ACombo1.Text = DG1(17, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 18 And POS_Rec.Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1)
            ACombo1.Text = DG1(18, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' The summary is rebuilt first. A pending overlay edit is then committed to its own cell,
        ' because LastCol and LastRow point at the cell it was opened on.
        Add_To_DG0()
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Each typed character is passed to pEditGrid with the current cell's position. F2 passes
        ' Chr(0) instead.
        If DG1.RowCount > 0 Then pEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
#Region "Declare"

#End Region
End Class
