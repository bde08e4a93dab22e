' Edits the payment schedule stored under one Stock_F record, identified by UUID, as rows of a
' DataGridView. Me_Load takes the UUID, number and kind from module values. Fill_Card then reads
' the header, Ref fills the grid and SumNumbers recomputes the totals. Cells are edited through
' Text1, ACombo1 or TDate1, floated over the cell by Activation_Item and written back by
' PSetCellValue; LastCol, LastRow and bDoNotEdit carry the open cell between those calls. When
' IsDoc is set, S_Save and SS_Save write each row as an ACC_K/ACC_D pair plus two voucher lines;
' otherwise they rewrite the Stock_J rows. SomethingChanged sets IsChanged, which drives Majed's
' Save button and the exit prompt in Sub_Exit.
Imports ACCOUNT.MdlConnection

Public Class FrmSMA10
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' tSolPay is the paid amount from Stock_F minus this grid's total, once Fill_Card has run, so
    ''' SumNumbers can add the current grid total back; tSoler is the last Soler value that
    ''' Soler_TextChanged accepted.
    ''' </summary>
    Private SolM, tSolPay, tSoler As Double, SMoney As String, SNumInv As String, NoInv As String, UUID As String
    Private CCode As String, Customer As String, Code1 As String, Name1 As String
    ''' <summary>
    ''' i is shared by DG_Size, CmdRef, the picker calls and the key handlers. CodeInv picks the
    ''' source record in Fill_Card (1 or 24). DS is reused by most readers, and each empties it
    ''' after use.
    ''' </summary>
    Private i, CodeInv, LastCol, LastRow As Integer, SExit As Boolean, DS As New DataSet, Doc_Rec As Doc_Recs
    ''' <summary>
    ''' IsDoc chooses between the ACC_K grid layout and the Stock_J grid layout. bDoNotEdit is True
    ''' from the moment an overlay editor opens until PSetCellValue commits it or Escape cancels it.
    ''' </summary>
    Private Ok As Boolean, IsDoc As Boolean, IsChanged As Boolean = False, bDoNotEdit As Boolean = False
    ''' <summary>
    ''' IsSave becomes True after a save succeeds. NewEdit gates the Save and CmdRef buttons in
    ''' Majed. InvDate is the default date for empty date cells.
    ''' </summary>
    Public IsSave As Boolean, NewEdit As Boolean, InvDate As Date
    ''' <summary>
    ''' Sets captions and tooltips from the TAdditional12 and LCommand tables. Me_Load must have
    ''' called Read_TAdditional(12) first.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional12(36) & " ..."
        Label1.Text = TAdditional12(11) & " : "
        Label5.Text = TAdditional12(12) & " : "
        Label3.Text = TAdditional12(37) & " : "
        Label4.Text = TAdditional12(38) & " : "
        Label8.Text = TAdditional12(39) & " : "
        Label9.Text = TAdditional12(40) & " : "
        EditAC.Text = TAdditional12(5)
        MoveAC.Text = TAdditional12(6)
        ToolTip1.SetToolTip(Total, TAdditional12(41))
        ToolTip1.SetToolTip(Sum1, TAdditional12(41))
        ToolTip1.SetToolTip(Sum2, TAdditional12(23))
        ToolTip1.SetToolTip(Sum3, TAdditional12(24))
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdRef.Text = LCommand(98)
    End Sub
    ''' <summary>
    ''' Lays out the grid columns for the current IsDoc mode, so Fill_Card must have set IsDoc
    ''' before this runs.
    ''' </summary>
    Private Sub DG_Size()
        ' On Error Resume Next lets the layout continue if a column index is missing.
        On Error Resume Next
        With DG
            .Columns(0).HeaderText = TAdditional12(42)
            ' Headers for columns 1 to 7 come from entries 26 to 32. This loop uses the form-level
            ' i, so i is 8 afterwards; CmdRef resets i after calling here.
            For i = 1 To 7
                .Columns(i).HeaderText = TAdditional12(25 + i)
            Next
            .Columns(10).HeaderText = TAdditional12(33)
            .Columns(0).Width = 70
            .Columns(1).Width = 90
            ' Document mode shows the reference, type and account columns 3 to 6. Stock_J mode
            ' hides them and shows column 10 instead.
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
            ' Column 8 stays hidden. Its Value holds the saved ACC_K number, where zero means
            ' unsaved, and its Tag holds the entry's UUID.
            .Columns(8).Visible = False
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Reloads the grid from the database in the layout DG_Size sets. Fill_Card calls it, and
    ''' S_Save calls it again after saving so the saved numbers and UUIDs replace the edited rows.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim i As Integer
        With DG
            ' Removing row 0 once per original row empties the grid from the top whatever its
            ' size.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            Call DG_Size()
            If IsDoc Then
                ' ACC_D_E links the ACC_K entries to this record through NumDoc = UUID with Type
                ' 0. Ordering by date then number keeps the instalments in schedule order.
                Call Read_To_DataSet("SELECT ACC_K.Amount, ACC_K.TDate, ACC_K.Note, ACC_K.SPayE, ACC_K.Type, ACC_K.Code2, ACC_K.Name2, ACC_K.NumCode3, ACC_K.Number, ACC_K.NumRec2, ACC_K.NumRec3, ACC_K.NumRec4, ACC_K.NumRec5, ACC_K.SolPay, ACC_K.NoInv, ACC_K.NumDoc, ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & UUID & "' Order By ACC_K.TDate, ACC_K.Number", "Stock_J", DS)
                For i = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount += 1
                    .Item(0, i).Value = Val(DS.Tables("Stock_J").Rows(i)("Amount").ToString)
                    .Item(1, i).Value = Format(CDate(DS.Tables("Stock_J").Rows(i)("TDate").ToString), "yyyy/MM/dd")
                    .Item(2, i).Value = DS.Tables("Stock_J").Rows(i)("Note").ToString
                    .Item(3, i).Value = DS.Tables("Stock_J").Rows(i)("SPayE").ToString
                    .Item(4, i).Value = DS.Tables("Stock_J").Rows(i)("Type").ToString
                    .Item(5, i).Value = DS.Tables("Stock_J").Rows(i)("Code2").ToString
                    .Item(6, i).Value = DS.Tables("Stock_J").Rows(i)("Name2").ToString
                    ' Column 7 shows DocumentStatus1 of NumCode3, while column 11 keeps the raw
                    ' NumCode3 that SS_Save reads back as the entry kind.
                    .Item(7, i).Value = DocumentStatus1(Val(DS.Tables("Stock_J").Rows(i)("NumCode3").ToString))
                    .Item(8, i).Tag = DS.Tables("Stock_J").Rows(i)("UUID").ToString
                    .Item(8, i).Value = DS.Tables("Stock_J").Rows(i)("Number").ToString
                    ' Column 9 joins NumRec2 to NumRec5 into one display string.
                    .Item(9, i).Value = DS.Tables("Stock_J").Rows(i)("NumRec2").ToString & DS.Tables("Stock_J").Rows(i)("NumRec3").ToString & DS.Tables("Stock_J").Rows(i)("NumRec4").ToString & DS.Tables("Stock_J").Rows(i)("NumRec5").ToString
                    .Item(10, i).Value = DS.Tables("Stock_J").Rows(i)("SolPay").ToString
                    .Item(11, i).Value = DS.Tables("Stock_J").Rows(i)("NumCode3").ToString
                    .Item(12, i).Value = DS.Tables("Stock_J").Rows(i)("NoInv").ToString
                    .Item(13, i).Value = DS.Tables("Stock_J").Rows(i)("NumDoc").ToString
                Next
            Else
                ' In Stock_J mode the rows hang directly off the record through NumInv = UUID, in
                ' their saved NumCode order.
                Call Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & UUID & "' Order By [NumCode]", "Stock_J", DS)
                For i = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount += 1
                    .Item(0, i).Value = DS.Tables("Stock_J").Rows(i)("Payment").ToString
                    .Item(1, i).Value = Format(CDate(DS.Tables("Stock_J").Rows(i)("Date").ToString), "yyyy/MM/dd")
                    .Item(2, i).Value = DS.Tables("Stock_J").Rows(i)("Note").ToString
                    .Item(3, i).Value = ""
                    .Item(4, i).Value = ""
                    .Item(5, i).Value = ""
                    .Item(6, i).Value = ""
                    .Item(7, i).Value = DocumentStatus1(Val(DS.Tables("Stock_J").Rows(i)("NumDoc").ToString))
                    ' Stock_J rows have no ACC_K entry, so column 8 is zero with an empty Tag.
                    ' Column 10 carries the row's CCode.
                    .Item(8, i).Tag = ""
                    .Item(8, i).Value = 0
                    .Item(9, i).Value = 0
                    .Item(10, i).Value = DS.Tables("Stock_J").Rows(i)("CCode").ToString
                    .Item(11, i).Value = DS.Tables("Stock_J").Rows(i)("NumDoc").ToString
                    .Item(12, i).Value = ""
                    .Item(13, i).Value = ""
                Next
            End If
            ' Fifty blank rows are appended as room for new instalments. SumNumbers and SS_Save
            ' skip them because their amount reads as zero.
            .RowCount += 50
            ' Empties the table once its rows are in the grid, so a later read into the same table
            ' starts empty.
            DS.Tables("Stock_J").Clear()
        End With
    End Sub
    ''' <summary>
    ''' Commits text typed into a cell. In the account columns (5 code, 6 name), non-empty text is
    ''' resolved to an ACC_A account. Any other column, or empty text, is stored trimmed as it is.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' An empty code or name clears the cell rather than running a search.
            If (Col = 5 Or Col = 6) And TextValue <> "" Then
                If Col = 5 Then
                    ' Code and name are matched as substrings with the filter SSP(0) appended. For
                    ' example, "12" matches both 120 and 312, which gives two rows and opens the
                    ' picker.
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' Only an exact single match is filled in directly. A flagged NoName account shows
                ' a message and leaves the cell unchanged.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        Call MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Else
                    ' With zero or several matches, the picker opens with the typed text as its
                    ' code or name filter, and the chosen account fills the row.
                    If Col = 5 Then
                        Call DS.Clear()
                        Call Activation_FrmAL01(TextValue, "", Row)
                    Else
                        Call DS.Clear()
                        Call Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                Call DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes the value of whichever overlay editor is visible into cell (Col, Row), hides that
    ''' editor and ends the edit by clearing bDoNotEdit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 0 Then
                    ' The amount column stores Val of the text, which reads up to the first
                    ' non-numeric character ("12.5x" becomes 12.5). The totals are recomputed at
                    ' once.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call SumNumbers()
                Else
                    ' bDoNotEdit is still True during this call, so a picker opened by Check_Wafa
                    ' fills the row passed in, not the current row.
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate1.Visible Then
                ' A date that Check_For_Quarter rejects is replaced by today's date before it is
                ' stored.
                If Check_For_Quarter(TDate1.Value) Then TDate1.Value = Now.Date
                .Item(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd")
                TDate1.Visible = False
            ElseIf ACombo1.Visible Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens an overlay editor over the current cell: 1 is the combo box, 2 the text box, 3 the
    ''' date picker. It records the cell in LastRow/LastCol so the commit lands there even if the
    ''' grid selection moves.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim Rec As Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Rec = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' Only the type column (4) sets the combo length. Any other use keeps the previous
            ' MaxLength.
            If LastCol = 4 Then
                ACombo1.MaxLength = 30
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' The editor's left edge mirrors the cell's horizontal position across the grid. For
            ' example, grid width 600, cell left 100, width 90 and grid left 10 give 600-90-100+10
            ' = 420.
            ACombo1.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
            ACombo1.Top = Rec.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG.CurrentCell
                Rec = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' Text length limits per column: 255 for the note, 15 for the reference, 9 for the
            ' account code, 50 for the account name, and 12 for the rest, including the amount.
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
            Text1.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
            Text1.Top = Rec.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            With DG.CurrentCell
                Rec = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            TDate1.Size = DG.CurrentCell.Size
            TDate1.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
            TDate1.Top = Rec.Top + DG.Top
            TDate1.BackColor = DG.CurrentCell.Style.BackColor
            TDate1.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate1.Visible = True
            TDate1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmALA01 picker with tCode/tName as filters, provided Users_CheckL(1) allows it,
    ''' and copies the chosen code and name into grid columns 5 and 6.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FrmALA01 = New FrmALA01
            tCode = ttCode
            tName = ttName
            i = FrmALA01.ShowDialog(Me)
            ' A dialog result of 6 (Yes) or 1 (OK) accepts the selection. Any other result leaves
            ' the row unchanged.
            If i = 6 Or i = 1 Then
                ' F4 and double-click pass Row 0 with no edit open, so the current row is used.
                ' During an overlay commit the Row passed in is kept.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                SomethingChanged()
                ' The picker's grid supplies the code in column 1 and the name in column 2 of its
                ' current row.
                DG.Item(5, Row).Value = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
                DG.Item(6, Row).Value = FrmALA01.DG.Item(2, FrmALA01.DG.CurrentRow.Index).Value
            End If
            FrmALA01.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Starts editing a cell from a keystroke. Chr(0), sent by F2, opens the editor with the cell's
    ''' value and the caret at the end. A printable character opens an empty editor and replays that
    ''' key, so it becomes the first typed character.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) never start an edit here; the key handlers deal with them.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            With DG
                Dim ACombo As ComboBox
                If Asc(KeyCode) = 0 Then
                    ' The date column opens the date picker, which starts at InvDate when the cell
                    ' is empty.
                    If Col = 1 Then
                        Call Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = InvDate
                        Else
                            TDate1.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 4 Then
                        ACombo = ACombo1
                        Call Read_Text(ACombo, "ACC_K", "Type")
                        ACombo1 = ACombo
                        Call Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col <> 7 And Col <> 10 Then
                        Call Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' The date picker is skipped because {End} means nothing to it.
                    If Col <> 1 Then SendKeys.Send("{End}")
                Else
                    ' For the date column no key is replayed, so a typed character only opens the
                    ' picker.
                    If Col = 1 Then
                        Call Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = InvDate
                        Else
                            TDate1.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 4 Then
                        ACombo = ACombo1
                        Call Read_Text(ACombo, "ACC_K", "Type")
                        ACombo1 = ACombo
                        Call Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col <> 7 And Col <> 10 Then
                        Call Activation_Item(2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Loads the header for the record: clears the summary fields, picks Doc_Rec and IsDoc from the
    ''' source record for CodeInv, reads the Stock_F row, then fills and totals the grid.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        SolNet.Text = ""
        SolPay.Text = ""
        Balance.Text = ""
        Soler.Text = ""
        CPay.Text = ""
        SNumInv = ""
        ' CodeInv 1 reads from Temp_Inv_Rec and 24 from Temp_Sum_Rec. Any other value leaves
        ' Doc_Rec and IsDoc as they were.
        If CodeInv = 1 Then
            Call Read_Doc_Rec(0, Temp_Inv_Rec.DocNoInv, 0, Doc_Rec)
            IsDoc = Temp_Inv_Rec.Check(5)
        ElseIf CodeInv = 24 Then
            Call Read_Doc_Rec(0, Temp_Sum_Rec.DocNoInv, 0, Doc_Rec)
            IsDoc = Temp_Sum_Rec.Check(4)
        End If
        ' The default account for new rows comes from Doc_Rec. Code2_TextChanged then looks up its
        ' name.
        Code2.Text = Doc_Rec.Code1
        Total.Text = "0.00"
        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        ' With no Stock_F row, the header fields stay empty and the numeric state keeps its
        ' previous values.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            SolNet.Text = DS.Tables("Stock_F").Rows(0)("SolNet").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0)("SolPay").ToString
            ' Balance is set once here as net minus paid. After this, only Soler_TextChanged
            ' updates it.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
            CPay.Text = Val(DS.Tables("Stock_F").Rows(0)("CPay").ToString)
            SolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            Code1 = DS.Tables("Stock_F").Rows(0)("Code").ToString
            Name1 = DS.Tables("Stock_F").Rows(0)("Name").ToString
            CCode = DS.Tables("Stock_F").Rows(0)("CCode").ToString
            SMoney = DS.Tables("Stock_F").Rows(0)("Money").ToString
            tSolPay = DS.Tables("Stock_F").Rows(0)("SolPay").ToString
            SNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            Customer = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            InvDate = DS.Tables("Stock_F").Rows(0)("Date").ToString
        End If
        DS.Clear()
        Call Ref()
        ' This SumNumbers runs while tSolPay still holds the full paid amount, so SolPay shows too
        ' much until the next two lines correct it.
        Call SumNumbers()
        ' Removes the grid total from the paid amount. For example, Stock_F SolPay 500 with grid
        ' rows totalling 300 gives tSolPay 200, and SolPay then shows 200+300 = 500 again.
        tSolPay = Math.Round(tSolPay - Val(Sum1.Text), Users_Digits)
        SolPay.Text = Math.Round(tSolPay + Val(Sum1.Text), Users_Digits)
        ' The freshly loaded state counts as unchanged, and Majed disables Save.
        IsChanged = False
        Call Majed()
    End Sub
    ''' <summary>
    ''' Posts one voucher line through Save_Accounts_To_Vouchers with gStr as its text. One of
    ''' Maden/Daen carries the amount and the other is zero.
    ''' </summary>
    Private Sub Add_Rec(ByVal Maden As Double, ByVal Daen As Double, ByVal SCode As String, ByVal SName As String, ByVal SNumDoc As String, ByVal Inv As Boolean, ByVal Send As Boolean, ByVal tNumCode3 As Integer)
        On Error Resume Next
        Dim tCCode As String = "", tCustomer As String = "", ttType As String = ""
        ' For the row's own account (Inv False), the record's customer is attached when the
        ' account is Code1 and Doc_Rec.Check(2) is set, or when it is tColor and Check(3) is set.
        If Not Inv Then
            If SCode = Code1 And Doc_Rec.Check(2) Then
                tCCode = CCode
                tCustomer = Customer
            ElseIf SCode = tColor And Doc_Rec.Check(3) Then
                tCCode = CCode
                tCustomer = Customer
            End If
            ' A NumCode3 of 3 posts with the type "ReturnDoc". Every other value posts as
            ' "Document".
            If tNumCode3 = 3 Then
                ttType = "ReturnDoc"
            Else
                ttType = "Document"
            End If
            Call Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, tCCode, tCustomer, gStr, SMoney, SolM, ttType, "", 0, "", "", 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        Else
            If Doc_Rec.Check(4) Then
                tCCode = CCode
                tCustomer = Customer
            End If
            If tNumCode3 = 3 Then
                ttType = "ReturnDoc"
            Else
                ttType = "Document"
            End If
            Call Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, tCCode, tCustomer, gStr, SMoney, SolM, ttType, NoInv, CodeInv, SNumInv, UUID, 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        End If
    End Sub
    ''' <summary>
    ''' Writes the grid back to the database. S_Save must have opened the connection and run
    ''' SumNumbers first.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing step raises its error to S_Save, which reports it and leaves Ok False.
        On Error GoTo 0
        Dim i As Integer, Tim As String, IsDocS As Boolean, NumRec As Integer, NumB As Integer
        Dim TNumB As Integer, tNoInv As String, tTTPay As String
        IsDocS = Doc_Rec.Check(0)
        Me.Cursor = Cursors.WaitCursor
        ' Logs history entry 144 for CodeInv 1 and 145 otherwise, then stores the instalment count
        ' on the Stock_F row.
        If CodeInv = 1 Then
            Call History_Check(144, SNumInv, Temp_Inv_Rec.Shortcut1, Name1 & " - " & SolNet.Text & " " & SMoney)
        Else
            Call History_Check(145, SNumInv, Temp_Sum_Rec.Shortcut1, Name1 & " - " & SolNet.Text & " " & SMoney)
        End If
        Last_UUID_History = UUID
        Call DataUpDate("Stock_F", "[SSendE] = '', [CPay] = " & Val(CPay.Text), " Where [UUID] = '" & UUID & "'", SNumInv, NoInv, 0, False)
        With DG
            ' Document mode handles every row that has an amount or an existing ACC_K number. A
            ' saved row whose amount was cleared is still rewritten, now with zero amounts.
            If IsDoc Then
                For i = 0 To .RowCount - 1
                    If Val(.Item(0, i).Value) <> 0 Or Val(.Item(8, i).Value) <> 0 Then
                        Call Close_History()
                        tNoInv = ""
                        T_NumRec = Val(.Item(8, i).Value)
                        tTTPay = ""
                        ' The row's UUID from column 8's Tag ties together the ACC_K entry, its
                        ' ACC_D pair and the vouchers removed and re-posted below.
                        TTUUID = .Item(8, i).Tag
                        Last_UUID_History = .Item(8, i).Tag
                        ' For a saved row, the existing ACC_K entry supplies the number, document,
                        ' send flag and kind. Its previous vouchers are removed before the new
                        ' ones are posted.
                        If T_NumRec <> 0 Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & TTUUID & "'", "ACC_K", DS)
                            NumB = DS.Tables("ACC_K").Rows(0)("NumB").ToString
                            tTPay = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                            ' The local tNoInv hides the module variable of the same name, so the
                            ' module copy is set here by its qualified name.
                            MdlConnection.tNoInv = DS.Tables("ACC_K").Rows(0)("NoInv").ToString
                            tNoInv = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                            IsDocS = DS.Tables("ACC_K").Rows(0)("Send").ToString
                            NumRec = DS.Tables("ACC_K").Rows(0)("NumCode3").ToString
                            Call History_Check(49, tNoInv, Doc_Rec.Shortcut1, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)
                            tTTPay = RemoveVouchersAccountsBalance(TTUUID, TNumB, "")
                        ElseIf Val(.Item(0, i).Value) <> 0 Then
                            Call Read_NumB_ACCK(0, Doc_Rec.Shortcut1, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, tNoInv)
                            Call History_Check(48, tNoInv, Doc_Rec.Shortcut1, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)
                            T_NumRec = Add_Empty_Rec(3, "ACC_K", 0, tNoInv, Doc_Rec.Shortcut1, TTUUID)
                            Call Read_NumB_ACC_D(6, "", "", "", TNumB, 0, "")
                            tNumInv = Add_Empty_Rec(25, "ACC_D", 6, tNoInv, Doc_Rec.Shortcut1, TTUUID)
                            NumRec = Val(.Item(11, i).Value)
                            IsDocS = Doc_Rec.Check(0)
                            .Item(7, i).Value = DocumentStatus1(Val(.Item(11, i).Value))
                            .Item(12, i).Value = Doc_Rec.Shortcut1
                            .Item(13, i).Value = tNoInv
                        End If
                        If T_NumRec <> 0 Then
                            ' An empty date falls back to InvDate. Tim keeps the date in the
                            ' S_Date storage format.
                            If .Item(1, i).Value = "" Then
                                Tim = Format(CDate(InvDate), S_Date)
                                .Item(1, i).Value = Format(CDate(Tim), "yyyy/MM/dd")
                            Else
                                Tim = Format(CDate(.Item(1, i).Value), S_Date)
                            End If
                            ' An empty account falls back to the Code2/Name2 default, and an empty
                            ' reference falls back to the new document number.
                            If .Item(5, i).Value = "" Then
                                tColor = Code2.Text
                                tMensure = Name2.Text
                                .Item(5, i).Value = tColor
                                .Item(6, i).Value = tMensure
                            Else
                                tColor = .Item(5, i).Value
                                tMensure = .Item(6, i).Value
                            End If
                            If .Item(3, i).Value = "" Then
                                .Item(3, i).Value = tNoInv
                            End If
                            ' The description is "type + word + reference" when both are present,
                            ' and otherwise Doc_Rec.Shortcut1 with the document number.
                            If .Item(4, i).Value <> "" And .Item(3, i).Value <> "" Then
                                gStr1 = .Item(4, i).Value & " " & TAdditional12(34) & " " & .Item(3, i).Value
                            Else
                                gStr1 = Doc_Rec.Shortcut1 & " " & TAdditional12(34) & " " & tNoInv
                            End If
                            ' The row-account line adds the record's account, or its customer when
                            ' CCode is set, to the description. The Code1 line below uses the
                            ' plain description.
                            If CCode = "" Then
                                gStr = gStr1 & " / " & Code1 & " " & Name1
                            Else
                                gStr = gStr1 & " / " & CCode & " " & Customer
                            End If
                            NumP = 1
                            ' The row's account takes the amount as Maden and Code1 takes it as
                            ' Daen, so each row posts a balanced pair.
                            Call Add_Rec(Val(.Item(0, i).Value), 0, tColor, tMensure, tNoInv, False, IsDocS, NumRec)
                            gStr = gStr1
                            Call Add_Rec(0, Val(.Item(0, i).Value), Code1, Name1, tNoInv, True, IsDocS, NumRec)
                            ' The ACC_D line stores the amount in both Maden and Daen, with entry
                            ' kind 6.
                            Call DataUpDate("ACC_D", "[NumRec] = '" & Replace(tNoInv.Trim, "'", "''") & "', [Date] = '" & Format(CDate(InvDate), S_Date) & "', [NumB] = " & TNumB & ", [Code] = 6, [NoInv] = '" & Replace(Doc_Rec.Shortcut1, "'", "''") & "', [NoInvE] = '" & Replace(Doc_Rec.Shortcut2, "'", "''") & "', [NumInv] = " & T_NumRec & ", [SSendE] = '', [Maden] = " & Val(.Item(0, i).Value) & ", [Daen] = " & Val(.Item(0, i).Value) & ", [Money] = '" & Replace(SMoney, "'", "''") & "', [SolM] = " & SolM & ", [NameD] = '" & Replace(Users_PartName, "'", "''") & "', [Note] = '" & Replace(.Item(2, i).Value, "'", "''") & "', [Send] = " & Change_To_String(IsDocS) & ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Replace(TTUUID, "'", "''") & "'", tNoInv, Doc_Rec.Shortcut1, 0, False)
                            Call DataUpDate("ACC_K", "[NumDoc] = '" & Replace(tNoInv, "'", "''") & "', [NumB] = " & NumB & ", [NumRec1] = '" & Replace(TTUUID, "'", "''") & "', [Type] = '" & Replace(.Item(4, i).Value, "'", "''") & "', [NoInv] = '" & Replace(Doc_Rec.Shortcut1, "'", "''") & "', [NoInvE] = '" & Replace(Doc_Rec.Shortcut2, "'", "''") & "', [FDate] = '" & Format(CDate(InvDate), S_Date) & "', [Amount] = " & Val(.Item(0, i).Value) & ", [TDate] = '" & Tim & "', [Money] = '" & Replace(SMoney, "'", "''") & "', [SolM] = " & SolM & ", [Code1] = '" & Replace(Code1, "'", "''") & "', [Name1] = '" & Replace(Name1, "'", "''") & "', [Code2] = '" & Replace(tColor, "'", "''") & "', [Name2] = '" & Replace(tMensure, "'", "''") & "', [NumCode3] = " & NumRec & ", [NCustomer] = 0, [CCode] = '" & Replace(CCode, "'", "''") & "', [Customer] = '" & Replace(Customer, "'", "''") & "', [Note] = '" & Replace(.Item(2, i).Value, "'", "''") & "', [Part1] = " & Change_To_String(False) & ", [Send] = " & Change_To_String(IsDocS) & ", [SPay] = '" & Replace(Users_PartName, "'", "''") & "', [SPayE] = '" & Replace(.Item(3, i).Value, "'", "''") & "', [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "', [SAmount] = '" & Replace(SNumInv, "'", "''") & "'", " Where [UUID] = '" & Replace(TTUUID, "'", "''") & "'", tNoInv, Doc_Rec.Shortcut1, 0, False)
                            ' Storing the UUID and number back into column 8 makes a second save
                            ' update this entry instead of creating another.
                            .Item(8, i).Tag = TTUUID
                            .Item(8, i).Value = T_NumRec
                        End If
                        Call DS.Clear()
                    End If
                Next
            Else
                ' Stock_J mode replaces all rows: it deletes every row for the UUID, then inserts
                ' the non-zero rows numbered from 1. For example, amounts 100, 0, 50 are inserted
                ' as NumCode 1 and 2.
                Call DataDelete("Stock_J", " Where [NumInv] = '" & UUID & "'", SNumInv, NoInv, 0, False)
                NumP = 1
                For i = 0 To .RowCount - 1
                    If Val(.Item(0, i).Value) <> 0 Then
                        If .Item(1, i).Value = "" Then
                            Tim = Format(CDate(InvDate), S_Date)
                            .Item(1, i).Value = Format(CDate(Tim), "yyyy/MM/dd")
                        Else
                            Tim = Format(CDate(.Item(1, i).Value), S_Date)
                        End If
                        ' Column 10's numeric value is written quoted into CCode, and column 11
                        ' into NumDoc.
                        Call DataInsert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", "'" & Replace(UUID, "'", "''") & "', " & Val(.Item(11, i).Value) & ", " & NumP & ", '" & Replace(Code1, "'", "''") & "', '" & Val(.Item(10, i).Value) & "', '" & Tim & "', " & Val(.Item(0, i).Value) & ", '" & Replace(.Item(2, i).Value, "'", "''") & "'", SNumInv, NoInv, CodeInv, False)
                        NumP += 1
                    End If
                Next
            End If
        End With
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub S_Save()
        ' A runtime error, in SS_Save too, stops the save at SaveFailed: it is reported, Ok is False
        ' and the form stays unsaved and changed.
        On Error GoTo SaveFailed
        ' When Check_Sync(True) reports a conflict, nothing is written and Ok becomes False.
        If Check_Sync(True) Then
            Ok = False
        Else
            ' With no account name resolved, the default account is reset from Doc_Rec before the
            ' rows fall back to it.
            If Name2.Text = "" Then Code2.Text = Doc_Rec.Code1
            Call Open_Net()
            Call SumNumbers()
            Call SS_Save()
            IsSave = True
            ' Reloading after the save shows the stored state, including the new ACC_K numbers and
            ' UUIDs, and its totals.
            Call Ref()
            Call SumNumbers()
            IsChanged = False
            Call Majed()
            Call Close_Net()
        End If
        Exit Sub
SaveFailed:
        Ok = False : Me.Cursor = Cursors.Default : Call Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    ''' <summary>
    ''' Updates the buttons. Save needs unsaved changes and NewEdit; the other buttons depend only
    ''' on NewEdit or on user rights.
    ''' </summary>
    Private Sub Majed()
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
    ''' Recomputes the totals from the grid. Total and Sum1 are the sum of column 0, Sum2 is the sum
    ''' of column 10, Sum3 is Sum1 minus Sum2, and SolPay is tSolPay plus Sum1. For example, amounts
    ''' 100 and 50 with column 10 values 30 and 0 give 150, 30 and 120.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Total.Text = 0
        Sum2.Text = 0
        With DG
            If .RowCount > 0 Then
                For R As Integer = 0 To .RowCount - 1
                    Total.Text = Val(Total.Text) + Val(.Item(0, R).Value)
                    Sum2.Text = Val(Sum2.Text) + Val(.Item(10, R).Value)
                    ' Row headers are renumbered from 1 so they stay in order after rows are
                    ' removed.
                    .Rows(R).HeaderCell.Value = (R + 1).ToString
                Next
            End If
        End With
        ' All totals are rounded to Users_Digits decimals.
        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum1.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum2.Text = Math.Round(Val(Sum2.Text), Users_Digits)
        Sum3.Text = Math.Round(Val(Sum1.Text) - Val(Sum2.Text), Users_Digits)
        SolPay.Text = Math.Round(tSolPay + Val(Sum1.Text), Users_Digits)
    End Sub
    ''' <summary>
    ''' Prints the record. It empties six tables in the local Report\Report.mdb, copies in the
    ''' related rows, loads those tables into DataReportSet and passes them to Print_Crystal.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim dbRec As New ADODB.Recordset, v As Integer
        If dbTemp.State = 1 Then Call dbTemp.Close()
        Call dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "")
        Call dbTemp.Execute("Delete * From ACC_A")
        Call dbTemp.Execute("Delete * From ACC_B")
        Call dbTemp.Execute("Delete * From ACC_K")
        Call dbTemp.Execute("Delete * From ACC_Y")
        Call dbTemp.Execute("Delete * From Stock_F")
        Call dbTemp.Execute("Delete * From Stock_J")
        ' The currency row, the record's account, its customer and the Stock_F header are each
        ' copied as row 0 of their query when that query finds a row.
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, dbRec, "Select * From [ACC_Y]")
            Call Add_To_Other_File("ACC_Y", 0, DS, dbRec, 0)
        End If
        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code1 & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, dbRec, "Select * From [ACC_A]")
            Call Add_To_Other_File("ACC_A", 0, DS, dbRec, 0)
        End If
        Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, dbRec, "Select * From [ACC_B]")
            Call Add_To_Other_File("ACC_B", 0, DS, dbRec, 0)
        End If
        Call Read_To_DataSet("SELECT * FROM Stock_F Where UUID = '" & UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, dbRec, "Select * From [Stock_F]")
            Call Add_To_Other_File("Stock_F", 0, DS, dbRec, 0)
        End If
        ' In document mode each linked ACC_K entry is read on its own and copied as row 0. In
        ' Stock_J mode every row is copied by its index.
        If IsDoc Then
            Call Read_To_DataSet("SELECT ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & UUID & "'", "Stock", DS)
            Call Open_Rec(dbTemp, dbRec, "Select * From [ACC_K]")
            For v = 0 To DS.Tables("Stock").Rows.Count - 1
                Call Read_To_DataSet("Select * FROM ACC_K Where [UUID] = '" & DS.Tables("Stock").Rows(v)("UUID").ToString & "'", "ACC_K", DS)
                Call Add_To_Other_File("ACC_K", 0, DS, dbRec, 0)
            Next
        Else
            Call Read_To_DataSet("Select * FROM Stock_J Where NumInv = '" & UUID & "'", "Stock_J", DS)
            Call Open_Rec(dbTemp, dbRec, "Select * From [Stock_J]")
            For v = 0 To DS.Tables("Stock_J").Rows.Count - 1
                Call Add_To_Other_File("Stock_J", v, DS, dbRec, 0)
            Next
        End If
        Call dbRec.Close()
        Call dbTemp.Close()
        Call DS.Clear()
        Call ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_B]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_B")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_K")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_F")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_J]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_J")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        Call ReportCon.Close()
        ' DataReportSet is cleared after printing so the next print starts from empty tables.
        Call ClassReportA.Print_Crystal(DataReportSet, 113, False)
        Call DataReportSet.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    ''' <summary>
    ''' After confirmation, regenerates the schedule. Unsaved rows are dropped, their total moves to
    ''' Soler, and new blank instalments are added up to the CPay count.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        With DG
            If MsgBox(LMessage(24), vbYesNo + vbQuestion, STitle) = vbYes Then
                Dim IP As Double = Val(Sum1.Text), IP1 As Double, IP2 As Integer
                Call DG_Size()
                i = 0
                ' i advances only when a row is kept, because removing a row shifts the next one
                ' into index i. Blank rows also read as zero and are removed.
                For IP2 = 0 To .RowCount - 1
                    If Val(.Item(8, i).Value) = 0 Then
                        .Rows.RemoveAt(i)
                    Else
                        i += 1
                    End If
                Next
                Call SumNumbers()
                i = .RowCount
                IP1 = 0
                ' The removed amounts go back into Soler. For example, Sum1 300 with a saved 100
                ' leaves Sum1 100, and Soler rises by 200. Soler_TextChanged may reject a value
                ' over the balance.
                Soler.Text = Val(Soler.Text) + IP - Val(Sum1.Text)
                ' Rows are added only while the count is below CPay. For example, one saved row
                ' and CPay 4 add rows 1 to 3, while CPay 1 with one saved row adds none.
                For IP2 = i To Val(CPay.Text) - 1
                    .RowCount += 1
                    ' An amount is filled in only for a single instalment, where it takes the
                    ' whole Soler value.
                    If Val(CPay.Text) = 1 Then .Item(0, IP2).Value = Soler.Text
                    .Item(1, IP2).Value = Format(CDate(InvDate), "yyyy/MM/dd")
                    .Item(2, IP2).Value = ""
                    .Item(3, IP2).Value = ""
                    .Item(4, IP2).Value = ""
                    .Item(5, IP2).Value = ""
                    .Item(6, IP2).Value = ""
                    .Item(7, IP2).Value = ""
                    .Item(8, IP2).Value = ""
                    .Item(9, IP2).Value = ""
                    .Item(10, IP2).Value = ""
                    ' New rows get entry kind 4, which SS_Save stores as NumCode3 or NumDoc.
                    .Item(11, IP2).Value = 4
                    IP1 = IP1 + Val(.Item(0, IP2).Value)
                    If IsDoc Then
                        ' The reference reads count/position-record number. For example, the
                        ' second of 4 rows gives "4/2-" followed by SNumInv.
                        .Item(3, IP2).Value = CPay.Text & "/" & IP2 + 1 & "-" & SNumInv
                        .Item(4, IP2).Value = TAdditional12(43)
                        .Item(5, IP2).Value = Code2.Text
                        .Item(6, IP2).Value = Name2.Text
                    End If
                Next
                .RowCount += 50
                Call SumNumbers()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Closes the form, asking first when there are unsaved changes and Users_Check(3) is set.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            ' Adding button styles 1 and 2 gives the Yes/No/Cancel set, so the answers are 6
            ' (Yes), 7 (No) and 2 (Cancel).
            Dim YesNo As Integer = MsgBox(LMessage(17), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If YesNo = 2 Then Exit Sub
            ' Ok is set True before the save, so a failed S_Save turns it False and the form stays
            ' open. Answering No closes without saving.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If YesNo = 6 Then Call S_Save()
            Me.Cursor = Cursors.Default
            ' SExit is set before Close so the FormClosing handler lets the close through.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Clearing SExit makes Sub_Exit decide whether the form may close.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False
        Call Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while Save is enabled; F12 acts like the exit button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Reads the label table, copies the record's UUID, number and kind from module values and
    ''' loads the form. Change tracking is hooked up only after Fill_Card, so loading does not mark
    ''' the form changed.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_TAdditional(12)
        Call C_Labels()
        UUID = T_UUID
        NoInv = tNoInv
        CodeInv = tCodeInv
        Call Fill_Card()
        For Each ctl As Control In GetAllControls(Me.Controls)
            If TypeOf ctl Is TextBox Then
                AddHandler CType(ctl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctl Is ComboBox Then
                AddHandler CType(ctl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(ctl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctl Is DateTimePicker Then
                AddHandler CType(ctl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            ' Controls whose AccessibleName is "K" also get the shared Field_KeyDown handler.
            If ctl.AccessibleName = "K" Then AddHandler ctl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    ''' <summary>
    ''' A close that did not come through Sub_Exit, such as the window's close box, runs Sub_Exit
    ''' first. The close is cancelled unless SExit ended up True.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not SExit Then Call Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Marks the form changed only on the first edit, so Majed runs once rather than on every
    ''' keystroke.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    ''' <summary>
    ''' An empty or zero instalment count becomes 1. Soler is accepted only while it does not exceed
    ''' net minus paid. For example, net 1000 and paid 600 accept 400 (balance 0) but put 500 back
    ''' to the last accepted value.
    ''' </summary>
    Private Sub Soler_TextChanged(sender As Object, e As EventArgs) Handles Soler.TextChanged
        If Val(CPay.Text) = 0 Then CPay.Text = 1
        If Val(SolNet.Text) - Val(SolPay.Text) - Val(Soler.Text) >= 0 Then
            tSoler = Val(Soler.Text)
            Balance.Text = Val(SolNet.Text) - Val(SolPay.Text) - Val(Soler.Text)
        Else
            Soler.Text = tSoler
        End If
    End Sub
    ''' <summary>
    ''' Looks up the name of the default account, excluding NoName accounts. An unknown or empty
    ''' code clears the name.
    ''' </summary>
    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            ' A local dataset is used, so this lookup does not clear the form's shared DS.
            Dim DS As New DataSet
            ' DatabaseType 1 compares NoName with a boolean literal; other databases compare it
            ' with the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name2.Text = ""
            End If
            DS.Clear()
        Else
            Name2.Text = ""
        End If
    End Sub
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            If Users_CheckL(1) Then
                Dim FrmALA01 = New FrmALA01
                tCode = Code2.Text
                tName = Name2.Text
                i = FrmALA01.ShowDialog(Me)
                If i = 1 Or i = 6 Then
                    Code2.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
                End If
                FrmALA01.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keys inside the text overlay: Enter commits and moves on, Escape discards, and Up/Down
    ''' commit and move the grid selection one row.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell gives the next editable column in the row. A result of -1 moves to the
                ' next row at the column CCell(DG, -1) returns.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Keys inside the combo overlay. Only Enter and Escape are handled, so the arrow keys keep
    ''' changing the selection.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Keys inside the date overlay. Only Enter and Escape are handled, so the arrow keys keep
    ''' changing the date.
    ''' </summary>
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid keys: F2 edits the cell, F3 copies the cell above, F4 opens the picker or overlay for
    ''' the column, F8 deletes an unsaved row, and Enter moves to the next editable cell.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                Call SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Call Activation_FrmAL01(DG.Item(5, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Call Activation_FrmAL01("", DG.Item(6, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Dim ACombo As ComboBox
                ACombo = ACombo1
                Call Read_Text(ACombo, "ACC_K", "Type")
                ACombo1 = ACombo
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Call Activation_Item(3)
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                    TDate1.Value = InvDate
                Else
                    TDate1.Value = CDate(DG.Item(1, DG.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F8 And Val(DG.Item(8, DG.CurrentRow.Index).Value) = 0 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                Call SumNumbers()
                Call SomethingChanged()
            ElseIf e.KeyCode = Keys.Return Then
                ' Suppressing the key stops the grid's own Enter handling from also moving down a
                ' row.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the same picker or overlay as F4 for the account, type and date
    ''' columns.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 5 Then
            Call Activation_FrmAL01(DG.Item(5, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Call Activation_FrmAL01("", DG.Item(6, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Dim ACombo As ComboBox
            ACombo = ACombo1
            Call Read_Text(ACombo, "ACC_K", "Type")
            ACombo1 = ACombo
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Call Activation_Item(3)
            If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                TDate1.Value = InvDate
            Else
                TDate1.Value = CDate(DG.Item(1, DG.CurrentRow.Index).Value)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking another cell while an overlay is open commits it to the recorded cell, not to the
    ''' newly clicked one.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' A typed character opens the editor for the current cell through pEditGrid.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right-click selects the cell under the pointer. For a row with an account code, it shows
    ''' PopMnu and stores the account's UUID in T_UUID (empty when not found) and its code in tCode,
    ''' for EditAC and MoveAC.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        If e.Button = MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then DG.CurrentCell = DG.Item(Hit.ColumnIndex, Hit.RowIndex)
        If DG.Item(5, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            Me.PopMnu.Show(MousePosition.X, MousePosition.Y)
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(5, DG.CurrentRow.Index).Value, "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            Call DS.Clear()
            tCode = DG.Item(5, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANA01 after setting the shared slot 0 values it reads. Users_Check(10) chooses a
    ''' modeless window over a modal dialog.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmANA01 = New FrmANA01
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False
        If Users_Check(10) Then
            Call FrmANA01.Show(Me)
        Else
            Call FrmANA01.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmAAA11, modeless or modal by the same Users_Check(10) setting as EditAC.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmAAA11 = New FrmAAA11
        If Users_Check(10) Then
            FrmAAA11.Show(Me)
        Else
            FrmAAA11.ShowDialog(Me)
        End If
    End Sub
End Class
