''' <summary>
''' Edits the payment schedule of one invoice or summary record, whose Stock_F header is found
''' through the UUID taken at load, with one grid row per instalment. Rows come either from ACC_K
''' vouchers linked through ACC_D_E, when the document settings turn on voucher mode (IsDoc), or
''' from Stock_J rows keyed by the header UUID. Cells are edited through the floating Text1, ACombo1
''' and TDate1 controls laid over the current cell, and LastCol/LastRow hold the target until
''' PSetCellValue writes the value back. SumNumbers keeps the totals and the paid figure current,
''' IsChanged with Majed gates the save button, and S_Save writes the grid back and then reloads it
''' from the database.
''' </summary>
Public Class FrmSME10
    ''' <summary>
    ''' True once the form may close; FormClosing runs Sub_Exit and cancels the close while this is
    ''' still False.
    ''' </summary>
    Private SExit As Boolean
    Private DS As New System.Data.DataSet
    ''' <summary>
    ''' Document settings read in Fill_Card for the invoice or summary record type; its Check flags
    ''' choose voucher mode, customer linking and the default Send flag, and its Code1 is the
    ''' default account.
    ''' </summary>
    Private Doc_Rec As Doc_Recs
    ''' <summary>
    ''' Outcome of the last save attempt: Sub_Exit sets it True before saving, and S_Save sets it
    ''' False on a sync conflict or a runtime error, which keeps the form open.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' Voucher mode flag: True loads and saves rows as ACC_K/ACC_D records with account postings,
    ''' False keeps them as plain Stock_J rows.
    ''' </summary>
    Private IsDoc As Boolean
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True while a floating editor is open over a cell; a grid click then commits that editor
    ''' first, and Activation_FrmAL01 keeps the row it was given instead of the current one.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Read from the Stock_F header and passed unchanged into every voucher posting and every ACC_D
    ''' and ACC_K record the save writes.
    ''' </summary>
    Private SolM As Double
    ''' <summary>
    ''' tSolPay is the header's paid amount minus this grid's rows, so SolPay can show tSolPay plus
    ''' the live grid total; tSoler is the last Soler value that left the balance at zero or above.
    ''' </summary>
    Private tSolPay, tSoler As Double
    ''' <summary>
    ''' UUID keys the Stock_F header and its schedule rows; SNumInv and NoInv label history and
    ''' update calls; SMoney is the header currency carried into every record.
    ''' </summary>
    Private SMoney, SNumInv, NoInv, UUID As String
    ''' <summary>
    ''' Customer code and name from the header; they are attached to postings and descriptions when
    ''' set.
    ''' </summary>
    Private CCode, Customer As String
    ''' <summary>
    ''' Account code and name of the header party; every voucher row is credited to this account.
    ''' </summary>
    Private Code1, Name1 As String
    ''' <summary>
    ''' CodeInv is 1 for an invoice record and 24 for a summary record, and selects which temp
    ''' record Fill_Card reads; i is a shared scratch counter.
    ''' </summary>
    Private i, CodeInv As Integer
    ''' <summary>
    ''' Cell that the open floating editor will write back to, captured when the editor is shown.
    ''' </summary>
    Private LastCol, LastRow As Integer
    Public IsSave As Boolean
    Public NewEdit As Boolean
    ''' <summary>
    ''' Header date, used as the default for any empty row date and for the posting date.
    ''' </summary>
    Public InvDate As Date
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace(CStr(Value), "'", "''")
    End Function
    ''' <summary>
    ''' Fills captions and tooltips from the TAdditional12 and LCommand text tables; Me_Load loads
    ''' table 12 with Read_TAdditional just before calling this.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAdditional12(36) & " ..."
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
    ''' Sets the grid's headers and widths; errors are skipped statement by statement, so the layout
    ''' steps after a failing one still run.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).HeaderText = TAdditional12(42)
            ' Columns 1 to 7 take texts 26 to 32 of the table, e.g. column 3 uses entry 28.
            For C1 As Integer = 1 To 7
                .Columns(C1).HeaderText = TAdditional12(25 + C1)
            Next
            .Columns(10).HeaderText = TAdditional12(33)
            .Columns(0).Width = 70
            .Columns(1).Width = 90
            ' Voucher mode shows the reference, type and account columns 3 to 6; Stock_J mode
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
            ' Column 8 holds the saved record number, with the voucher UUID in its Tag, and is
            ' kept hidden.
            .Columns(8).Visible = False
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Reloads the grid for the current UUID and pads it with 50 blank rows. Both branches fill the
    ''' same layout: 0 amount, 1 date as dd/MM/yyyy, 2 note, 3 reference, 4 type, 5 and 6 account
    ''' code and name, 7 status text, 8 record number, 9 joined NumRec fields, 10 an extra value, 11
    ''' the status code, 12 and 13 the document shortcut and number.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim C0 = 0
        With DG
            ' RowCount is read once when the loop starts, so removing index 0 that many times
            ' empties the grid.
            For C0 = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            If IsDoc Then
                ' Voucher mode: ACC_K records joined to ACC_D_E rows of Type 0 whose NumDoc is
                ' this UUID, ordered by date and then by number.
                Read_To_DataSet("SELECT ACC_K.Amount, ACC_K.TDate, ACC_K.Note, ACC_K.SPayE, ACC_K.Type, ACC_K.Code2, ACC_K.Name2, ACC_K.NumCode3, ACC_K.Number, ACC_K.NumRec2, ACC_K.NumRec3, ACC_K.NumRec4, ACC_K.NumRec5, ACC_K.SolPay, ACC_K.NoInv, ACC_K.NumDoc, ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & UUID & "' Order By ACC_K.TDate, ACC_K.Number", "Stock_J", DS)
                For C0 = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount = .RowCount + 1
                    .Item(0, C0).Value = Val(DS.Tables("Stock_J").Rows(C0).Item("Amount").ToString)
                    .Item(1, C0).Value = Format(CDate(DS.Tables("Stock_J").Rows(C0).Item("TDate").ToString), "dd/MM/yyyy")
                    .Item(2, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("Note").ToString
                    .Item(3, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("SPayE").ToString
                    .Item(4, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("Type").ToString
                    .Item(5, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("Code2").ToString
                    .Item(6, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("Name2").ToString
                    .Item(7, C0).Value = DocumentStatus2(Val(DS.Tables("Stock_J").Rows(C0).Item("NumCode3").ToString))
                    .Item(8, C0).Tag = DS.Tables("Stock_J").Rows(C0).Item("UUID").ToString
                    .Item(8, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("Number").ToString
                    ' Column 9 is the four NumRec fields joined into one string with no separator.
                    .Item(9, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("NumRec2").ToString & DS.Tables("Stock_J").Rows(C0).Item("NumRec3").ToString & DS.Tables("Stock_J").Rows(C0).Item("NumRec4").ToString & DS.Tables("Stock_J").Rows(C0).Item("NumRec5").ToString
                    .Item(10, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("SolPay").ToString
                    .Item(11, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("NumCode3").ToString
                    .Item(12, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("NoInv").ToString
                    .Item(13, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("NumDoc").ToString
                Next
            Else
                ' Stock_J mode: rows keyed by the header UUID in NumInv, in stored NumCode order;
                ' column 8 is set to 0, so SS_Save treats every row as unsaved and rewrites them
                ' all.
                Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & UUID & "' Order By [NumCode]", "Stock_J", DS)
                For C0 = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount = .RowCount + 1
                    .Item(0, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("Payment").ToString
                    .Item(1, C0).Value = Format(CDate(DS.Tables("Stock_J").Rows(C0).Item("Date").ToString), "dd/MM/yyyy")
                    .Item(2, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("Note").ToString
                    .Item(3, C0).Value = ""
                    .Item(4, C0).Value = ""
                    .Item(5, C0).Value = ""
                    .Item(6, C0).Value = ""
                    .Item(7, C0).Value = DocumentStatus2(Val(DS.Tables("Stock_J").Rows(C0).Item("NumDoc").ToString))
                    .Item(8, C0).Tag = ""
                    .Item(8, C0).Value = 0
                    .Item(9, C0).Value = 0
                    .Item(10, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("CCode").ToString
                    .Item(11, C0).Value = DS.Tables("Stock_J").Rows(C0).Item("NumDoc").ToString
                    .Item(12, C0).Value = ""
                    .Item(13, C0).Value = ""
                Next
            End If
            ' The 50 blank rows are space for typing new instalments; saving skips them because
            ' their amount is zero.
            .RowCount = .RowCount + 50
            DS.Tables("Stock_J").Clear()
        End With
    End Sub
    ''' <summary>
    ''' Stores an edited value. For account columns 5 and 6 a non-empty value is looked up in ACC_A
    ''' by partial code or name with the SSP(0) filter appended; every other column gets the trimmed
    ''' text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If (Col = 5 Or Col = 6) And TextValue <> "" Then
                If Col = 5 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' Exactly one match fills both code and name; no match or several matches open the
                ' account picker seeded with the typed text.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' A matching account flagged NoName is refused with a warning and the cells
                    ' stay unchanged.
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        MsgBox(LMessage(125), vbExclamation, STitle)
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
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever floating editor is visible into the given cell, hides it and ends edit
    ''' mode.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 0 Then
                    ' The amount is stored through Val, so text such as 12.5x becomes 12.5; totals
                    ' are recomputed right away.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate1.Visible Then
                ' A date for which Check_For_Quarter returns True is replaced by today before it
                ' is stored.
                If Check_For_Quarter(TDate1.Value) Then
                    TDate1.Value = Now.Date
                End If
                .Item(Col, Row).Value = Format(TDate1.Value, "dd/MM/yyyy")
                TDate1.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Shows one floating editor over the current cell: 1 is the type combo, 2 the text box, 3 the
    ''' date picker. LastCol and LastRow record the target for PSetCellValue.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                ' GetCellDisplayRectangle is relative to the grid, so DG.Left and DG.Top are added
                ' to place the editor over the cell.
                Dim Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 4 Then ACombo1.MaxLength = 30
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = Rectangle.Left + DG.Left
                ACombo1.Top = Rectangle.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Text length limits per column: note 255, reference 15, account code 9, account
                ' name 50, any other column 12.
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
                Text1.Left = Rectangle.Left + DG.Left
                Text1.Top = Rectangle.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate1.Size = DG.CurrentCell.Size
                TDate1.Left = Rectangle.Left + DG.Left
                TDate1.Top = Rectangle.Top + DG.Top
                TDate1.BackColor = DG.CurrentCell.Style.BackColor
                TDate1.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate1.Visible = True
                TDate1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the account picker when Users_CheckL(1) allows it; the picker receives the search text
    ''' through the tCode and tName globals, and an OK or Yes result fills columns 5 and 6.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FrmP As New FrmALE01
            tCode = ttCode
            tName = ttName
            i = FrmP.ShowDialog(Me)
            If i = DialogResult.Yes Or i = DialogResult.OK Then
                ' With no inline editor open (the F4 and double-click paths pass Row 0), the
                ' chosen account goes to the current row instead.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                SomethingChanged()
                With FrmP.DG
                    ' The picker's column 1 is the account code and column 2 the name.
                    DG.Item(5, Row).Value = .Item(1, .CurrentRow.Index).Value
                    DG.Item(6, Row).Value = .Item(2, .CurrentRow.Index).Value
                End With
            End If
            FrmP.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Opens the right editor for a keystroke on the grid; Chr(0) stands for F2, and Enter and
    ''' Escape are ignored here.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' F2 keeps the cell's existing value in the editor; any other key starts a fresh
                ' value.
                If Asc(KeyCode) = 0 Then 'F2
                    If Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = InvDate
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
                    ' Moves the caret to the end of the copied text; the date picker is skipped.
                    If Col <> 1 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = InvDate
                        Else
                            TDate1.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "ACC_K", "Type")
                        Activation_Item(1)
                        ACombo1.Text = ""
                        ' The typed key is replayed into the emptied editor, so the first
                        ' character pressed on the grid starts the new value.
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
    ''' Loads the header and rows for UUID and resets the form to an unchanged state. It has to run
    ''' after UUID and CodeInv are set.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        SolNet.Text = ""
        SolPay.Text = ""
        Balance.Text = ""
        Soler.Text = ""
        CPay.Text = ""
        SNumInv = ""
        ' Other CodeInv values leave Doc_Rec and IsDoc unread.
        If CodeInv = 1 Then
            Read_Doc_Rec(0, Temp_Inv_Rec.DocNoInv, 0, Doc_Rec)
            IsDoc = Temp_Inv_Rec.Check(5)
        ElseIf CodeInv = 24 Then
            Read_Doc_Rec(0, Temp_Sum_Rec.DocNoInv, 0, Doc_Rec)
            IsDoc = Temp_Sum_Rec.Check(4)
        End If
        Code2.Text = Doc_Rec.Code1
        Total.Text = "0.00"
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            SolNet.Text = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            ' Balance is the net amount minus the paid amount, rounded to Users_Digits decimals.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
            CPay.Text = Val(DS.Tables("Stock_F").Rows(0).Item("CPay").ToString)
            SolM = CDbl(DS.Tables("Stock_F").Rows(0).Item("SolM").ToString)
            Code1 = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            Name1 = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            CCode = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            SMoney = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            tSolPay = CDbl(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            SNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            Customer = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            InvDate = CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString)
        End If
        DS.Clear()
        Ref()
        SumNumbers()
        ' Takes this grid's rows out of the paid figure, e.g. header SolPay 500 with a grid total
        ' of 200 gives tSolPay 300, and SolPay is shown again as 500.
        tSolPay = Math.Round(tSolPay - Val(Sum1.Text), Users_Digits)
        SolPay.Text = Math.Round(tSolPay + Val(Sum1.Text), Users_Digits)
        ' The flag is cleared only after Ref and SumNumbers, because filling the totals fires the
        ' TextChanged handlers that set it.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Writes one posting through Save_Accounts_To_Vouchers: Maden is the debit amount and Daen the
    ''' credit amount. Inv False is the row's own account and Inv True the invoice party side, which
    ''' also carries the invoice identifiers.
    ''' </summary>
    Private Sub Add_Rec(ByVal Maden As Double, ByVal Daen As Double, ByVal SCode As String, ByVal SName As String, ByVal SNumDoc As String, ByVal Inv As Boolean, ByVal Send As Boolean, ByVal tNumCode3 As Integer)
        On Error Resume Next
        Dim CCodet = ""
        Dim Customert = ""
        Dim ActionT = ""
        If Not Inv Then
            ' The customer is attached only when the account is the header party and Check(2) is
            ' set, or is the tColor account and Check(3) is set.
            If SCode = Code1 And Doc_Rec.Check(2) Then
                CCodet = CCode
                Customert = Customer
            ElseIf SCode = tColor And Doc_Rec.Check(3) Then
                CCodet = CCode
                Customert = Customer
            End If
            ' Status code 3 posts as a return document; every other code posts as a normal
            ' document.
            If tNumCode3 = 3 Then
                ActionT = "ReturnDoc"
            Else
                ActionT = "Document"
            End If
            Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, CCodet, Customert, gStr, SMoney, SolM, ActionT, "", 0, "", "", 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        Else
            ' On the invoice side the customer is attached only when Check(4) is set.
            If Doc_Rec.Check(4) Then
                CCodet = CCode
                Customert = Customer
            End If
            If tNumCode3 = 3 Then
                ActionT = "ReturnDoc"
            Else
                ActionT = "Document"
            End If
            Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, CCodet, Customert, gStr, SMoney, SolM, ActionT, NoInv, CodeInv, SNumInv, UUID, 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        End If
    End Sub
    ''' <summary>
    ''' Writes the grid back to the database. Voucher mode reverses and reposts each saved or
    ''' nonzero row and updates its ACC_D and ACC_K records; Stock_J mode replaces all of the
    ''' header's rows.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing step raises its error to S_Save, which reports it and leaves Ok False.
        On Error GoTo 0
        Dim i As Integer
        Dim Date1 As String
        Dim Send As Boolean = Doc_Rec.Check(0)
        Cursor = Cursors.WaitCursor
        ' The history entry uses code 144 for an invoice record and 145 for a summary record.
        If CodeInv = 1 Then
            History_Check(144, SNumInv, Temp_Inv_Rec.Shortcut2, Name1 & " - " & SolNet.Text & " " & SMoney)
        Else
            History_Check(145, SNumInv, Temp_Sum_Rec.Shortcut2, Name1 & " - " & SolNet.Text & " " & SMoney)
        End If
        Last_UUID_History = UUID
        ' The header gets the current instalment count in CPay and its SSendE is cleared.
        DataUpDate("Stock_F", "[SSendE] = '', [CPay] = " & Val(CPay.Text), " Where [UUID] = '" & UUID & "'", SNumInv, NoInv, 0, False)
        Dim tNumB, NumB1 As Integer
        Dim NumCode3 As Integer
        Dim SNumDoc As String
        Dim sCode6 As String
        If IsDoc Then
            With DG
                For i = 0 To .RowCount - 1
                    ' A row is processed when it has an amount or an existing record, so a saved
                    ' row whose amount was cleared is still reversed and rewritten with amount 0.
                    If Val(.Item(0, i).Value) <> 0 Or Val(.Item(8, i).Value) <> 0 Then
                        Close_History()
                        SNumDoc = ""
                        T_NumRec = CInt(Val(.Item(8, i).Value))
                        sCode6 = ""
                        TTUUID = .Item(8, i).Tag
                        Last_UUID_History = .Item(8, i).Tag
                        ' For a saved voucher, ACC_K is read again to keep its number, document
                        ' number, Send flag and status, and RemoveVouchersAccountsBalance takes
                        ' back its earlier postings before they are posted again below.
                        If T_NumRec <> 0 Then
                            Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & SqlText(TTUUID) & "'", "ACC_K", DS)
                            tNumB = CInt(DS.Tables("ACC_K").Rows(0).Item("NumB").ToString)
                            tTPay = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                            tNoInv = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                            SNumDoc = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                            Send = CBool(DS.Tables("ACC_K").Rows(0).Item("Send").ToString)
                            NumCode3 = CInt(DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString)
                            History_Check(49, SNumDoc, Doc_Rec.Shortcut1, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)
                            sCode6 = RemoveVouchersAccountsBalance(TTUUID, NumB1, "")
                        Else
                            ' A new voucher is made only for a nonzero amount: a number is
                            ' allocated, empty ACC_K and ACC_D records are created, and the row
                            ' receives its status text, shortcut and document number.
                            If Val(.Item(0, i).Value) <> 0 Then
                                Read_NumB_ACCK(0, Doc_Rec.Shortcut1, Doc_Rec.NumInv, Doc_Rec.SInvQty, tNumB, SNumDoc)
                                History_Check(48, SNumDoc, Doc_Rec.Shortcut2, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)
                                T_NumRec = Add_Empty_Rec(3, "ACC_K", 0, SNumDoc, Doc_Rec.Shortcut1, TTUUID)
                                Read_NumB_ACC_D(6, "", "", "", NumB1, 0, "")
                                tNumInv = Add_Empty_Rec(25, "ACC_D", 6, SNumDoc, Doc_Rec.Shortcut1, TTUUID)
                                NumCode3 = CInt(Val(.Item(11, i).Value))
                                Send = Doc_Rec.Check(0)
                                .Item(7, i).Value = DocumentStatus2(CInt(Val(.Item(11, i).Value)))
                                .Item(12, i).Value = Doc_Rec.Shortcut1
                                .Item(13, i).Value = SNumDoc
                            End If
                        End If
                        ' T_NumRec is nonzero here both for saved rows and for those just created,
                        ' and zero only when no record exists.
                        If T_NumRec <> 0 Then
                            ' An empty date defaults to the header date; the stored form uses
                            ' S_Date and the grid keeps dd/MM/yyyy.
                            If .Item(1, i).Value = "" Then
                                Date1 = Format(InvDate, S_Date)
                                .Item(1, i).Value = Format(CDate(Date1), "dd/MM/yyyy")
                            Else
                                Date1 = Format(CDate(.Item(1, i).Value), S_Date)
                            End If
                            ' An empty account defaults to the header's Code2 and Name2, which are
                            ' written into the row as well.
                            If .Item(5, i).Value = "" Then
                                tColor = Code2.Text
                                tMensure = Name2.Text
                                .Item(5, i).Value = tColor
                                .Item(6, i).Value = tMensure
                            Else
                                tColor = .Item(5, i).Value
                                tMensure = .Item(6, i).Value
                            End If
                            If .Item(3, i).Value = "" Then .Item(3, i).Value = SNumDoc
                            ' The description is type, a joining word and the reference when both
                            ' are set, else the document name and number; gStr adds the customer
                            ' when there is one, otherwise the header party.
                            If .Item(4, i).Value <> "" And .Item(3, i).Value <> "" Then
                                gStr1 = .Item(4, i).Value & " " & TAdditional12(34) & " " & .Item(3, i).Value
                            Else
                                gStr1 = Doc_Rec.Shortcut2 & " " & TAdditional12(34) & " " & SNumDoc
                            End If
                            If CCode = "" Then
                                gStr = gStr1 & " / " & Code1 & " " & Name1
                            Else
                                gStr = gStr1 & " / " & CCode & " " & Customer
                            End If
                            NumP = 1
                            ' Two equal postings, e.g. amount 250 debits 250 to the row's account
                            ' and credits 250 to Code1; the second uses gStr without the party
                            ' suffix.
                            Add_Rec(Val(.Item(0, i).Value), 0, tColor, tMensure, SNumDoc, False, Send, NumCode3)
                            gStr = gStr1
                            Add_Rec(0, Val(.Item(0, i).Value), Code1, Name1, SNumDoc, True, Send, NumCode3)
                            ' The ACC_D record stores the amount as both Maden and Daen, with the
                            ' header date and currency.
                            DataUpDate("ACC_D", "[NumRec] = '" & SqlText(SNumDoc.Trim) & "', [Date] = '" & Format(InvDate, S_Date) & "', [NumB] = " & NumB1 & ", [Code] = 6, [NoInv] = '" & SqlText(Doc_Rec.Shortcut1) & "', [NoInvE] = '" & SqlText(Doc_Rec.Shortcut2) & "', [NumInv] = " & T_NumRec & ", [SSendE] = '', [Maden] = " & Val(.Item(0, i).Value) & ", [Daen] = " & Val(.Item(0, i).Value) & ", [Money] = '" & SqlText(SMoney) & "', [SolM] = " & SolM & ", [NameD] = '" & SqlText(Users_PartName) & "', [Note] = '" & SqlText(.Item(2, i).Value) & "', " & "[Send] = " & Change_To_String(Send) & ", [UserName] = '" & SqlText(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(TTUUID) & "'", SNumDoc, Doc_Rec.Shortcut1, 0, False)
                            DataUpDate("ACC_K", "[NumDoc] = '" & SqlText(SNumDoc) & "', [NumB] = " & tNumB & ", [NumRec1] = '" & SqlText(TTUUID) & "', [Type] = '" & SqlText(.Item(4, i).Value) & "', " & "[NoInv] = '" & SqlText(Doc_Rec.Shortcut1) & "', " & "[NoInvE] = '" & SqlText(Doc_Rec.Shortcut2) & "', " & "[FDate] = '" & Format(InvDate, S_Date) & "', " & "[Amount] = " & Val(.Item(0, i).Value) & ", " & "[TDate] = '" & Date1 & "', [Money] = '" & SqlText(SMoney) & "', [SolM] = " & SolM & ", [Code1] = '" & SqlText(Code1) & "', [Name1] = '" & SqlText(Name1) & "', [Code2] = '" & SqlText(tColor) & "', [Name2] = '" & SqlText(tMensure) & "', " & "[NumCode3] = " & NumCode3 & ", [NCustomer] " & "= 0, [CCode] = '" & SqlText(CCode) & "', " & "[Customer] = '" & SqlText(Customer) & "', " & "[Note] = '" & SqlText(.Item(2, i).Value) & "', " & "[Part1] = " & Change_To_String(False) & ", " & "[Send] = " & Change_To_String(Send) & ", [SPay] = '" & SqlText(Users_PartName) & "', " & "[SPayE] = '" & SqlText(.Item(3, i).Value) & "', " & "[UserName] = '" & SqlText(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "', [SAmount] = '" & SqlText(SNumInv) & "'", " Where [UUID] = '" & SqlText(TTUUID) & "'", SNumDoc, Doc_Rec.Shortcut1, 0, False)
                            ' Writing the UUID and number back into the row makes a second save
                            ' update this record instead of creating another one.
                            .Item(8, i).Tag = TTUUID
                            .Item(8, i).Value = T_NumRec
                        End If
                        DS.Clear()
                    End If
                Next
            End With
        Else
            ' Stock_J mode deletes every row of the header and inserts the nonzero rows numbered
            ' from 1, e.g. amounts 100, 0 and 50 are stored as NumCode 1 and 2.
            DataDelete("Stock_J", " Where [NumInv] = '" & UUID & "'", SNumInv, NoInv, 0, False)
            NumP = 1
            With DG
                For i = 0 To .RowCount - 1
                    If Val(.Item(0, i).Value) <> 0 Then
                        If .Item(1, i).Value = "" Then
                            Date1 = Format(InvDate, S_Date)
                            .Item(1, i).Value = Format(CDate(Date1), "dd/MM/yyyy")
                        Else
                            Date1 = Format(CDate(.Item(1, i).Value), S_Date)
                        End If
                        ' Column 11 is stored as NumDoc and column 10 as CCode, both through Val.
                        DataInsert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", "'" & UUID & "', " & Val(.Item(11, i).Value) & ", " & NumP & ", '" & SqlText(Code1) & "', '" & Val(.Item(10, i).Value) & "', '" & Date1 & "', " & Val(.Item(0, i).Value) & ", '" & SqlText(.Item(2, i).Value) & "'", SNumInv, NoInv, CodeInv, False)
                        NumP = NumP + 1
                    End If
                Next
            End With
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs the whole save: it stops on a sync conflict, opens the connection, saves, and reloads
    ''' the grid so it shows the stored numbers and formats.
    ''' </summary>
    Private Sub S_Save()
        ' A runtime error, in SS_Save too, stops the save at SaveFailed: it is reported, Ok is False
        ' and the form stays unsaved and changed.
        On Error GoTo SaveFailed
        ' When Check_Sync returns True nothing is written and Ok is False, so Sub_Exit keeps the
        ' form open.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        ' When Code2 resolved to no account name, it falls back to the document's default account
        ' before the rows take their defaults from it.
        If Name2.Text = "" Then Code2.Text = Doc_Rec.Code1
        Open_Net()
        SumNumbers()
        SS_Save()
        IsSave = True
        ' The reload fires the change handlers, so IsChanged is cleared only after it.
        Ref()
        SumNumbers()
        IsChanged = False
        Majed()
        Close_Net()
        Exit Sub
SaveFailed:
        Ok = False : Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    ''' <summary>
    ''' Save is enabled only when something changed and NewEdit allows editing; the other buttons
    ''' follow user permissions.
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
    ''' Recomputes the totals from every grid row: Total and Sum1 sum column 0, Sum2 sums column 10,
    ''' Sum3 is Sum1 minus Sum2 (e.g. 300 and 120 give 180), and SolPay becomes tSolPay plus Sum1.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Total.Text = 0
        Sum2.Text = 0
        With DG
            If .RowCount > 0 Then
                For C1 = 0 To .RowCount - 1
                    Total.Text = Val(Total.Text) + Val(.Item(0, C1).Value)
                    Sum2.Text = Val(Sum2.Text) + Val(.Item(10, C1).Value)
                    ' Row headers show 1-based row numbers.
                    .Rows(C1).HeaderCell.Value = (C1 + 1).ToString
                Next
            End If
            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            Sum1.Text = Math.Round(Val(Total.Text), Users_Digits)
            Sum2.Text = Math.Round(Val(Sum2.Text), Users_Digits)
            Sum3.Text = Math.Round(Val(Sum1.Text) - Val(Sum2.Text), Users_Digits)
            SolPay.Text = Math.Round(tSolPay + Val(Sum1.Text), Users_Digits)
        End With
    End Sub
    ''' <summary>
    ''' Copies this record's data into the local Report.mdb and prints report 313 from it. Errors
    ''' are skipped, so a failed step still lets the later steps run.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim RecSet As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' The report tables are emptied first, so the report shows only this record.
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From ACC_B")
        dbTemp.Execute("Delete * From ACC_K")
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From Stock_F")
        dbTemp.Execute("Delete * From Stock_J")
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(SMoney) & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, RecSet, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, RecSet, 0)
        End If
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code1) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, RecSet, "Select * From [ACC_A]")
            Add_To_Other_File("ACC_A", 0, DS, RecSet, 0)
        End If
        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Open_Rec(dbTemp, RecSet, "Select * From [ACC_B]")
            Add_To_Other_File("ACC_B", 0, DS, RecSet, 0)
        End If
        Read_To_DataSet("SELECT * FROM Stock_F Where UUID = '" & UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Open_Rec(dbTemp, RecSet, "Select * From [Stock_F]")
            Add_To_Other_File("Stock_F", 0, DS, RecSet, 0)
        End If
        ' Voucher mode copies each linked ACC_K record; Stock_J mode copies the schedule rows.
        If IsDoc Then
            Read_To_DataSet("SELECT ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & UUID & "'", "Stock", DS)
            Open_Rec(dbTemp, RecSet, "Select * From [ACC_K]")
            For C0 As Integer = 0 To DS.Tables("Stock").Rows.Count - 1
                Read_To_DataSet("Select * FROM ACC_K Where [UUID] = '" & SqlText(DS.Tables("Stock").Rows(C0).Item("UUID").ToString) & "'", "ACC_K", DS)
                Add_To_Other_File("ACC_K", 0, DS, RecSet, 0)
            Next
        Else
            Read_To_DataSet("Select * FROM Stock_J Where NumInv = '" & UUID & "'", "Stock_J", DS)
            Open_Rec(dbTemp, RecSet, "Select * From [Stock_J]")
            For C0 As Integer = 0 To DS.Tables("Stock_J").Rows.Count - 1
                Add_To_Other_File("Stock_J", C0, DS, RecSet, 0)
            Next
        End If
        RecSet.Close()
        dbTemp.Close()
        DS.Clear()
        ' The filled report database is read back into DataReportSet, one table per adapter,
        ' before printing.
        ReportCon.Open()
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
        ReportCon.Close()
        ClassReportE.Print_Crystal(DataReportSet, 313, False)
        DataReportSet.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' After confirmation, drops unsaved rows and adds blank instalment rows up to the count in
    ''' CPay.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        If MsgBox(LMessage(24), vbQuestion + vbYesNo, STitle) = vbYes Then
            Dim Temp = Val(Sum1.Text)
            DG_Size()
            i = 0
            With DG
                ' Removing at i without advancing leaves i on the row that moved up; the loop runs
                ' once per original row, so every row is checked.
                For C1 = 0 To .RowCount - 1
                    If Val(.Item(8, i).Value) = 0 Then
                        .Rows.RemoveAt(i)
                    Else
                        i = i + 1
                    End If
                Next
                SumNumbers()
                i = .RowCount
                Dim Sum As Double = 0
                ' The amount of the removed rows goes back into Soler, e.g. Sum1 400 before and
                ' 150 after with Soler 0 gives Soler 250.
                Soler.Text = Val(Soler.Text) + Temp - Val(Sum1.Text)
                ' Rows are added until the count reaches CPay, e.g. CPay 3 with one saved row adds
                ' rows 2 and 3.
                For C2 As Integer = i To Val(CPay.Text) - 1
                    .RowCount = .RowCount + 1
                    ' Only a single instalment is prefilled, with the whole Soler amount; with
                    ' more instalments the amounts stay empty.
                    If Val(CPay.Text) = 1 Then
                        .Item(0, C2).Value = Soler.Text
                    End If
                    .Item(1, C2).Value = Format(InvDate, "dd/MM/yyyy")
                    .Item(2, C2).Value = ""
                    .Item(3, C2).Value = ""
                    .Item(4, C2).Value = ""
                    .Item(5, C2).Value = ""
                    .Item(6, C2).Value = ""
                    .Item(7, C2).Value = ""
                    .Item(8, C2).Value = ""
                    .Item(9, C2).Value = ""
                    .Item(10, C2).Value = ""
                    ' New rows take status code 4.
                    .Item(11, C2).Value = 4
                    Sum += Val(.Item(0, C2).Value)
                    If IsDoc Then
                        ' In voucher mode the reference reads count/position-invoice number, e.g.
                        ' 3/2- followed by SNumInv for the second of three.
                        .Item(3, C2).Value = CPay.Text & "/" & C2 + 1 & "-" & SNumInv
                        .Item(4, C2).Value = TAdditional12(43)
                        .Item(5, C2).Value = Code2.Text
                        .Item(6, C2).Value = Name2.Text
                    End If
                Next
                .RowCount = .RowCount + 50
                SumNumbers()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Closes the form, first asking to save when there are unsaved edits and Users_Check(3) is
    ''' set. Cancel keeps the form open, No closes without saving, and Yes closes only if the save
    ''' succeeds.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), vbQuestion Or vbYesNoCancel, STitle)
            If Answer = vbCancel Then
                Exit Sub
            End If
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' SExit is reset so Sub_Exit decides again whether the close goes ahead.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub
    ''' <summary>
    ''' F10 saves only while Save is enabled; F12 acts as the exit button.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Takes the record to show from the T_UUID, tNoInv and tCodeInv globals, which must be set
    ''' before the form loads, then fills it.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAdditional(12)
        C_Labels()
        UUID = T_UUID
        NoInv = tNoInv
        CodeInv = tCodeInv
        Fill_Card()
        ' Change handlers are attached only after Fill_Card, so loading the record does not mark
        ' the form changed.
        For Each C In GetAllControls(Me.Controls)
            If TypeOf C Is TextBox Then
                AddHandler CType(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is ComboBox Then
                AddHandler CType(C, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(C, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(C, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf C Is DateTimePicker Then
                AddHandler CType(C, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            If C.AccessibleName = "K" Then
                AddHandler C.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    ''' <summary>
    ''' A close that does not come through Sub_Exit runs it first and is cancelled unless it set
    ''' SExit.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
    End Sub
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    ''' <summary>
    ''' Accepts a new Soler only while SolNet minus SolPay minus Soler stays at zero or above, e.g.
    ''' 1000 - 600 - 500 is -100, so the last accepted value comes back. An instalment count of 0
    ''' becomes 1.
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
    ''' Looks up the name of the default account and clears it when the code is empty or matches no
    ''' account usable by name.
    ''' </summary>
    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            Dim DS1 = New DataSet
            ' DatabaseType 1 compares NoName with a boolean literal; other databases compare it
            ' with the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", DS1)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", DS1)
            End If
            If DS1.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS1.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name2.Text = ""
            End If
            DS1.Clear()
        Else
            Name2.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the next control; F4 opens the account picker, when allowed, and puts the
    ''' chosen code into Code2, which then fills Name2.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmP As New FrmALE01
            tCode = Code2.Text
            tName = Name2.Text
            i = FrmP.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                Code2.Text = FrmP.DG.Item(1, FrmP.DG.CurrentRow.Index).Value
            End If
            FrmP.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Enter commits and moves to the cell CCell gives; a result of -1 moves to the next row
    ''' instead. Escape drops the edit.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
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
            ' Up and Down commit the value, then pass the arrow key on to the grid.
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
    ''' Same commit and cancel handling as the text editor, but the arrow keys stay with the combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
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
    ''' Same commit and cancel handling for the date editor.
    ''' </summary>
    Private Sub TDate1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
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
    ''' Grid keys: F2 edits, F3 copies from the row above, F4 opens the account picker or an editor,
    ''' F8 deletes an unsaved row, and Enter moves to the next cell.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 Then
                    Activation_FrmAL01(.Item(5, .CurrentRow.Index).Value, "", 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 Then
                    Activation_FrmAL01("", .Item(6, .CurrentRow.Index).Value, 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 Then
                    Read_Text(ACombo1, "ACC_K", "Type")
                    Activation_Item(1)
                    ACombo1.Text = .Item(4, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    Activation_Item(3)
                    If .Item(1, .CurrentRow.Index).Value = "" Then
                        TDate1.Value = InvDate
                    Else
                        TDate1.Value = CDate(.Item(1, .CurrentRow.Index).Value)
                    End If
                ElseIf e.KeyCode = Keys.F8 And Val(DG.Item(8, DG.CurrentRow.Index).Value) = 0 Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                    SumNumbers()
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.Enter Then
                    ' The grid's own Enter move is suppressed so the move follows CCell.
                    e.SuppressKeyPress = True
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' A double-click opens the account picker on columns 5 and 6, the type combo on 4 and the date
    ''' picker on 1.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL01(.Item(5, .CurrentRow.Index).Value, "", 0)
            ElseIf .CurrentCell.ColumnIndex = 6 Then
                Activation_FrmAL01("", .Item(6, .CurrentRow.Index).Value, 0)
            ElseIf .CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "ACC_K", "Type")
                Activation_Item(1)
                ACombo1.Text = .Item(4, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If .Item(1, .CurrentRow.Index).Value = "" Then
                    TDate1.Value = InvDate
                Else
                    TDate1.Value = CDate(.Item(1, .CurrentRow.Index).Value)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Clicking elsewhere while an editor is open commits it to its original cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Any typed character opens an editor on the current cell through pEditGrid.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DG.KeyPress
        With DG
            If .RowCount > 0 Then pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
        End With
    End Sub
    ''' <summary>
    ''' Sets the alternating row colours on every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right click selects the cell under the mouse; on a row with an account it shows the popup
    ''' menu and sets T_UUID and tCode for the account forms opened from it.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        With DG
            If .RowCount = 0 Then Exit Sub
            Dim Hit As DataGridView.HitTestInfo = .HitTest(e.X, e.Y)
            If e.Button = Windows.Forms.MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then .CurrentCell = .Item(Hit.ColumnIndex, Hit.RowIndex)
            ' Rows without an account code get no menu.
            If .Item(5, .CurrentRow.Index).Value = "" Then Exit Sub
            If e.Button = Windows.Forms.MouseButtons.Right Then
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(5, .CurrentRow.Index).Value) & "'", "ACC_A", DS)
                T_UUID = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                DS.Clear()
                tCode = .Item(5, .CurrentRow.Index).Value
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the account card form with slot 0 of the shared settings reset; Users_Check(10)
    ''' chooses modeless or modal display.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmP As New FrmANE01
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False
        If Users_Check(10) Then
            FrmP.Show(Me)
        Else
            FrmP.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens the account movement form, modeless or modal by the same Users_Check(10) setting.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveAC.Click
        Dim FrmP As New FrmAAE11
        If Users_Check(10) Then
            FrmP.Show(Me)
        Else
            FrmP.ShowDialog(Me)
        End If
    End Sub
End Class
