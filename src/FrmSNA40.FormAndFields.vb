' Drives a data-entry form whose lines are kept in the grid DG1. Me_Load copies the shared values
' tNoInv, tCodeInv and T_UUID, fills the lookup lists and the record, and then wires each text
' box, combo box, check box and date picker to SomethingChanged, so the first edit sets IsChanged
' and calls Majed. Function keys click buttons, repeat a text search or open per-column pickers.
' The floating editors Text1 and ACombo1 write their value back through PSetCellValue, then move
' to the next cell that CCell chooses. The Stock, Customer and SName combos fill each other from
' the ACC_Z table, guarded by the dano flag, and closing is cancelled until SExit is True.
Partial Public Class FrmSNA40
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F10 and F9 click Save and New only while those buttons are enabled. F11 repeats the search
    ''' for SFind, and F12 clicks Exit. Alt (Keys.Menu) underlines five labels when Users_CheckL(0)
    ''' allows it.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' The search starts one column right of the current cell, so pressing F11 again finds
            ' the next match rather than the same cell. For example, with the current cell at
            ' column 3 of row 5, the scan starts at column 4 of row 5.
            Dim Col As Int32 = DG1.CurrentCell.ColumnIndex + 1, row As Int32 = DG1.CurrentRow.Index
            For r As Int32 = row To DG1.RowCount - 1
                For j As Int32 = Col To DG1.ColumnCount - 1
                    ' Hidden columns are skipped, so the selection never lands on an invisible
                    ' cell.
                    If DG1.Columns(j).Visible = False Then Continue For
                    ' InStr returns 0 when SFind is not in the cell's displayed text, so Ok is
                    ' nonzero only on a hit.
                    Ok = InStr(DG1.Rows(r).Cells(j).FormattedValue, SFind)
                    If Ok Then DG1.CurrentCell = DG1.Rows(r).Cells(j) : DG1.Rows(r).Cells(j).Selected = True : DG1.Focus() : Exit Sub
                Next
                ' Rows after the first are scanned from column 0. The search stops at the last row
                ' and does not wrap, so no match leaves the selection unchanged.
                Col = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            ' New Font(font, style) replaces the whole style, so any bold or italic on these
            ' labels is lost rather than combined with the underline.
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label9.Font = New Font(Label9.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
        End If
    End Sub
    ''' <summary>
    ''' dano starts False, so the Stock, Customer and SName handlers skip their lookups until dano
    ''' becomes True again.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        dano = False
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        SFind = ""
        ' This runs after NoInv and CodeInv are assigned because it reads them. It fills
        ' Transfer_Rec, whose Check flags and FStock, SGroup and TStock values are used by the
        ' handlers below.
        Read_Transfer_Rec(0, NoInv, CodeInv, Transfer_Rec)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        Read_Money(SMoney, LSolM)
        Read_TSale(TSale, False)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_Stock(Stock)
        Read_Text(SName, "ACC_Z", "Ras")
        Read_Stock(Customer)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' Handlers are attached only after the record is filled, so loading the form does not
        ' itself raise SomethingChanged.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is System.Windows.Forms.TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is System.Windows.Forms.ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                ' A combo can raise both TextChanged and SelectedIndexChanged for one edit. This
                ' is harmless because SomethingChanged acts only on the first change. The
                ' parameterless SomethingChanged is accepted through VB's relaxed delegate
                ' conversion.
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is System.Windows.Forms.CheckBox Then
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is System.Windows.Forms.DateTimePicker Then
                AddHandler DirectCast(Ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged

            End If
            ' Any control whose AccessibleName is "K" gets Field_KeyDown, whatever its type.
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    ''' <summary>
    ''' Sub_Exit runs first, and the close is cancelled if SExit is still False afterward. On a real
    ''' close, Check_For_Edit gets the same arguments as when NumInv's F4 switches records.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Me.Tag), 8, True, TPayE.Text, True)

    End Sub
    Private Sub SomethingChanged()
        ' Majed runs only on the first change after IsChanged was cleared.
        If Not IsChanged Then IsChanged = True : Majed()
    End Sub
    ''' <summary>
    ''' IsChanged is set directly here, not through SomethingChanged, so this handler alone does not
    ''' call Majed. Save stays enabled only when Check_For_Quarter returns False for the new date
    ''' and NewEdit is True. A True from Check_For_Quarter disables Save even on a new record.
    ''' </summary>
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        CmdSave.Enabled = (Not Check_For_Quarter(SDate.Value)) And NewEdit
        IsChanged = True
    End Sub
    ''' <summary>
    ''' The lookup runs only when dano is True, Transfer_Rec.Check(4) is set and Stock is not blank.
    ''' dano is cleared for the duration, so text changes made here cannot start another of these
    ''' lookups in turn.
    ''' </summary>
    Private Sub Stock_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Stock.SelectedIndexChanged
        On Error Resume Next
        If dano = True AndAlso Transfer_Rec.Check(4) = True AndAlso Stock.Text <> "" Then
            dano = False
            ' Apostrophes are doubled so a name containing ' stays inside the quoted literal.
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] = '" & Replace(Stock.Text, "'", "''") & "'", "ACC_Z", DS)
            ' The Ras of the first matching row goes into SalesMan. When no row matches, SalesMan
            ' keeps its text.
            If DS.Tables("ACC_Z").Rows.Count > 0 Then SalesMan.Text = DS.Tables("ACC_Z").Rows(0).Item("Ras").ToString
            ' For CodeInv 20 the grid is left alone. For 21, each row gets Stock in column 0 and
            ' Customer in column 16; for 22 the two are swapped. Any other code loops over the
            ' rows but writes nothing.
            If CodeInv <> 20 Then
                For i = 0 To DG1.RowCount - 1
                    If CodeInv = 21 Then
                        DG1.Item(0, i).Value = Stock.Text
                        DG1.Item(16, i).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        DG1.Item(0, i).Value = Customer.Text
                        DG1.Item(16, i).Value = Stock.Text
                    End If
                Next
            End If
            ' Only the rows are cleared, so the next query reuses the ACC_Z table. Under On Error
            ' Resume Next, this line still runs after a failed query, so dano is always restored.
            DS.Tables("ACC_Z").Clear() : dano = True
        End If
    End Sub
    ''' <summary>
    ''' This mirrors the Stock handler but is gated by Transfer_Rec.Check(5), and it fills SName
    ''' from the matched Ras.
    ''' </summary>
    Private Sub Customer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Customer.SelectedIndexChanged
        On Error Resume Next
        If dano = True AndAlso Transfer_Rec.Check(5) = True AndAlso Customer.Text <> "" Then
            dano = False
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [UserName] = '" & Replace(Customer.Text, "'", "''") & "'", "ACC_Z", DS)
            If DS.Tables("ACC_Z").Rows.Count > 0 Then SName.Text = DS.Tables("ACC_Z").Rows(0).Item("Ras").ToString
            If CodeInv <> 20 Then
                For i = 0 To DG1.RowCount - 1
                    If CodeInv = 21 Then
                        DG1.Item(0, i).Value = Stock.Text
                        DG1.Item(16, i).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        DG1.Item(0, i).Value = Customer.Text
                        DG1.Item(16, i).Value = Stock.Text
                    End If
                Next
            End If
            DS.Tables("ACC_Z").Clear() : dano = True
        End If
    End Sub
    ''' <summary>
    ''' This is the reverse lookup: it matches ACC_Z by Ras and puts UserName into Customer. Because
    ''' dano is False at that moment, the Customer handler does not fire back.
    ''' </summary>
    Private Sub SName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SName.SelectedIndexChanged
        On Error Resume Next
        If dano = True AndAlso Transfer_Rec.Check(5) = True AndAlso SName.Text <> "" Then
            dano = False
            Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & Replace(SName.Text, "'", "''") & "'", "ACC_Z", DS)
            If DS.Tables("ACC_Z").Rows.Count > 0 Then Customer.Text = DS.Tables("ACC_Z").Rows(0).Item("UserName").ToString
            DS.Tables("ACC_Z").Clear() : dano = True
        End If
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged

        ' MSolM captures SolM's value before SolM is overwritten. SolM then takes the LSolM entry
        ' at SMoney's index, which relies on Read_Money filling both lists in the same order.
        MSolM = Val(SolM.Text) : LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
        ' F4 asks for a number only when OpenHistory is False. The entered text stays in SFind,
        ' which is also the F11 search text.
        If e.KeyCode = Keys.F4 And OpenHistory = False Then
            SFind = InputBox(LMessage(164), STitle, SFind)
            ' Val returns 0 for blank, cancelled or non-numeric input, so those cases exit. "12a"
            ' gives Val 12 and continues, and the query then searches NumInv '12a'.
            If Val(SFind) = 0 Then Exit Sub
            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' The current record goes through Check_For_Edit before UUID switches to the found
                ' record.
                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Me.Tag), 8, True, TPayE.Text, True)
                UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString : DS.Clear()
                ' NewEdit comes from New_Edit(16), then Fill_Card reloads the form for the new
                ' UUID.
                NewEdit = New_Edit(16) : Fill_Card(True)
            End If
            ' DS.Clear empties every table in DS, whether or not a record was found.
            DS.Clear()
        End If
    End Sub
    Private Sub TSale_KeyDown(sender As Object, e As KeyEventArgs) Handles TSale.KeyDown
        On Error Resume Next
        ' On Enter, empty cells of the first grid row take their defaults from Transfer_Rec:
        ' column 0 from FStock, column 1 from SGroup and column 16 from TStock. A cell holding
        ' Nothing compares equal to "" in VB, so it counts as empty.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Transfer_Rec.FStock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Transfer_Rec.SGroup
            If DG1.Item(16, 0).Value = "" Then DG1.Item(16, 0).Value = Transfer_Rec.TStock
        End If
    End Sub
    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' This acts only while editing column 4, when Users_Check(23) is False and the text is not
        ' blank.
        If DG1.CurrentCell.ColumnIndex = 4 And Not Users_Check(23) AndAlso Text1.Text <> "" Then
            ' The timer starts on the first character only, so Check_Wafa runs once, after the
            ' interval, with whatever has been typed by then.
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped first, so each start gives a single Check_Wafa call for column 4 of
        ' the current row.
        Timer1.Enabled = False
        Check_Wafa(Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter stores the edit at LastCol and LastRow. CCell then gives the next column,
                ' or -1 when the row has no further cell.
                PSetCellValue(LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' On -1, focus moves to the next row at the column that CCell(DG1, -1)
                    ' returns. Columns 0 and 16 are copied from the row above when blank. For
                    ' example, finishing row 2 goes to row 3 and copies row 2's columns 0 and 16
                    ' into it if they are empty.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then DG1.Item(16, DG1.CurrentRow.Index).Value = DG1.Item(16, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the editor without PSetCellValue, so the typed text is discarded.
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            ' Up and Down save the edit, give focus back to the grid, then resend the arrow so the
            ' grid moves its current row.
            Case Keys.Up : PSetCellValue(LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape work as in Text1_KeyDown. There are no Up or Down cases, so arrows stay
    ''' with the combo's own list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                    If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then DG1.Item(16, DG1.CurrentRow.Index).Value = DG1.Item(16, DG1.CurrentRow.Index - 1).Value
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub
    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' An empty grid exits here, before CurrentCell or CurrentRow is read.
        If DG1.RowCount <= 0 Then Exit Sub
        ' F1 and F4 on columns 2 to 4 call Activation_FrmBL1 with the same values, differing only
        ' in the last argument (1 for F1, 0 for F4). Other F4 columns fill ACombo1 from a source,
        ' open it through Activation_Item(1) and preset it to the cell's value.
        If e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F1 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 1)
        ElseIf e.KeyCode = Keys.F2 Then
            pEditGrid(Chr(0), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1) : Activation_Item(1) : ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1) : ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1) : ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial") : Activation_Item(1) : ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) = False Then
            Dim s As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If s <> "" Then DG1.Item(7, DG1.CurrentRow.Index).Value = s : i = CCell(DG1, DG1.CurrentCell.ColumnIndex) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value) : Activation_Item(1) : ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then
            Dim FrmPriceA As New FrmPriceA : gStr = DG1.Item(2, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value : tCode = "" : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
            If FrmPriceA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then DG1.Item(10, DG1.CurrentRow.Index).Value = Val(CutS(FrmPriceA.List1.Text)) : Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index) : SomethingChanged()
            FrmPriceA.Dispose()
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 13 Then
            Read_ProductStatus(ACombo1, False) : Activation_Item(1) : ACombo1.Text = DG1.Item(13, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 14 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date1") : Activation_Item(1) : ACombo1.Text = DG1.Item(14, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 15 And Users_Check(35) Then
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Date2") : Activation_Item(1) : ACombo1.Text = DG1.Item(15, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 16 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG1.Item(16, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 copies without marking a change. F6 and F7 mark a change and recompute totals
            ' only when Cmd_Cut_S4 or Cmd_Past_S4 returns True.
            Cmd_Copy_S4(DG1, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_S4(DG1, SDate) Then SumNumbers() : SomethingChanged()
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_S4(DG1, False) Then SumNumbers() : SomethingChanged()
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 removes the current row without asking, then recomputes the totals.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : SumNumbers() : SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter handling, so only the CCell navigation
            ' below moves the cell.
            e.SuppressKeyPress = True : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = DG1.Item(0, DG1.CurrentRow.Index - 1).Value
                If DG1.Item(16, DG1.CurrentRow.Index).Value = "" Then DG1.Item(16, DG1.CurrentRow.Index).Value = DG1.Item(16, DG1.CurrentRow.Index - 1).Value
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

End Class
