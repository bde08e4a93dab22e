' Builds and maintains the item grid DG1 of a sales form. Scanned or looked-up stock rows either
' increase the quantity on a matching line or add a new line. After each add, the two-column
' summary grid DG0 is rebuilt from the current line and the invoice totals. Label clicks open
' dialogs for customer lookup, repricing, loading another record and saving stored encoded data.
' Add_To_DG1 expects the shared dataset DS to be filled beforehand; most handlers clear DS after
' reading it. Many handlers use On Error Resume Next, so a failing step is skipped and the next
' one runs.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Color1 and Color2 are read as fixed-layout text: characters 0-2, 5-7 and 10-12 give red,
        ' green and blue, and the two characters between each group are skipped. So the strings
        ' need at least 13 characters. For example, "120" at 0, "200" at 5 and "050" at 10 give
        ' RGB(120, 200, 50). The styles are reapplied on every CellFormatting event.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(POS_Rec.Color1.Substring(0, 3), POS_Rec.Color1.Substring(5, 3), POS_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        ' An empty grid, or a form opened with OpenHistory set, gets no context menu.
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim hRow As Integer = DG1.CurrentRow.Index
        ' HitTest returns -1 outside the rows, so the clicked row wins and clicks elsewhere fall
        ' back to the current row.
        If DG1.HitTest(e.X, e.Y).RowIndex >= 0 Then hRow = DG1.HitTest(e.X, e.Y).RowIndex
        ' Rows with a blank code in column 2 get no menu.
        If DG1(2, hRow).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' Both menu items are enabled per user permission before the menu appears.
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The code's single quotes are doubled so the SQL literal stays valid. T_UUID is reset
            ' first, so an unknown code leaves it empty.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(Convert.ToString(DG1(2, hRow).Value), "'", "''") & "'", "StockAB", DS)
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then
                T_UUID = DS.Tables("StockAB").Rows(0)("UUID").ToString
            End If

            ' Clearing DS empties every table in it, so the next query starts from nothing.
            DS.Clear()
            ' tCode and tGroup carry the clicked row's code and column 1 value to the menu
            ' actions. MoveAC_Click later replaces tGroup with SCode.
            tCode = DG1(2, hRow).Value
            tGroup = DG1(1, hRow).Value
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds DG0 as label/value rows. The first rows describe the current DG1 line (columns
    ''' 3/19, 20, 8 with unit 9, optional 10, 11, 15), then come the invoice totals. CRow starts at
    ''' -1 so the first increment addresses row 0. Because some rows are optional, row positions in
    ''' DG0 vary.
    ''' </summary>
    Private Sub Add_To_DG0()
        On Error Resume Next
        Dim CRow As Integer
        ' RowCount is read once, so removing index 0 that many times empties the grid.
        For N As Integer = 0 To (DG0.RowCount - 1)
            DG0.Rows.RemoveAt(0)
        Next
        CRow = -1
        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = DG1(3, DG1.CurrentRow.Index).Value
        DG0(1, CRow).Value = DG1(19, DG1.CurrentRow.Index).Value

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = DG1(20, DG1.CurrentRow.Index).Value
        DG0(1, CRow).Value = SumLines

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = DG1.Columns(8).HeaderText
        DG0(1, CRow).Value = DG1(8, DG1.CurrentRow.Index).Value & " " & DG1(9, DG1.CurrentRow.Index).Value

        If DG1.Columns(10).Visible Then
            DG0.RowCount += 1
            CRow += 1
            DG0(0, CRow).Value = DG1.Columns(10).HeaderText
            DG0(1, CRow).Value = DG1(10, DG1.CurrentRow.Index).Value
        End If

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = DG1.Columns(11).HeaderText
        DG0(1, CRow).Value = DG1(11, DG1.CurrentRow.Index).Value

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = DG1.Columns(15).HeaderText
        DG0(1, CRow).Value = DG1(15, DG1.CurrentRow.Index).Value

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = TInvoices04(71) 'فاتوره
        DG0(1, CRow).Value = Total

        ' The paid row appears only when Pay is nonzero.
        If Pay <> 0 Then
            DG0.RowCount += 1
            CRow += 1
            DG0(0, CRow).Value = TInvoices04(72) 'مدفوع
            DG0(1, CRow).Value = Pay
        End If

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = TInvoices04(73) 'صافي
        DG0(1, CRow).Value = SolNet.Text

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = TInvoices04(74) 'خصم
        DG0(1, CRow).Value = SolD

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = TInvoices04(75) 'الكلي
        DG0(1, CRow).Value = Payment

        If Payment <> 0 Then
            DG0.RowCount += 1
            CRow += 1
            ' Val reads the numeric prefix of TPay; Mid starts just past that prefix's text
            ' length, so the rest becomes the label. For example, TPay "25Cash" gives Val 25,
            ' length 2, and Mid from 3 gives "Cash". Only column 0 is filled.
            DG0(0, CRow).Value = Mid(TPay, Len(Val(TPay).ToString(System.Globalization.CultureInfo.InvariantCulture)) + 1, Len(TPay))
        End If

        DG0.RowCount += 1
        CRow += 1
        DG0(0, CRow).Value = TInvoices04(76) 'المتبقي
        ' Remaining equals net minus SolPay, rounded to Users_Digits. For example, 100 - 40.5 with
        ' 2 digits gives 59.5.
        DG0(1, CRow).Value = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)

    End Sub

    ''' <summary>
    ''' Only the first row of DS.Tables(STable) is used. With Def = -1, the barcode is matched
    ''' against the item's Serial1, Serial2 or NoTKE, or else by code; any other Def compares the
    ''' barcode with column 4 directly.
    ''' </summary>
    Private Sub Add_To_DG1(ByVal STable As String, ByVal Def As Integer)
        On Error Resume Next
        ' This exit comes before the clearing at the end, so DS and the barcode box are left as
        ' they were.
        If CodeInv = 8 And POS_Rec.Check(23) Then Exit Sub
        If DS.Tables(STable).Rows.Count > 0 Then
            Dim R, J As Integer
            With DG1
                ' An empty grid gets one row so CurrentRow exists.
                If .RowCount = 0 Then .Rows.Insert(0)
                .Focus()
                R = .CurrentRow.Index
                Dim Chk As Boolean = False
                If STable = "StockAB" And Not Is_Scale Then
                    ' The loop does two jobs. R tracks the last coded row seen, which is where a
                    ' new line goes after. The loop also looks for an existing line J to
                    ' increment; Exit For stops R at the match.
                    For x = 0 To .RowCount - 1
                        If .Item(2, x).Value <> "" Then R = x
                        ' The ElseIf order gives Serial1 precedence over Serial2, then NoTKE. Once
                        ' the barcode equals Serial1, only column 4 values equal to Serial1 can
                        ' match.
                        If BBarCode.Text = DS.Tables(STable).Rows(0)("Serial1").ToString And BBarCode.Text <> "" And Def = -1 Then
                            If .Item(4, x).Value = DS.Tables(STable).Rows(0)("Serial1").ToString Then
                                J = x : Chk = True : Exit For
                            End If
                        ElseIf BBarCode.Text = DS.Tables(STable).Rows(0)("Serial2").ToString And BBarCode.Text <> "" And Def = -1 Then
                            If .Item(4, x).Value = DS.Tables(STable).Rows(0)("Serial2").ToString Then
                                J = x : Chk = True : Exit For
                            End If
                        ElseIf BBarCode.Text = DS.Tables(STable).Rows(0)("NoTKE").ToString And BBarCode.Text <> "" And Def = -1 Then
                            If .Item(4, x).Value = DS.Tables(STable).Rows(0)("NoTKE").ToString Then
                                J = x : Chk = True : Exit For
                            End If
                        ElseIf BBarCode.Text = .Item(4, x).Value And BBarCode.Text <> "" And Def <> -1 Then
                            J = x : Chk = True : Exit For
                        ElseIf Def = -1 Then
                            If .Item(2, x).Value = DS.Tables(STable).Rows(0)("Code").ToString Then
                                J = x : Chk = True : Exit For
                            End If
                        End If
                    Next
                End If

                ' Users_Check(11) picks the quantity mode. Column 8 is either the quantity itself
                ' or column 7 (count) times column 24 (factor). For example, count 2→3 with factor
                ' 0.5 gives column 8 = 1.5.
                If Chk Then
                    If Users_Check(11) Then
                        Dim OQty As Double = Val(.Item(8, J).Value)
                        .Item(8, J).Value = Val(.Item(8, J).Value) + 1
                        ' For CodeInv 7 without POS check 15, and a row not marked "X" in column
                        ' 23, a true Check_Qty puts the old quantity back.
                        If ((Not POS_Rec.Check(15)) And CodeInv = 7) And .Item(23, J).Value <> "X" Then
                            If Check_Qty(8, J) Then .Item(8, J).Value = OQty
                        End If
                        ' The current cell moves to J so Sum_Qty works on the changed row through
                        ' CurrentRow, then moves back to R. R = J makes Label0_1_Update show the
                        ' incremented line.
                        .CurrentCell = .Rows(J).Cells(8)
                        Sum_Qty(.CurrentCell.ColumnIndex, .CurrentRow.Index)
                        .CurrentCell = .Rows(R).Cells(8) : R = J
                    Else
                        Dim OQty As Double = Val(.Item(7, J).Value)
                        .Item(7, J).Value = Val(.Item(7, J).Value) + 1
                        .Item(8, J).Value = Math.Round(Val(.Item(7, J).Value) * Val(.Item(24, J).Value), Users_Digits)
                        If ((Not POS_Rec.Check(15)) And CodeInv = 7) And .Item(23, J).Value <> "X" Then
                            If Check_Qty(8, J) Then
                                .Item(7, J).Value = OQty : .Item(8, J).Value = Math.Round(Val(.Item(7, J).Value) * Val(.Item(24, J).Value), Users_Digits)
                            End If
                        End If
                        .CurrentCell = .Rows(J).Cells(7)
                        Sum_Qty(.CurrentCell.ColumnIndex, .CurrentRow.Index)
                        .CurrentCell = .Rows(R).Cells(7) : R = J
                    End If
                Else
                    ' A new row is inserted after R only if R already holds a code; otherwise the
                    ' blank row R is reused.
                    If .Item(2, R).Value <> "" Then R += 1 : .Rows.Insert(R)
                    If Users_Check(11) Then
                        .Item(8, R).Value = 1 : .CurrentCell = .Rows(R).Cells(8)
                    Else
                        ' A new line starts at quantity 1, and in count mode column 8 is also 1.
                        .Item(7, R).Value = 1 : .Item(8, R).Value = 1 : .CurrentCell = .Rows(R).Cells(7)
                    End If

                    ' The row is filled from DS by Read_From_Stock_A for StockAB and by
                    ' Read_From_Stock_G for any other table.
                    If STable = "StockAB" Then
                        Read_From_Stock_A(DG1, CodeInv, R, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, BBarCode.Text, Def, SDate.Value, 0, 0, UUID)
                    Else
                        Read_From_Stock_G(DG1, R, DS, POS_Rec.Stock, SCode, SolM, SMoney, TSale.Text, POS_Rec.VAT, SDate.Value, 0, 0, UUID)
                    End If

                    ' For scale barcodes, a zero BarCode_Price means BarCode_Kg is used as a
                    ' weight multiplier. Otherwise the embedded price is divided by the unit price
                    ' in column 11. For example, price 4 and barcode price 10 give 2.5, and in
                    ' count mode column 8 = 1 × 2.5.
                    If Is_Scale Then
                        If Val(BarCode_Price) = 0 Then
                            If Users_Check(11) Then
                                .Item(8, R).Value = Val(.Item(8, R).Value) * Val(BarCode_Kg)
                            Else
                                .Item(24, R).Value = Val(BarCode_Kg)
                                .Item(8, R).Value = Math.Round(Val(.Item(7, R).Value) * Val(.Item(24, R).Value), 3)
                            End If
                        Else
                            ' With no unit price on the row, the barcode price becomes the unit
                            ' price and the quantity stays 1.
                            If Val(.Item(11, R).Value) = 0 Then
                                .Item(11, R).Value = Val(BarCode_Price)
                                If Not Users_Check(11) Then
                                    .Item(24, R).Value = 1
                                    .Item(8, R).Value = 1
                                End If
                            Else
                                If Users_Check(11) Then
                                    .Item(8, R).Value = Val(.Item(8, R).Value) * Math.Round(Val(BarCode_Price) / Val(.Item(11, R).Value), 3)
                                Else
                                    .Item(24, R).Value = Math.Round(Val(BarCode_Price) / Val(.Item(11, R).Value), 3)
                                    .Item(8, R).Value = Math.Round(Val(.Item(7, R).Value) * Val(.Item(24, R).Value), 3)
                                End If
                            End If
                        End If
                    End If
                    ' Totals are recalculated for the new line using the cell set above.
                    Sum_Qty(.CurrentCell.ColumnIndex, .CurrentRow.Index)
                End If
                Label0_1_Update(R)
            End With
            ' DG0 is rebuilt after every successful add, whether a line was incremented or
            ' inserted.
            Add_To_DG0()
        Else
            ' When no stock row was found, Beep.Wav from the startup folder plays without
            ' blocking.
            My.Computer.Audio.Play(Application.StartupPath & "\Beep.Wav", AudioPlayMode.Background)
        End If

        ' On both the found and not-found paths, the lookup table is emptied and the barcode box
        ' is cleared and focused for the next scan.
        DS.Tables(STable).Clear()
        BBarCode.Focus() : BBarCode.Text = ""
    End Sub

    ''' <summary>
    ''' Shows row i's column 3 text in Label1 and its column 11 value in Label0.
    ''' </summary>
    Private Sub Label0_1_Update(ByVal i As Integer)
        On Error Resume Next
        Label0.Visible = True
        Label1.Text = DG1(3, i).Value
        Label0.Text = DG1(11, i).Value
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        Dim FrmST As New FrmBNA1
        ' The shared flags at index 3 and GSearch(4) are set before FrmBNA1 opens. Users_Check(10)
        ' chooses a modeless or modal window.
        Is_Save(3) = False : GSearch(4) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) Then FrmST.Show(Me) Else FrmST.ShowDialog(Me)
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmST As New FrmBAA44
        ' CCode and SCode are handed over through tColor and tGroup, replacing the tGroup set by
        ' the right-click.
        tColor = CCode : tGroup = SCode
        If Users_Check(10) Then FrmST.Show(Me) Else FrmST.ShowDialog(Me)
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        On Error Resume Next
        ' Runs only with permission 32, Is_Upload set and a non-empty UUID. The query excludes
        ' rows whose H_UUID is empty.
        If Users_Check(32) And Is_Upload And UUID <> "" Then
            MyBase.OnMouseDown(e)
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then
                If e.Button = MouseButtons.Left Then
                    FrmMain.SaveFileDialog1.Filter = "*.xml|*.xml"
                    ' The name is blanked first, so a cancelled dialog leaves it empty and nothing
                    ' is saved.
                    FrmMain.SaveFileDialog1.FileName = ""
                    FrmMain.SaveFileDialog1.ShowDialog()
                    If FrmMain.SaveFileDialog1.FileName <> "" Then SaveDataToTxtFile(FrmMain.SaveFileDialog1.FileName, DS.Tables("Stock_H").Rows(0)("EncodedInvoice").ToString)
                End If
                If e.Button = MouseButtons.Right Then
                    ' A right-click shows the stored Others1 text instead of saving.
                    MessageBox.Show(DS.Tables("Stock_H").Rows(0)("Others1").ToString, STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            DS.Clear()
        End If
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        On Error Resume Next
        If OpenHistory Then Exit Sub
        Dim FrmST As New FrmSLA00
        FrmST.Tag = POS_Rec.Shortcut1
        If FrmST.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' UUID is swapped to the chosen row's first column so Ref(1) loads that record, then
            ' restored from T_UUID. This overwrites any T_UUID set by the right-click menu.
            T_UUID = UUID : UUID = FrmST.DG(0, FrmST.DG.CurrentRow.Index).Value
            Ref(1) : UUID = T_UUID
            ' Each row's numbers are collected before SumNumbers recomputes the invoice totals.
            For N As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, N, POS_Rec.Check(35), POS_Rec.Check(38), 1)
            Next
            SumNumbers(1, False)
            ' Reconnects to DataName when the dialog reports a LastDataBase value.
            If FrmST.LastDataBase.Text <> "" Then GeneralConnection(DataName, False)
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        On Error Resume Next
        If OpenHistory Then Exit Sub
        ' OptionsA receives the current currency values and Tag 21; its results are applied unless
        ' it was cancelled.
        OptionsA.SStock = SMoney : OptionsA.SCodeD = SolM
        OptionsA.Tag = 21 : OptionsA.ShowDialog(Me)
        If OptionsA.DialogResult <> Windows.Forms.DialogResult.Cancel Then
            SMoney = OptionsA.SMoney.Text : SolM = Val(OptionsA.SolM.Text)
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        On Error Resume Next
        ' Read-only names and history mode skip the customer lookup.
        If SName.ReadOnly Or OpenHistory Then Exit Sub
        Dim FrmST As New FrmKey
        FrmST.Text1.MaxLength = 50
        FrmST.Text1.Text = SName.Text
        If FrmST.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If FrmST.Text1.Text <> "" Then
                Dim SKey As String = Replace(FrmST.Text1.Text, "'", "''")
                ' The typed key is matched against code, nationality and three phone columns, and
                ' the first row wins.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SKey & "' Or [Nationality] = '" & SKey & "' Or [Phone1] = '" & SKey & "' Or [Phone2] = '" & SKey & "' Or [Phone3] = '" & SKey & "'", "ACC_A", DS)
                Label5.Text = TInvoices04(4) & " : " : Label5.Tag = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    SCode = DS.Tables("ACC_A").Rows(0)("Code").ToString
                    SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSale").ToString
                    Discount = DS.Tables("ACC_A").Rows(0)("Discount").ToString
                    If DS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                    ' Label5.Tag gets the balance only with Users_EmpChk(56); otherwise the
                    ' tooltip stays blank.
                    If Users_EmpChk(56) Then Label5.Tag = DS.Tables("ACC_A").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0)("SRased").ToString
                    Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0)("Identity").ToString
                Else
                    ' With no match, the typed text becomes the customer name and SCode is kept.
                    SName.Text = FrmST.Text1.Text
                End If
                DS.Clear() : ToolTip1.SetToolTip(Label5, Label5.Tag)
            End If
        End If
        BBarCode.Focus()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        On Error Resume Next
        ' After confirmation, every coded row is repriced for the current customer, unit (column
        ' 9), sale type and currency, then recalculated.
        If MsgBox(LMessage(223), vbQuestion + vbYesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                For N As Integer = 0 To (.RowCount - 1)
                    If .Item(2, N).Value <> "" Then
                        .Item(11, N).Value = Get_UPrice(.Item(2, N).Value, SCode, .Item(9, N).Value, TSale.Text, SolM, SMoney, True, UUID)

                        Collect_Numbers(DG1, Audit.Checked, 0, N, POS_Rec.Check(35), POS_Rec.Check(38), 1)
                        ' DoEvents after each row keeps the form responsive during a long
                        ' repricing.
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next
                SumNumbers(1, False)
                Me.Cursor = Windows.Forms.Cursors.Default
            End With
        End If
    End Sub

End Class
