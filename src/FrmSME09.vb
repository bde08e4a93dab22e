' Edits the payment schedule of one invoice whose Stock_F row is identified by UUID: Fill_Card
' loads the invoice totals and plan settings, Ref fills the DG grid with the stored payments, and
' SS_Save writes the grid back. IsDoc selects the storage. When it is true, each payment is an
' ACC_K record linked through ACC_D_E and posted to vouchers through Add_Rec. Otherwise payments
' are plain Stock_J rows that are deleted and reinserted on every save. Cells are edited through
' three overlay controls (Text1, ACombo1, TDate1): Activation_Item places them over the current
' cell and PSetCellValue commits them back, sharing bDoNotEdit, LastCol and LastRow. The DS
' dataset and several globals (tColor, tMensure, gStr, TTUUID, T_NumRec) carry values between
' methods, so SS_Save must set them before each Add_Rec call.
Imports System.Data.OleDb

Public Class FrmSME09
    ''' <summary>
    ''' Fills every caption from TAdditional12 and LCommand, so Read_TAdditional(12) must already
    ''' have run; Me_Load calls it first.
    ''' </summary>
    Private Sub C_Labels()
        ' The order of the two Pay items matters: index 0 is the first one added, which CmdRef
        ' treats as weekly spacing, and index 1 as monthly.
        Pay.Items.Clear()
        Pay.Items.Add(TAdditional12(21))
        Pay.Items.Add(TAdditional12(22))
        Me.Text = TAdditional12(10) & " ..."
        Label1.Text = TAdditional12(11) & " : "
        Label5.Text = TAdditional12(12) & " : "
        Label3.Text = TAdditional12(13) & " : "
        Label7.Text = TAdditional12(14) & " : "
        Label2.Text = TAdditional12(15) & " : "
        Label4.Text = TAdditional12(16) & " : "
        Label8.Text = TAdditional12(17) & " : "
        Label9.Text = TAdditional12(18) & " : "
        Label6.Text = TAdditional12(19) & " : "
        EditAC.Text = TAdditional12(5)
        MoveAC.Text = TAdditional12(6)
        ' Total and Sum1 share one tooltip because SumNumbers always gives them the same value.
        ToolTip1.SetToolTip(Total, TAdditional12(20))
        ToolTip1.SetToolTip(Sum1, TAdditional12(20))
        ToolTip1.SetToolTip(Sum2, TAdditional12(23))
        ToolTip1.SetToolTip(Sum3, TAdditional12(24))
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdRef.Text = LCommand(98)
    End Sub
    ''' <summary>
    ''' Grid columns are fixed by index: 0 amount, 1 date, 2 note, 3 reference, 4 type, 5 account
    ''' code, 6 account name, 7 status text, 8 saved record number (its Tag holds the record UUID),
    ''' 9 joined record numbers, 10 the SolPay or CCode value, 11 raw status code, 12 NoInv, 13
    ''' NumDoc.
    ''' </summary>
    Private Sub DG_Size()
        ' Under On Error Resume Next, any failing column access is skipped and the next statement
        ' runs, so a missing column silently leaves the layout partial.
        On Error Resume Next
        With DG
            For i As Integer = 0 To 7
                .Columns(i).HeaderText = TAdditional12(25 + i)
            Next
            .Columns(10).HeaderText = TAdditional12(33)
            .Columns(0).Width = 70
            .Columns(1).Width = 90
            ' In document mode the reference, type and account columns 3 to 6 are shown; otherwise
            ' they are hidden and column 10 is shown in their place.
            If IsDoc Then
                .Columns(3).Width = 110
                .Columns(4).Width = 75
                .Columns(5).Width = 80
                .Columns(6).Width = 180
            Else
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(10).Visible = True
                .Columns(10).Width = 70
            End If
            .Columns(0).DefaultCellStyle.Format = Users_Format
            .Columns(7).Width = 80
            ' Column 8 is always hidden, although SS_Save, CmdRef and the F8 handler all read it
            ' to tell saved rows (non-zero) from new ones (zero).
            .Columns(8).Visible = False
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the database for the current UUID, then adds empty rows for entry;
    ''' both S_Save and Fill_Card call it after the totals-related state has been set.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' The loop bound is evaluated once, so it removes row 0 as many times as there were
            ' rows at the start, emptying the grid.
            For i As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' DG_Size runs after the clear so headers, widths and visibility match the current
            ' IsDoc mode before the rows are filled.
            DG_Size()
            If IsDoc Then
                ' Selects the ACC_K records whose ACC_D_E link has Type 0 and NumDoc equal to this
                ' invoice UUID, ordered by date then number, and loads them under the table name
                ' Stock_J, the same name the non-document branch uses.
                Read_To_DataSet("SELECT ACC_K.Amount, ACC_K.TDate, ACC_K.Note, ACC_K.SPayE, ACC_K.Type, ACC_K.Code2, ACC_K.Name2, ACC_K.NumCode3, ACC_K.Number, ACC_K.NumRec2, ACC_K.NumRec3, ACC_K.NumRec4, ACC_K.NumRec5, ACC_K.SolPay, ACC_K.NoInv, ACC_K.NumDoc, ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & SqlText(UUID) & "' Order By ACC_K.TDate, ACC_K.Number", "Stock_J", DS)
                For i As Integer = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount += 1
                    ' Val turns the stored amount text into a number, so a non-numeric value
                    ' becomes 0.
                    .Item(0, i).Value = Val(DS.Tables("Stock_J").Rows(i).Item("Amount").ToString)
                    .Item(1, i).Value = Format(CDate(DS.Tables("Stock_J").Rows(i).Item("TDate").ToString), "dd/MM/yyyy")
                    .Item(2, i).Value = DS.Tables("Stock_J").Rows(i).Item("Note").ToString
                    .Item(3, i).Value = DS.Tables("Stock_J").Rows(i).Item("SPayE").ToString
                    .Item(4, i).Value = DS.Tables("Stock_J").Rows(i).Item("Type").ToString
                    .Item(5, i).Value = DS.Tables("Stock_J").Rows(i).Item("Code2").ToString
                    .Item(6, i).Value = DS.Tables("Stock_J").Rows(i).Item("Name2").ToString
                    ' Column 7 shows the text DocumentStatus2 gives for NumCode3, while column 11
                    ' keeps the raw code that SS_Save writes back.
                    .Item(7, i).Value = DocumentStatus2(Val(DS.Tables("Stock_J").Rows(i).Item("NumCode3").ToString))
                    ' The record UUID rides on the Tag of column 8; SS_Save uses it to find the
                    ' ACC_K row again when updating instead of creating.
                    .Item(8, i).Tag = DS.Tables("Stock_J").Rows(i).Item("UUID").ToString
                    .Item(8, i).Value = DS.Tables("Stock_J").Rows(i).Item("Number").ToString
                    ' The four NumRec fields are joined with no separator, e.g. "A", "", "B" and
                    ' "" give "AB".
                    .Item(9, i).Value = DS.Tables("Stock_J").Rows(i).Item("NumRec2").ToString & DS.Tables("Stock_J").Rows(i).Item("NumRec3").ToString & DS.Tables("Stock_J").Rows(i).Item("NumRec4").ToString & DS.Tables("Stock_J").Rows(i).Item("NumRec5").ToString
                    .Item(10, i).Value = DS.Tables("Stock_J").Rows(i).Item("SolPay").ToString
                    .Item(11, i).Value = DS.Tables("Stock_J").Rows(i).Item("NumCode3").ToString
                    .Item(12, i).Value = DS.Tables("Stock_J").Rows(i).Item("NoInv").ToString
                    .Item(13, i).Value = DS.Tables("Stock_J").Rows(i).Item("NumDoc").ToString
                Next
            Else
                ' Stock_J rows are ordered by NumCode, the 1, 2, 3 sequence SS_Save assigns, so
                ' rows reload in the order they were saved.
                Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & SqlText(UUID) & "' Order By [NumCode]", "Stock_J", DS)
                For i As Integer = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount += 1
                    .Item(0, i).Value = DS.Tables("Stock_J").Rows(i).Item("Payment").ToString
                    .Item(1, i).Value = Format(CDate(DS.Tables("Stock_J").Rows(i).Item("Date").ToString), "dd/MM/yyyy")
                    .Item(2, i).Value = DS.Tables("Stock_J").Rows(i).Item("Note").ToString
                    .Item(3, i).Value = ""
                    .Item(4, i).Value = ""
                    .Item(5, i).Value = ""
                    .Item(6, i).Value = ""
                    .Item(7, i).Value = DocumentStatus2(Val(DS.Tables("Stock_J").Rows(i).Item("NumDoc").ToString))
                    .Item(8, i).Tag = ""
                    ' Column 8 is 0 for every row in this mode, so no row counts as saved; F8 can
                    ' delete any of them and CmdRef removes all of them.
                    .Item(8, i).Value = 0
                    .Item(9, i).Value = 0
                    .Item(10, i).Value = DS.Tables("Stock_J").Rows(i).Item("CCode").ToString
                    .Item(11, i).Value = DS.Tables("Stock_J").Rows(i).Item("NumDoc").ToString
                    .Item(12, i).Value = ""
                    .Item(13, i).Value = ""
                Next
            End If
            ' Fifty blank rows give room for new entries; SumNumbers and SS_Save skip them because
            ' Val of an empty cell is 0.
            .RowCount += 50
            ' Once the rows are copied into the grid, the dataset table is emptied; from here the
            ' grid is the working copy.
            DS.Tables("Stock_J").Clear()
        End With
    End Sub
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, e.g. O'Hara
    ''' becomes O''Hara. Convert.ToString gives an empty string for Nothing and DBNull.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Commits typed text to a cell. For the account columns 5 and 6 it resolves the text against
    ''' ACC_A. For any other column, or for empty text, it stores the trimmed text as is, so
    ''' clearing column 5 or 6 leaves that cell empty.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Column 5 searches by code and column 6 by name, both as substring matches with the
            ' SSP(0) condition appended.
            If (Col = 5 Or Col = 6) And TextValue <> "" Then
                If Col = 5 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' Only a single match fills the row directly. Zero or several matches open the
                ' FrmALE01 picker, seeded with the typed text in the matching slot.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' NoName is read as text and converted implicitly to Boolean. A flagged
                    ' account is refused with a message and the row cells stay unchanged.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    If Col = 5 Then
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                ' DS is cleared on every path so the next lookup into ACC_A starts from an empty
                ' table.
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay editor is visible to cell (Col, Row), checking Text1, then TDate1,
    ''' then ACombo1, and hides it. Callers pass LastCol and LastRow from Activation_Item, not the
    ''' grid's current cell, which may already have moved.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                ' Column 0 is the amount: it is stored as a number through Val, e.g. "12.5x"
                ' becomes 12.5, and totals are recalculated at once.
                If Col = 0 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If TDate1.Visible Then
                    ' A date for which Check_For_Quarter returns True is replaced by today's date
                    ' before it is stored.
                    If Check_For_Quarter(TDate1.Value) Then TDate1.Value = Now.Date
                    .Item(Col, Row).Value = Format(TDate1.Value, "dd/MM/yyyy")
                    TDate1.Visible = False
                Else
                    If ACombo1.Visible Then
                        Check_Wafa(ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                End If
            End If
            ' Clearing bDoNotEdit marks that no overlay is open any more, so DG_CellClick stops
            ' committing and Activation_FrmAL01 goes back to using the current row.
            bDoNotEdit = False

        End With
    End Sub
    ''' <summary>
    ''' Opens an overlay editor over the current cell: A = 1 is the combo, 2 the text box, 3 the
    ''' date picker; any other value only records the cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        ' The flag and the remembered cell are set before the overlay opens, so a later click or
        ' key commits to this cell even after the grid's current cell changes.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim R As Rectangle
                ' R is relative to the grid, so adding DG.Left and DG.Top gives a position in the
                ' grid's container.
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 4 Then
                    ' MaxLength is set only for column 4, so on other columns the combo keeps
                    ' whatever limit it last had.
                    ACombo1.MaxLength = 30
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = R.Left + DG.Left
                ACombo1.Top = R.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim R As Rectangle
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Text limits by column: note 255, reference 15, account code 9, account name 50,
                ' and 12 for everything else, which includes the amount column.
                If LastCol = 2 Then
                    Text1.MaxLength = 255
                ElseIf LastCol = 3 Then
                    Text1.MaxLength = 15
                ElseIf LastCol = 5 Then
                    Text1.MaxLength = 9
                ElseIf LastCol = 6 Then
                    Text1.MaxLength = 50
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = R.Left + DG.Left
                Text1.Top = R.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim R As Rectangle
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate1.Size = DG.CurrentCell.Size
                TDate1.Left = R.Left + DG.Left
                TDate1.Top = R.Top + DG.Top
                TDate1.BackColor = DG.CurrentCell.Style.BackColor
                TDate1.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate1.Visible = True
                TDate1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmALE01 account picker, if permission 1 allows it, and writes the chosen code and
    ''' name into columns 5 and 6. The seed text goes through the tCode and tName globals, not
    ''' through parameters.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim F As New FrmALE01
            tCode = ttCode
            tName = ttName
            ' The dialog result is kept in the shared field i; 1 and 6 are the OK and Yes results,
            ' and both are taken as a choice.
            i = F.ShowDialog(Me)
            If (i = 6 Or i = 1) Then
                ' Unless an editor's text is being committed to Row, the chosen account goes
                ' to the current row.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                ' SomethingChanged is called here because the picker writes grid cells directly,
                ' which no hooked TextChanged event reports.
                SomethingChanged()
                ' Columns 1 and 2 of the picker's current row hold the code and the name.
                DG.Item(5, Row).Value = F.DG.Item(1, F.DG.CurrentRow.Index).Value
                DG.Item(6, Row).Value = F.DG.Item(2, F.DG.CurrentRow.Index).Value
            End If
            ' The picker is disposed whether or not a choice was made.
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Set when closing is allowed; Me_FormClosing cancels the close while it is False.
    ''' </summary>
    Private SExit As Boolean
    ''' <summary>
    ''' One dataset shared by nearly every query in the form; each user clears it after reading so
    ''' table contents don't carry over.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Document settings read by Fill_Card: Check(0) is the default Send flag, Check(2) to Check(4)
    ''' decide when customer details go on vouchers, Code1 is the default account, and Shortcut1 and
    ''' Shortcut2 label the records.
    ''' </summary>
    Private Doc_Rec As Doc_Recs
    Private Ok As Boolean
    ''' <summary>
    ''' Chooses between the ACC_K record mode and the Stock_J row mode in Ref, SS_Save, DG_Size and
    ''' CmdPrint.
    ''' </summary>
    Private IsDoc As Boolean
    ''' <summary>
    ''' Dirty flag: SomethingChanged sets it, and Fill_Card and S_Save reset it; Garsarex enables
    ''' Save only while it is True.
    ''' </summary>
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open over LastCol and LastRow.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    Private SolM As Double
    ''' <summary>
    ''' Stored SolPay minus the payments listed in the grid when the form loaded, so SumNumbers can
    ''' show SolPay as this base plus the current grid total.
    ''' </summary>
    Private tSolPay As Double
    ''' <summary>
    ''' Last Soler value that kept the balance non-negative; Soler_TextChanged falls back to it.
    ''' </summary>
    Private tSoler As Double
    Private SMoney As String
    Private SNumInv As String
    Private NoInv As String
    Private UUID As String
    Private CCode As String
    Private Customer As String
    Private Code1 As String
    Private Name1 As String
    ''' <summary>
    ''' Shared counter also used for dialog results and CCell results, so a method that sets it
    ''' overwrites the value any other method left there.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' 1 or 24 selects whether Fill_Card reads Temp_Inv_Rec or Temp_Sum_Rec; it is also passed to
    ''' Add_Rec and the Stock_J insert.
    ''' </summary>
    Private CodeInv As Integer
    Private LastCol As Integer
    Private LastRow As Integer

    ''' <summary>
    ''' Set to True after every completed save.
    ''' </summary>
    Public IsSave As Boolean
    ''' <summary>
    ''' When False, Save and the schedule rebuild stay disabled whatever changes are made.
    ''' </summary>
    Public NewEdit As Boolean
    ''' <summary>
    ''' Invoice date from Stock_F; it becomes the date of the vouchers and of the ACC_D and ACC_K
    ''' records written in SS_Save.
    ''' </summary>
    Public InvDate As Date
    ''' <summary>
    ''' Starts an edit from a key arriving on the grid. Enter (13) and Esc (27) never open an
    ''' editor, and columns 7 and 10 have no editor at all.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Not (Asc(KeyCode) = 13 Or Asc(KeyCode) = 27) Then
                ' Chr(0) is the character DG_KeyDown passes for F2. F2 edits the
                ' current value with the caret at the end. Any other key clears the cell and
                ' replays the key into the overlay through SendKeys.
                If Asc(KeyCode) = 0 Then
                    If Col = 1 Then
                        Activation_Item(3)
                        ' An empty date cell starts the picker at the first payment date FPay
                        ' rather than today.
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = FPay.Value
                        Else
                            TDate1.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "ACC_K", "Type")
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col <> 7 And Col <> 10 Then
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' For the text and combo editors, {End} puts the caret after the loaded value
                    ' so typing appends to it.
                    If Col <> 1 Then SendKeys.Send("{End}")
                Else
                    ' In the date column a typed key only opens the picker; the character itself
                    ' is not replayed.
                    If Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = FPay.Value
                        Else
                            TDate1.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "ACC_K", "Type")
                        Activation_Item(1)
                        ACombo1.Text = ""
                        ' The cell is cleared and the typed character is sent in its Key_Text
                        ' form, so the first keystroke becomes the first character of the new
                        ' value.
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col <> 7 And Col <> 10 Then
                        Activation_Item(2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Loads the invoice header and the payment rows, then sets the SolPay base. Me_Load calls it
    ''' before hooking the change handlers, so loading never marks the form as changed.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        SolNet.Text = ""
        SolPay.Text = ""
        Balance.Text = ""
        Soler.Text = ""
        Pay.SelectedIndex = 0
        CPay.Text = ""
        Payment.Text = ""
        FPay.Value = Now.Date
        SNumInv = ""
        ' Any CodeInv other than 1 or 24 leaves Doc_Rec and IsDoc unchanged.
        If CodeInv = 1 Then
            Read_Doc_Rec(0, Temp_Inv_Rec.DocNoInv, 0, Doc_Rec)
            IsDoc = Temp_Inv_Rec.Check(5)
        ElseIf CodeInv = 24 Then
            Read_Doc_Rec(0, Temp_Sum_Rec.DocNoInv, 0, Doc_Rec)
            IsDoc = Temp_Sum_Rec.Check(4)
        End If
        ' Code2 starts as the document's default account; its TextChanged handler looks up Name2.
        Code2.Text = Doc_Rec.Code1
        Total.Text = "0.00"
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & SqlText(UUID) & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            SolNet.Text = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            ' Balance is what remains unpaid, e.g. SolNet 5000 and SolPay 1200 give 3800, rounded
            ' to Users_Digits.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
            Pay.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0).Item("Pay").ToString)
            CPay.Text = Val(DS.Tables("Stock_F").Rows(0).Item("CPay").ToString)
            Payment.Text = DS.Tables("Stock_F").Rows(0).Item("Payment").ToString
            FPay.Value = CDate(DS.Tables("Stock_F").Rows(0).Item("FPay").ToString)
            ' These values are read as text and converted implicitly to Double.
            SolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            Code1 = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            Name1 = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            CCode = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            SMoney = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            tSolPay = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            Customer = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            InvDate = CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString)
        End If
        DS.Clear()
        Ref()
        SumNumbers()
        ' Removes the grid total from the stored SolPay, e.g. stored 1000 with 300 listed gives a
        ' base of 700. SumNumbers on the line above briefly showed 1300, because the base still
        ' held 1000 at that point.
        tSolPay = Math.Round(tSolPay - Val(Sum1.Text), Users_Digits)
        ' Restores the stored figure, 700 + 300 = 1000. From here any edit to the amounts moves
        ' SolPay by the same difference.
        SolPay.Text = Math.Round(tSolPay + Val(Sum1.Text), Users_Digits)
        IsChanged = False
        ' With IsChanged just reset, Garsarex disables Save until something is edited.
        Garsarex()
    End Sub
    ''' <summary>
    ''' Posts one voucher line for a payment row through Save_Accounts_To_Vouchers, using the
    ''' description the caller left in gStr and the record UUID in TTUUID. Inv = False posts the
    ''' row's account side; Inv = True posts the invoice side with its invoice references.
    ''' </summary>
    Private Sub Add_Rec(ByVal Maden As Double, ByVal Daen As Double, ByVal SCode As String, ByVal SName As String, ByVal SNumDoc As String, ByVal Inv As Boolean, ByVal Send As Boolean, ByVal tNumCode3 As Integer)
        On Error Resume Next
        Dim tCCode As String = ""
        Dim tCustomer As String = ""
        Dim SNote As String = ""
        If Not Inv Then
            ' Customer details go on the account side only when that account is the invoice
            ' account with Check(2), or the row account tColor with Check(3); otherwise tCCode and
            ' tCustomer stay empty.
            If SCode = Code1 And Doc_Rec.Check(2) Then
                tCCode = CCode
                tCustomer = Customer
            ElseIf SCode = tColor And Doc_Rec.Check(3) Then
                tCCode = CCode
                tCustomer = Customer
            End If
            ' Status code 3 marks the line as a return; every other code is a plain document.
            If tNumCode3 = 3 Then
                SNote = "ReturnDoc"
            Else
                SNote = "Document"
            End If
            Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, tCCode, tCustomer, gStr, SMoney, SolM, SNote, "", 0, "", "", 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        Else
            ' On the invoice side the customer is attached whenever Check(4) is set, whatever the
            ' account.
            If Doc_Rec.Check(4) Then
                tCCode = CCode
                tCustomer = Customer
            End If
            If tNumCode3 = 3 Then
                SNote = "ReturnDoc"
            Else
                SNote = "Document"
            End If
            ' Only this call passes NoInv, CodeInv, SNumInv and UUID, which tie the voucher line
            ' to the invoice.
            Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, tCCode, tCustomer, gStr, SMoney, SolM, SNote, NoInv, CodeInv, SNumInv, UUID, 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        End If
    End Sub
    ''' <summary>
    ''' Writes the plan settings to Stock_F and then the grid rows. In document mode each non-blank
    ''' row is created or updated as ACC_K and ACC_D records and posted to vouchers. Otherwise the
    ''' Stock_J rows are rebuilt from the grid.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim Send As Boolean = Doc_Rec.Check(0)
        Dim StrDate As String
        Dim Str As String
        Dim UUID_Rec3 As String
        Dim tNumB As Integer
        Dim tNumRec3 As Integer
        Dim tNumCode3 As Integer
        Me.Cursor = Cursors.WaitCursor
        ' History entry 142 is used for CodeInv 1 and 143 for any other value, with the invoice
        ' account name, net total and currency as the text.
        If CodeInv = 1 Then
            History_Check(142, SNumInv, Temp_Inv_Rec.Shortcut2, Name1 & " - " & SolNet.Text & " " & SMoney)
        Else
            History_Check(143, SNumInv, Temp_Sum_Rec.Shortcut2, Name1 & " - " & SolNet.Text & " " & SMoney)
        End If
        Last_UUID_History = UUID
        ' Stores the plan fields (Pay index, count CPay, installment Payment, first date FPay) and
        ' blanks SSendE.
        DataUpDate("Stock_F", "[SSendE] = '', [Pay] = '" & Pay.SelectedIndex & "', [CPay] = " & Val(CPay.Text) & ", [Payment] = " & Val(Payment.Text) & ", [FPay] = '" & Format(FPay.Value, S_Date) & "'", " Where [UUID] = '" & SqlText(UUID) & "'", SNumInv, NoInv, 0, False)
        If IsDoc Then
            With DG
                For i As Integer = 0 To .RowCount - 1
                    ' A row is processed when it has an amount or a saved record number. Amount 0
                    ' with record 15 is rewritten with amount 0, amount 250 with record 0 is
                    ' created, and amount 0 with record 0 is skipped, which covers the padding
                    ' rows.
                    If Not (Val(.Item(0, i).Value) = 0 And Val(.Item(8, i).Value) = 0) Then
                        Close_History()
                        Str = ""
                        T_NumRec = Val(.Item(8, i).Value)
                        UUID_Rec3 = ""
                        TTUUID = .Item(8, i).Tag
                        Last_UUID_History = .Item(8, i).Tag
                        ' An existing record is read back by its UUID to recover its numbers, Send
                        ' flag and status before its old voucher balances are removed.
                        If T_NumRec <> 0 Then
                            Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & SqlText(TTUUID) & "'", "ACC_K", DS)
                            tNumB = DS.Tables("ACC_K").Rows(0).Item("NumB").ToString
                            tTPay = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                            tNoInv = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                            Str = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                            Send = DS.Tables("ACC_K").Rows(0).Item("Send").ToString
                            tNumCode3 = DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString
                            History_Check(49, Str, Doc_Rec.Shortcut2, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)
                            ' The old balances are taken out first so the two Add_Rec calls below
                            ' repost the row at its current amount instead of adding to the old
                            ' postings.
                            UUID_Rec3 = RemoveVouchersAccountsBalance(TTUUID, tNumRec3, "")
                        Else
                            If Not Val(.Item(0, i).Value) = 0 Then
                                ' A new row gets the next document number in Str, and empty ACC_K
                                ' and ACC_D records are created with TTUUID passed in. The later
                                ' updates find both records by that same TTUUID.
                                Read_NumB_ACCK(0, Doc_Rec.Shortcut1, Doc_Rec.NumInv, Doc_Rec.SInvQty, tNumB, Str)
                                History_Check(48, Str, Doc_Rec.Shortcut2, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)
                                T_NumRec = Add_Empty_Rec(3, "ACC_K", 0, Str, Doc_Rec.Shortcut1, TTUUID)
                                Read_NumB_ACC_D(6, "", "", "", tNumRec3, 0, "")
                                tNumInv = Add_Empty_Rec(25, "ACC_D", 6, Str, Doc_Rec.Shortcut1, TTUUID)
                                tNumCode3 = Val(.Item(11, i).Value)
                                Send = Doc_Rec.Check(0)
                                ' The new row's status text, NoInv and number are written into the
                                ' grid straight away so the row shows them without a reload.
                                .Item(7, i).Value = DocumentStatus2(Val(.Item(11, i).Value))
                                .Item(12, i).Value = Doc_Rec.Shortcut1
                                .Item(13, i).Value = Str
                            End If
                        End If
                        If T_NumRec <> 0 Then
                            ' An empty date falls back to FPay and is written back to the cell in
                            ' display format.
                            If .Item(1, i).Value = "" Then
                                StrDate = Format(FPay.Value, S_Date)
                                .Item(1, i).Value = Format(CDate(StrDate), "dd/MM/yyyy")
                            Else
                                StrDate = Format(CDate(.Item(1, i).Value), S_Date)
                            End If
                            ' A row with no account takes the header account Code2 and Name2 and
                            ' keeps it in the grid; tColor and tMensure carry the account to
                            ' Add_Rec and the ACC_K update.
                            If .Item(5, i).Value = "" Then
                                tColor = Code2.Text
                                tMensure = Name2.Text
                                .Item(5, i).Value = tColor
                                .Item(6, i).Value = tMensure
                            Else
                                tColor = .Item(5, i).Value
                                tMensure = .Item(6, i).Value
                            End If
                            ' An empty reference becomes the document number.
                            If .Item(3, i).Value = "" Then .Item(3, i).Value = Str
                            ' Description is the row type, TAdditional12(34) and the reference
                            ' when both exist. Otherwise it is the document's Shortcut2,
                            ' TAdditional12(34) and the number.
                            If .Item(4, i).Value <> "" And .Item(3, i).Value <> "" Then
                                gStr1 = .Item(4, i).Value & " " & TAdditional12(34) & " " & .Item(3, i).Value
                            Else
                                gStr1 = Doc_Rec.Shortcut2 & " " & TAdditional12(34) & " " & Str
                            End If
                            ' The account-side description adds the customer when CCode is set,
                            ' otherwise the invoice account code and name.
                            If CCode = "" Then
                                gStr = gStr1 & " / " & Code1 & " " & Name1
                            Else
                                gStr = gStr1 & " / " & CCode & " " & Customer
                            End If
                            NumP = 1
                            ' The same amount is posted twice, first on the row account's side
                            ' with the long description, then on the invoice account's opposite
                            ' side with the short one. gStr must be changed between the calls.
                            Add_Rec(Val(.Item(0, i).Value), 0, tColor, tMensure, Str, False, Send, tNumCode3)
                            gStr = gStr1
                            Add_Rec(0, Val(.Item(0, i).Value), Code1, Name1, Str, True, Send, tNumCode3)

                            ' The ACC_D record gets the same amount in Maden and Daen, linked to
                            ' the ACC_K record number T_NumRec.
                            DataUpDate("ACC_D", "[NumRec] = '" & SqlText(Str.Trim) & "', [Date] = '" & Format(InvDate, S_Date) & "', [NumB] = " & tNumRec3 & ", [Code] = 6, [NoInv] = '" & SqlText(Doc_Rec.Shortcut1) & "', [NoInvE] = '" & SqlText(Doc_Rec.Shortcut2) & "', [NumInv] = " & T_NumRec & ", [SSendE] = '', [Maden] = " & Val(.Item(0, i).Value) & ", [Daen] = " & Val(.Item(0, i).Value) & ", [Money] = '" & SqlText(SMoney) & "', [SolM] = " & SolM & ", [NameD] = '" & SqlText(Users_PartName) & "', [Note] = '" & SqlText(.Item(2, i).Value) & "', [Send] = " & Change_To_String(Send) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(TTUUID) & "'", Str, Doc_Rec.Shortcut1, 0, False)
                            DataUpDate("ACC_K", "[NumDoc] = '" & SqlText(Str) & "', [NumB] = " & tNumB & ", [NumRec1] = '" & SqlText(TTUUID) & "', [Type] = '" & SqlText(.Item(4, i).Value) & "', [NoInv] = '" & SqlText(Doc_Rec.Shortcut1) & "', [NoInvE] = '" & SqlText(Doc_Rec.Shortcut2) & "', [FDate] = '" & Format(InvDate, S_Date) & "', [Amount] = " & Val(.Item(0, i).Value) & ", [TDate] = '" & StrDate & "', [Money] = '" & SqlText(SMoney) & "', [SolM] = " & SolM & ", [Code1] = '" & SqlText(Code1) & "', [Name1] = '" & SqlText(Name1) & "', [Code2] = '" & SqlText(tColor) & "', [Name2] = '" & SqlText(tMensure) & "', [NumCode3] = " & tNumCode3 & ", [NCustomer] = 0, [CCode] = '" & SqlText(CCode) & "', [Customer] = '" & SqlText(Customer) & "', [Note] = '" & SqlText(.Item(2, i).Value) & "', [Part1] = " & Change_To_String(False) & ", [Send] = " & Change_To_String(Send) & ", [SPay] = '" & SqlText(Users_PartName) & "', [SPayE] = '" & SqlText(.Item(3, i).Value) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "', [SAmount] = '" & SqlText(SNumInv) & "'", " Where [UUID] = '" & SqlText(TTUUID) & "'", Str, Doc_Rec.Shortcut1, 0, False)
                            ' Storing the UUID and record number in column 8 makes a second save
                            ' update these records instead of creating new ones.
                            .Item(8, i).Tag = TTUUID
                            .Item(8, i).Value = T_NumRec
                        End If
                        DS.Clear()
                    End If
                Next
            End With
        Else
            ' Every Stock_J row of the invoice is deleted first, so rows removed from the grid
            ' disappear from storage.
            DataDelete("Stock_J", " Where [NumInv] = '" & SqlText(UUID) & "'", SNumInv, NoInv, 0, False)
            NumP = 1
            With DG
                For i As Integer = 0 To .RowCount - 1
                    ' Only rows with a non-zero amount are inserted, numbered 1, 2, 3 in grid
                    ' order; e.g. amounts 100, 0 and 200 are stored as NumCode 1 and 2.
                    If Not Val(.Item(0, i).Value) = 0 Then
                        If .Item(1, i).Value = "" Then
                            StrDate = Format(FPay.Value, S_Date)
                            .Item(1, i).Value = Format(CDate(StrDate), "dd/MM/yyyy")
                        Else
                            StrDate = Format(CDate(.Item(1, i).Value), S_Date)
                        End If
                        DataInsert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", "'" & SqlText(UUID) & "', " & Val(.Item(11, i).Value) & ", " & NumP & ", '" & SqlText(Code1) & "', '" & Val(.Item(10, i).Value) & "', '" & StrDate & "', " & Val(.Item(0, i).Value) & ", '" & SqlText(.Item(2, i).Value) & "'", SNumInv, NoInv, CodeInv, False)
                        NumP += 1
                    End If
                Next
            End With
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Saves only when Check_Sync(True) returns False. Otherwise Ok is set to False, which tells
    ''' Sub_Exit to keep the form open.
    ''' </summary>
    Private Sub S_Save()
        If Check_Sync(True) Then
            Ok = False
        Else
            ' An empty Name2 means Code2 matched no usable account, so the header account falls
            ' back to the document default before any row borrows it.
            If Name2.Text = "" Then Code2.Text = Doc_Rec.Code1
            Open_Net()
            ' Totals are refreshed before SS_Save so the stored figures match the grid.
            SumNumbers()
            SS_Save()
            IsSave = True
            ' Reloading after the save shows the rows as stored, with new record numbers and the
            ' order the database returns.
            Ref()
            SumNumbers()
            IsChanged = False
            Garsarex()
            Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Sets the button states: Save needs both a change and NewEdit, and the schedule rebuild needs
    ''' only NewEdit. Print, account edit and account move follow user permissions 45, 2 and 153.
    ''' </summary>
    Private Sub Garsarex()
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdRef.Enabled = NewEdit
        CmdPrint.Enabled = Users_CheckL(45)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
    End Sub
    ''' <summary>
    ''' Recalculates the footer totals and numbers the row headers 1, 2, 3. Total and Sum1 are the
    ''' sum of column 0, Sum2 is the sum of column 10, Sum3 is their difference, and SolPay is the
    ''' base tSolPay plus Sum1.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Total.Text = 0
        Sum2.Text = 0
        If DG.RowCount > 0 Then
            For i As Integer = 0 To DG.RowCount - 1
                ' Val makes blank or non-numeric cells count as 0, so the padding rows add
                ' nothing.
                Total.Text = Val(Total.Text) + Val(DG.Item(0, i).Value)
                Sum2.Text = Val(Sum2.Text) + Val(DG.Item(10, i).Value)
                DG.Rows(i).HeaderCell.Value = (i + 1).ToString
            Next
        End If
        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum1.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum2.Text = Math.Round(Val(Sum2.Text), Users_Digits)
        ' E.g. amounts 100 and 200 with column-10 values 50 and 0 give Sum1 300, Sum2 50 and Sum3
        ' 250.
        Sum3.Text = Math.Round(Val(Sum1.Text) - Val(Sum2.Text), Users_Digits)
        SolPay.Text = Math.Round(tSolPay + Val(Sum1.Text), Users_Digits)
    End Sub
    ''' <summary>
    ''' Builds a report by copying this invoice's data into the Report.mdb file under the
    ''' application folder, then loading the six tables from ReportCon and printing report 312
    ''' through ClassReportE.Print_Crystal.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim DR As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' All six report tables are emptied first so the report holds only this invoice.
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From ACC_B")
        dbTemp.Execute("Delete * From ACC_K")
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From Stock_F")
        dbTemp.Execute("Delete * From Stock_J")
        ' The currency row, the invoice account, the customer and the Stock_F header are each
        ' copied only when found.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(SMoney) & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, DR, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, DR, 0)
        End If
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code1) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, DR, "Select * From [ACC_A]")
            Add_To_Other_File("ACC_A", 0, DS, DR, 0)
        End If
        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Open_Rec(dbTemp, DR, "Select * From [ACC_B]")
            Add_To_Other_File("ACC_B", 0, DS, DR, 0)
        End If
        Read_To_DataSet("SELECT * FROM Stock_F Where UUID = '" & SqlText(UUID) & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Open_Rec(dbTemp, DR, "Select * From [Stock_F]")
            Add_To_Other_File("Stock_F", 0, DS, DR, 0)
        End If
        ' Payment rows come from the same source Ref reads: ACC_K records linked through ACC_D_E
        ' in document mode, otherwise Stock_J rows.
        If IsDoc Then
            Read_To_DataSet("SELECT ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & SqlText(UUID) & "'", "Stock", DS)
            Open_Rec(dbTemp, DR, "Select * From [ACC_K]")
            For i As Integer = 0 To DS.Tables("Stock").Rows.Count - 1
                Read_To_DataSet("Select * FROM ACC_K Where [UUID] = '" & SqlText(DS.Tables("Stock").Rows(i).Item("UUID").ToString) & "'", "ACC_K", DS)
                Add_To_Other_File("ACC_K", 0, DS, DR, 0)
            Next
        Else
            Read_To_DataSet("Select * FROM Stock_J Where NumInv = '" & SqlText(UUID) & "'", "Stock_J", DS)
            Open_Rec(dbTemp, DR, "Select * From [Stock_J]")
            For i As Integer = 0 To DS.Tables("Stock_J").Rows.Count - 1
                Add_To_Other_File("Stock_J", i, DS, DR, 0)
            Next
        End If
        DR.Close()
        dbTemp.Close()
        DS.Clear()
        ' The report connection is filled only after dbTemp is closed, so it sees the rows just
        ' written.
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_B]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_B")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_K]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_K")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_F]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_F")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_J]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_J")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_Y]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        ReportCon.Close()
        ClassReportE.Print_Crystal(DataReportSet, 312, False)
        ' The report dataset is cleared after printing so the next print starts empty.
        DataReportSet.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' After confirmation, rebuilds the unsaved part of the schedule. Rows already saved (non-zero
    ''' column 8) are kept, every other row is dropped, and new installments are generated from
    ''' Soler, CPay and Payment, starting at FPay.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        If MsgBox(LMessage(24), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Dim tDate As Date
            Dim Amounts As Double
            Dim Paid As Double
            tDate = FPay.Value
            Amounts = Val(Sum1.Text)
            DG_Size()
            i = 0
            ' The index advances only when a row is kept, since removing a row shifts the next one
            ' into the same index.
            For a As Integer = 0 To DG.RowCount - 1
                If Val(DG.Item(8, i).Value) = 0 Then
                    DG.Rows.RemoveAt(i)
                Else
                    i += 1
                End If
            Next
            SumNumbers()
            i = DG.RowCount
            Paid = 0
            ' The total of the dropped rows goes back into Soler, e.g. Soler 500 with 1000 listed
            ' before and 700 after gives 800.
            Soler.Text = Val(Soler.Text) + Amounts - Val(Sum1.Text)
            For j As Integer = i To Val(CPay.Text) + i - 1
                DG.RowCount += 1
                ' Each slot takes Payment except the last slot, or when less than Payment remains,
                ' which takes the remainder. E.g. Soler 1000 and CPay 3 give 333.33, 333.33 and
                ' 333.34.
                If j < Val(CPay.Text) + i - 1 And Val(Soler.Text) - Paid >= Val(Payment.Text) Then
                    DG.Item(0, j).Value = Payment.Text
                Else
                    DG.Item(0, j).Value = Val(Soler.Text) - Paid
                End If
                DG.Item(1, j).Value = Format(tDate, "dd/MM/yyyy")
                ' Index 0 spaces dates seven days apart and index 1 one month apart; any other
                ' selection repeats the same date.
                If Pay.SelectedIndex = 0 Then
                    tDate = DateAdd("D", 7, tDate)
                ElseIf Pay.SelectedIndex = 1 Then
                    tDate = DateAdd("M", 1, tDate)
                End If
                DG.Item(2, j).Value = ""
                DG.Item(3, j).Value = ""
                DG.Item(4, j).Value = ""
                DG.Item(5, j).Value = ""
                DG.Item(6, j).Value = ""
                DG.Item(7, j).Value = ""
                DG.Item(8, j).Value = ""
                DG.Item(9, j).Value = ""
                DG.Item(10, j).Value = ""
                ' New rows get status code 4, which SS_Save turns into the status text when it
                ' creates the record.
                DG.Item(11, j).Value = 4
                Paid += Val(DG.Item(0, j).Value)
                If IsDoc Then
                    ' The reference is count/row-number-invoice. The row number counts kept rows
                    ' too, so with 2 saved rows and CPay 3 the first new row reads "3/3-" followed
                    ' by SNumInv.
                    DG.Item(3, j).Value = CPay.Text & "/" & j + 1 & "-" & SNumInv
                    DG.Item(4, j).Value = TAdditional12(35)
                    DG.Item(5, j).Value = Code2.Text
                    DG.Item(6, j).Value = Name2.Text
                End If
                ' Generation stops early once the amounts reach Soler exactly, so fewer than CPay
                ' rows can be added.
                If Paid = Val(Soler.Text) Then Exit For
            Next
            DG.RowCount += 50
            SumNumbers()
        End If
    End Sub
    ''' <summary>
    ''' Closes the form, asking first when there are unsaved changes and Users_Check(3) is set.
    ''' OkCancel plus AbortRetryIgnore is the Yes/No/Cancel style: 2 (Cancel) stays, 6 (Yes) saves,
    ''' and 7 (No) closes without saving.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim i As Integer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If i = 2 Then Exit Sub
            ' Ok starts True, so a No answer closes; S_Save turns it False when the sync check
            ' stops the save.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If i = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            ' SExit is set before Close so Me_FormClosing lets this close through.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub
    ''' <summary>
    ''' F10 saves only while Save is enabled; F12 goes through the same exit path as the Exit
    ''' button.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the captions need TAdditional12, and Fill_Card needs the UUID, NoInv and
    ''' CodeInv copied from the globals. The change handlers are hooked only after the load, so the
    ''' initial values don't mark the form changed.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAdditional(12)
        C_Labels()
        UUID = T_UUID
        NoInv = tNoInv
        CodeInv = tCodeInv
        Fill_Card()
        ' The overlay editors are included, so committing Text1, ACombo1 or TDate1 also marks the
        ' form changed.
        For Each Ctrl As Control In GetAllControls(Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler CType(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler CType(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(Ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is DateTimePicker Then
                AddHandler CType(Ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Only controls whose AccessibleName is "K" get the shared Field_KeyDown handler.
            If Ctrl.AccessibleName = "K" Then
                AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next Ctrl
    End Sub
    ''' <summary>
    ''' A close started elsewhere, such as the window's close box, goes through Sub_Exit first and
    ''' is cancelled unless that sets SExit.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Garsarex()
        End If
    End Sub
    ''' <summary>
    ''' A zero or non-numeric count is forced to 1, which raises this handler again; then the
    ''' installment is Soler divided by the count, e.g. 1000 / 3 = 333.33 at two digits.
    ''' </summary>
    Private Sub CPay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CPay.TextChanged
        If Val(CPay.Text) = 0 Then CPay.Text = 1
        Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
    End Sub
    ''' <summary>
    ''' Accepts a new Soler only if SolNet − SolPay − Soler stays at zero or above. E.g. 5000 − 1000
    ''' − 4500 = −500 reverts Soler to tSoler, and that revert raises this handler again with the
    ''' old value.
    ''' </summary>
    Private Sub Soler_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Soler.TextChanged, SolPay.TextChanged
        If Val(CPay.Text) = 0 Then CPay.Text = 1
        If Val(SolNet.Text) - Val(SolPay.Text) - Val(Soler.Text) >= 0 Then
            tSoler = Val(Soler.Text)
            Balance.Text = Val(SolNet.Text) - Val(SolPay.Text) - Val(Soler.Text)
            Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
        Else
            Soler.Text = tSoler
        End If
    End Sub
    ''' <summary>
    ''' Keeps Name2 in step with Code2 through an exact code lookup that skips NoName accounts. A
    ''' private dataset is used so the shared DS is not disturbed.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            Dim tDS As New DataSet
            ' DatabaseType 1 takes an unquoted Boolean literal; other database types compare
            ' against the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", tDS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", tDS)
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name2.Text = ""
            End If
            tDS.Clear()
        Else
            Name2.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the next control. F4 opens the account picker and sets only Code2; Name2 then
    ''' follows through Code2_TextChanged.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            If Users_CheckL(1) Then
                Dim F As New FrmALE01
                tCode = Code2.Text
                tName = Name2.Text
                i = F.ShowDialog(Me)
                If (i = 1 Or i = 6) Then Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
                F.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter commits and moves to the next cell CCell gives, wrapping to the next row when it
    ''' returns −1. Escape discards, and Up or Down commit and then replay the arrow on the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                End With
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same commit and navigation as Text1 but without Up and Down, so the arrows stay with the
    ''' combo's own list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                End With
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same as the combo: the arrows are left to the date picker for changing its value.
    ''' </summary>
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                End With
            Case Keys.Escape
                bDoNotEdit = False
                TDate1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Keyboard commands on the grid. F2 edits the current cell, F3 copies the value from the row
    ''' above, F4 opens the editor or picker for columns 1, 4, 5 and 6, F8 deletes an unsaved row,
    ''' and Enter moves to the next editable cell.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                ' The row argument 0 is not used here: bDoNotEdit is False, so Activation_FrmAL01
                ' writes to the current row.
                Activation_FrmAL01(DG.Item(5, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Activation_FrmAL01("", DG.Item(6, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "ACC_K", "Type")
                Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                    TDate1.Value = FPay.Value
                Else
                    TDate1.Value = CDate(DG.Item(1, DG.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F8 And Val(DG.Item(8, DG.CurrentRow.Index).Value) = 0 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press keeps the grid's own Enter move from running on top of
                ' the CCell move.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                ' DoEvents lets the grid process the new current cell before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-click opens the same picker or editor that F4 opens for columns 1, 4, 5 and 6.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL01(DG.Item(5, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Activation_FrmAL01("", DG.Item(6, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "ACC_K", "Type")
            Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_Item(3)
            If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                TDate1.Value = FPay.Value
            Else
                TDate1.Value = CDate(DG.Item(1, DG.CurrentRow.Index).Value)
            End If
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking another cell while an overlay is open commits the overlay to the cell it was
        ' opened on.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Any printable key starts an edit; pEditGrid ignores Enter and Escape.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right click moves the current cell under the pointer. If the row has an account code, it
    ''' shows PopMnu and leaves the account's UUID in T_UUID (empty when not found) and its code in
    ''' tCode.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        If e.Button = Windows.Forms.MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then DG.CurrentCell = DG.Item(Hit.ColumnIndex, Hit.RowIndex)
        If DG.Item(5, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(5, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()
            tCode = DG.Item(5, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim F As New FrmANE01
        ' The account form reads its mode from these shared slots, so they are set before it is
        ' created.
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False
        ' Users_Check(10) chooses between a modeless and a modal window for the account form.
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim F As New FrmAAE11
        ' The same Users_Check(10) rule chooses between a modeless and a modal window here.
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
    End Sub
End Class
