' Edits the installment schedule of one stock invoice, whose key arrives in T_UUID, and saves it
' back. Fill_Card reads the header from Stock_F and calls Ref to load the rows into DG. In
' document mode (IsDoc) the rows are ACC_K vouchers linked through ACC_D_E; otherwise they are
' Stock_J rows. Users edit cells through overlay editors (Text1, ACombo1, TDate1) that
' Activation_Item places over a cell and PSetCellValue commits, or regenerate the schedule with
' CmdRef. S_Save writes Stock_F and the rows, then reloads. The shared DataSet DS is reused by
' most methods and cleared after each read.
Imports System.Data.OleDb
Public Class FrmSMA09

    ''' <summary>
    ''' True once the form may close; Me_FormClosing cancels every close while this is False.
    ''' </summary>
    Private SExit As Boolean
    ''' <summary>
    ''' Shared scratch DataSet used by most methods; each reader clears it after use, so tables
    ''' never carry rows from one call into the next.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Filled by Read_Doc_Rec in Fill_Card; its Check flags, Shortcut1/Shortcut2, Code1 and
    ''' numbering fields drive how SS_Save and Add_Rec build vouchers.
    ''' </summary>
    Private Doc_Rec As Doc_Recs

    ''' <summary>
    ''' Sub_Exit sets this True before an optional save; S_Save sets it False when Check_Sync blocks
    ''' saving, and that keeps the form open.
    ''' </summary>
    Private Ok As Boolean

    ''' <summary>
    ''' Set True after every completed save.
    ''' </summary>
    Public IsSave As Boolean
    ''' <summary>
    ''' Gates CmdSave and CmdRef in Majed, so a False value makes the form effectively read-only.
    ''' </summary>
    Public NewEdit As Boolean

    ''' <summary>
    ''' Chosen in Fill_Card from a Doc_Rec-style Check flag; selects ACC_K/ACC_D voucher rows (True)
    ''' or plain Stock_J rows (False) in Ref, SS_Save, DG_Size and CmdPrint.
    ''' </summary>
    Private IsDoc As Boolean

    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open over LastCol/LastRow; a grid click then commits that
    ''' editor first, and Activation_FrmAL01 keeps the passed row instead of the current one.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    Private SolM As Double
    ''' <summary>
    ''' Paid amount from Stock_F minus the grid total, so SumNumbers can show SolPay as tSolPay plus
    ''' the live grid total.
    ''' </summary>
    Private tSolPay As Double
    ''' <summary>
    ''' Last Soler value accepted by Soler_TextChanged; restored when a new value would make the
    ''' balance negative.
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
    ''' Class-level counter reused for dialog results, CCell results and the row index in CmdRef, so
    ''' any of these overwrites the others.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' 1 selects Temp_Inv_Rec and 24 selects Temp_Sum_Rec in Fill_Card; it is also passed on to
    ''' Stock_J inserts and invoice-side vouchers.
    ''' </summary>
    Private CodeInv As Integer
    ''' <summary>
    ''' Column and row of the cell under the open overlay editor, recorded by Activation_Item and
    ''' used by PSetCellValue when committing.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer

    ''' <summary>
    ''' Invoice date from Stock_F, used as the voucher date and as FDate/Date on saved records.
    ''' </summary>
    Public InvDate As Date

    ''' <summary>
    ''' Doubles single quotes so free text can sit inside a quoted SQL literal; appending "" turns
    ''' Nothing into an empty string. Example: it's becomes it''s.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return CStr(Value & "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Applies captions from TAdditional12 and LCommand. The two Pay items are added in a fixed
    ''' order because CmdRef treats index 0 as weekly steps and index 1 as monthly steps.
    ''' </summary>
    Private Sub C_Labels()
        Pay.Items.Clear()
        Pay.Items.Add(TAdditional12(21))
        Pay.Items.Add(TAdditional12(22))

        Text = TAdditional12(10) & " ..."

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
    ''' Column layout: 0 amount, 1 date, 2 note, 3 reference, 4 type, 5 account code, 6 account
    ''' name, 7 status text, 8 saved record number with the ACC_K UUID in its Tag, 9 joined NumRec
    ''' fields, 10 SolPay or CCode, 11 status code, 12 NoInv, 13 NumDoc. On Error Resume Next lets a
    ''' missing column be skipped silently.
    ''' </summary>
    Private Sub DG_Size()

        On Error Resume Next

        With DG
            For i As Integer = 0 To 7
                .Columns(i).HeaderText = TAdditional12(25 + i)
            Next
            .Columns(10).HeaderText = TAdditional12(33)
            .Columns(0).Width = 70
            .Columns(1).Width = 90

            ' Document mode shows reference, type and account columns; Stock_J mode hides them and
            ' shows column 10 instead.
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
            ' Column 8 stays hidden in both modes because it only marks whether a row already has
            ' a stored record.
            .Columns(8).Visible = False

            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With

    End Sub

    ''' <summary>
    ''' Reloads DG from the database for UUID, replacing every row, then adds spare rows for entry.
    ''' </summary>
    Private Sub Ref()

        On Error Resume Next

        With DG
            Dim i As Integer
            Dim j As Integer

            ' Always removes index 0 because rows shift up after each removal; the count is taken
            ' once before the loop.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            DG_Size()

            If IsDoc Then
                ' Picks ACC_K rows whose UUID appears in an ACC_D_E row of Type 0 whose NumDoc is
                ' this invoice UUID, ordered by date then number.
                Call Read_To_DataSet("SELECT ACC_K.Amount, ACC_K.TDate, ACC_K.Note, ACC_K.SPayE, ACC_K.Type, ACC_K.Code2, ACC_K.Name2, ACC_K.NumCode3, ACC_K.Number, ACC_K.NumRec2, ACC_K.NumRec3, ACC_K.NumRec4, ACC_K.NumRec5, ACC_K.SolPay, ACC_K.NoInv, ACC_K.NumDoc, ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & UUID & "' Order By ACC_K.TDate, ACC_K.Number", "Stock_J", DS)

                For j = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount += 1

                    .Item(0, j).Value = Val(DS.Tables("Stock_J").Rows(j)("Amount").ToString)
                    ' Dates are stored in the cell as yyyy/MM/dd text and parsed back with CDate
                    ' when edited or saved.
                    .Item(1, j).Value = Format(CDate(DS.Tables("Stock_J").Rows(j)("TDate").ToString), "yyyy/MM/dd")
                    .Item(2, j).Value = DS.Tables("Stock_J").Rows(j)("Note").ToString

                    .Item(3, j).Value = DS.Tables("Stock_J").Rows(j)("SPayE").ToString
                    .Item(4, j).Value = DS.Tables("Stock_J").Rows(j)("Type").ToString
                    .Item(5, j).Value = DS.Tables("Stock_J").Rows(j)("Code2").ToString
                    .Item(6, j).Value = DS.Tables("Stock_J").Rows(j)("Name2").ToString

                    ' The status code NumCode3 is shown as text here and kept raw in column 11 for
                    ' saving.
                    .Item(7, j).Value = DocumentStatus1(Val(DS.Tables("Stock_J").Rows(j)("NumCode3").ToString))
                    ' A nonzero Number marks the row as saved; SS_Save updates such rows, F8
                    ' refuses to delete them and CmdRef keeps them.
                    .Item(8, j).Tag = DS.Tables("Stock_J").Rows(j)("UUID").ToString
                    .Item(8, j).Value = DS.Tables("Stock_J").Rows(j)("Number").ToString

                    .Item(9, j).Value = DS.Tables("Stock_J").Rows(j)("NumRec2").ToString & DS.Tables("Stock_J").Rows(j)("NumRec3").ToString & DS.Tables("Stock_J").Rows(j)("NumRec4").ToString & DS.Tables("Stock_J").Rows(j)("NumRec5").ToString
                    .Item(10, j).Value = DS.Tables("Stock_J").Rows(j)("SolPay").ToString

                    .Item(11, j).Value = DS.Tables("Stock_J").Rows(j)("NumCode3").ToString
                    .Item(12, j).Value = DS.Tables("Stock_J").Rows(j)("NoInv").ToString
                    .Item(13, j).Value = DS.Tables("Stock_J").Rows(j)("NumDoc").ToString
                Next
            Else
                ' Stock_J rows belong to the invoice through NumInv and come back in the NumCode
                ' order that SS_Save writes.
                Call Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & UUID & "' Order By [NumCode]", "Stock_J", DS)

                For j = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    .RowCount += 1

                    .Item(0, j).Value = DS.Tables("Stock_J").Rows(j)("Payment").ToString
                    .Item(1, j).Value = Format(CDate(DS.Tables("Stock_J").Rows(j)("Date").ToString), "yyyy/MM/dd")
                    .Item(2, j).Value = DS.Tables("Stock_J").Rows(j)("Note").ToString

                    ' Document-only columns are blanked, and column 8 is 0 so every Stock_J row
                    ' counts as unsaved.
                    .Item(3, j).Value = ""
                    .Item(4, j).Value = ""
                    .Item(5, j).Value = ""
                    .Item(6, j).Value = ""
                    .Item(7, j).Value = DocumentStatus1(Val(DS.Tables("Stock_J").Rows(j)("NumDoc").ToString))

                    .Item(8, j).Tag = ""
                    .Item(8, j).Value = 0
                    .Item(9, j).Value = 0

                    .Item(10, j).Value = DS.Tables("Stock_J").Rows(j)("CCode").ToString

                    .Item(11, j).Value = DS.Tables("Stock_J").Rows(j)("NumDoc").ToString
                    .Item(12, j).Value = ""
                    .Item(13, j).Value = ""
                Next
            End If

            ' Fifty empty rows give room for new installments; SS_Save skips them because their
            ' amount is 0.
            .RowCount += 50

            DS.Tables("Stock_J").Clear()
        End With

    End Sub

    ''' <summary>
    ''' Commits overlay text to a cell. For account columns 5 and 6 with non-empty text it searches
    ''' ACC_A by partial code or name, plus the SSP(0) condition; exactly one match fills both
    ''' columns unless its NoName flag is set, which only shows a warning. Zero or several matches
    ''' open the FrmALA01 picker prefilled with the text. Empty text or other columns store the
    ''' trimmed text directly.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)

        On Error Resume Next

        With DG
            If (Col = 5 Or Col = 6) And TextValue <> "" Then
                If Col = 5 Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText(TextValue) & "%'" & SSP(0), "ACC_A", DS)
                End If

                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        MsgBox(LMessage(125), vbExclamation + vbOKOnly, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    If Col = 5 Then
                        ' DS is cleared before the picker opens so its ACC_A table is not left
                        ' holding the search result.
                        DS.Clear()
                        Call Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Call Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With

    End Sub

    ''' <summary>
    ''' Commits whichever overlay editor is visible into Col/Row and hides it. An amount in column 0
    ''' is stored as a number and the totals are recomputed at once. A date for which
    ''' Check_For_Quarter returns True is replaced by today before being stored.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)

        On Error Resume Next

        With DG
            If Text1.Visible Then
                If Col = 0 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call SumNumbers()
                Else
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If TDate1.Visible Then
                    If Check_For_Quarter(TDate1.Value) Then
                        TDate1.Value = Now.Date
                    End If
                    .Item(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd")
                    TDate1.Visible = False
                Else
                    If ACombo1.Visible Then
                        Call Check_Wafa(ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                End If
            End If
            ' Reset last so a later grid click does not commit again.
            bDoNotEdit = False
        End With

    End Sub

    ''' <summary>
    ''' Opens an overlay editor over the current cell: A = 1 combo, 2 text box, 3 date picker. It
    ''' records LastRow/LastCol, sets bDoNotEdit and copies the cell's size and colours.
    ''' </summary>
    Private Sub Activation_Item(A As Byte)
        On Error Resume Next
        With DG
            bDoNotEdit = True

            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
            If A = 1 Then
                Dim Wo As DataGridViewCell = DG.CurrentCell
                Dim Wo1 As Rectangle = DG.GetCellDisplayRectangle(Wo.ColumnIndex, Wo.RowIndex, True)
                If LastCol = 4 Then
                    ACombo1.MaxLength = 30
                End If
                ACombo1.Size = .CurrentCell.Size
                ' Left is mirrored across the grid width, as for a right-to-left layout. Example:
                ' grid width 800, cell left 100 and width 90 give 800 - 90 - 100 = 610 plus the
                ' grid's Left.
                ACombo1.Left = .Width - Wo1.Width - Wo1.Left + .Left
                ACombo1.Top = Wo1.Top + .Top
                ACombo1.BackColor = .CurrentCell.Style.BackColor
                ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            Else
                If A = 2 Then
                    Dim Wo As DataGridViewCell = DG.CurrentCell
                    Dim Wo1 As Rectangle = DG.GetCellDisplayRectangle(Wo.ColumnIndex, Wo.RowIndex, True)
                    ' Length limits per column: note 255, reference 15, account code 9, account
                    ' name 50, every other column 12.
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
                    Text1.Size = .CurrentCell.Size
                    Text1.Left = .Width - Wo1.Width - Wo1.Left + .Left
                    Text1.Top = Wo1.Top + .Top
                    Text1.BackColor = .CurrentCell.Style.BackColor
                    Text1.ForeColor = .CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                ElseIf A = 3 Then
                    Dim Wo As DataGridViewCell = DG.CurrentCell
                    Dim Wo1 As Rectangle = DG.GetCellDisplayRectangle(Wo.ColumnIndex, Wo.RowIndex, True)
                    TDate1.Size = .CurrentCell.Size
                    TDate1.Left = .Width - Wo1.Width - Wo1.Left + .Left
                    TDate1.Top = Wo1.Top + .Top
                    TDate1.BackColor = .CurrentCell.Style.BackColor
                    TDate1.ForeColor = .CurrentCell.Style.ForeColor
                    TDate1.Visible = True
                    TDate1.Focus()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens the FrmALA01 account picker when Users_CheckL(1) allows it, passing the search through
    ''' the shared tCode/tName. On Yes or OK it copies the picker's current-row columns 1 and 2 into
    ''' grid columns 5 and 6 and marks the form changed.
    ''' </summary>
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim F As New FrmALA01

            tCode = ttCode
            tName = ttName

            i = F.ShowDialog(Me)

            If i = vbYes Or i = vbOK Then
                With F.DG
                    ' Unless an editor's text is being committed to Row, the chosen account goes
                    ' to the current grid row.
                    If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                    SomethingChanged()
                    DG.Item(5, Row).Value = .Item(1, .CurrentRow.Index).Value
                    DG.Item(6, Row).Value = .Item(2, .CurrentRow.Index).Value
                End With
            End If
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens the right overlay editor for a key. Enter and Escape are ignored here because
    ''' DG_KeyDown handles navigation. Columns 7 and 10 never open an editor.
    ''' </summary>
    Private Sub pEditGrid(KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next

        With DG
            If Not Asc(KeyCode) = Keys.Enter And Not Asc(KeyCode) = Keys.Escape Then
                ' Chr(0) is F2 from DG_KeyDown. F2 opens the editor with the cell's current value and moves to
                ' the end.
                If Asc(KeyCode) = 0 Then

                    ' An empty date cell starts from the first-payment date FPay.
                    If Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = FPay.Value
                        Else
                            TDate1.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 4 Then
                        ' The combo is refilled from ACC_K Type values on each opening.
                        Call Read_Text(ACombo1, "ACC_K", "Type")
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col <> 7 And Col <> 10 Then
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' Puts the caret after the existing text; skipped for the date picker.
                    If Col <> 1 Then SendKeys.Send("{End}")
                Else
                    ' A typed key opens an empty editor, and SendKeys replays the key so the first
                    ' keystroke lands in it; the date picker opens without the key.
                    If Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate1.Value = FPay.Value
                        Else
                            TDate1.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 4 Then
                        Call Read_Text(ACombo1, "ACC_K", "Type")
                        Activation_Item(1)
                        ACombo1.Text = ""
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
    ''' Loads the form for the invoice: it resets the fields, reads the document settings for
    ''' CodeInv, reads the Stock_F header, loads the rows and derives the totals. For a CodeInv
    ''' other than 1 or 24, Doc_Rec and IsDoc keep their earlier values.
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

        Dim By As Integer

        If CodeInv = 1 Then
            By = 0
            Call Read_Doc_Rec(0, Temp_Inv_Rec.DocNoInv, By, Doc_Rec)
            IsDoc = Temp_Inv_Rec.Check(5)
        ElseIf CodeInv = 24 Then
            By = 0
            Call Read_Doc_Rec(0, Temp_Sum_Rec.DocNoInv, By, Doc_Rec)
            IsDoc = Temp_Sum_Rec.Check(4)
        End If

        Code2.Text = Doc_Rec.Code1
        Total.Text = "0.00"

        ' When no Stock_F row exists, the reset values above remain and only the grid is loaded.
        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            SolNet.Text = DS.Tables("Stock_F").Rows(0)("SolNet").ToString()
            SolPay.Text = DS.Tables("Stock_F").Rows(0)("SolPay").ToString()
            ' Remaining balance = SolNet - SolPay, rounded to Users_Digits; e.g. 1000 - 400 = 600.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
            Pay.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0)("Pay").ToString())
            CPay.Text = Val(DS.Tables("Stock_F").Rows(0)("CPay").ToString())
            Payment.Text = DS.Tables("Stock_F").Rows(0)("Payment").ToString()
            FPay.Value = CDate(DS.Tables("Stock_F").Rows(0)("FPay").ToString())

            SolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString()
            Code1 = DS.Tables("Stock_F").Rows(0)("Code").ToString()
            Name1 = DS.Tables("Stock_F").Rows(0)("Name").ToString()
            CCode = DS.Tables("Stock_F").Rows(0)("CCode").ToString()
            SMoney = DS.Tables("Stock_F").Rows(0)("Money").ToString()
            tSolPay = DS.Tables("Stock_F").Rows(0)("SolPay").ToString()
            SNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString()
            Customer = DS.Tables("Stock_F").Rows(0)("Customer").ToString()
            InvDate = CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString())
        End If

        DS.Clear()

        Call Ref()
        Call SumNumbers()

        ' Removes the grid total from the stored paid amount so SumNumbers can add the live total
        ' back. Example: stored SolPay 500 with rows totalling 200 gives tSolPay 300 and SolPay
        ' still shows 500.
        tSolPay = Math.Round(tSolPay - Val(Sum1.Text), Users_Digits)
        SolPay.Text = Math.Round(tSolPay + Val(Sum1.Text), Users_Digits)
        ' Loading must not count as an edit, so Save stays disabled until the user changes
        ' something.
        IsChanged = False
        Call Majed()
    End Sub

    ''' <summary>
    ''' Writes one voucher line through Save_Accounts_To_Vouchers using the shared gStr as text and
    ''' TTUUID as link. Inv False is the grid account's line, and Inv True is the invoice account's
    ''' line with the invoice keys (NoInv, CodeInv, SNumInv, UUID).
    ''' </summary>
    Private Sub Add_Rec(ByVal Maden As Double, ByVal Daen As Double, ByVal SCode As String, ByVal SName As String, ByVal SNumDoc As String, ByVal Inv As Boolean, ByVal Send As Boolean, tNumCode3 As Integer)

        On Error Resume Next

        Dim tCCode As String = ""
        Dim tCustomer As String = ""
        Dim NumDoc As String = ""

        If Not Inv Then
            ' Customer data goes on the line only when its account is the invoice account with
            ' Check(2) set, or the row account tColor with Check(3) set.
            If SCode = Code1 And Doc_Rec.Check(2) Then
                tCCode = CCode
                tCustomer = Customer
            ElseIf SCode = tColor And Doc_Rec.Check(3) Then
                tCCode = CCode
                tCustomer = Customer
            End If
            ' A status code of 3 labels the voucher "ReturnDoc"; any other code gives "Document".
            If tNumCode3 = 3 Then
                NumDoc = "ReturnDoc"
            Else
                NumDoc = "Document"
            End If
            Call Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, tCCode, tCustomer, gStr, SMoney, SolM, NumDoc, "", 0, "", "", 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        Else
            If Doc_Rec.Check(4) Then
                tCCode = CCode
                tCustomer = Customer
            End If
            If tNumCode3 = 3 Then
                NumDoc = "ReturnDoc"
            Else
                NumDoc = "Document"
            End If
            Call Save_Accounts_To_Vouchers(Maden, Daen, SCode, SName, tCCode, tCustomer, gStr, SMoney, SolM, NumDoc, NoInv, CodeInv, SNumInv, UUID, 0, InvDate, TTUUID, SNumDoc, Doc_Rec.Shortcut1, SMoney, SolM, Send, "", 0, "", 6)
        End If

    End Sub

    ''' <summary>
    ''' Saves the payment terms to Stock_F and then the rows. Document mode creates or updates one
    ''' ACC_K/ACC_D pair per row with two voucher lines; Stock_J mode deletes and reinserts every
    ''' row.
    ''' </summary>
    Private Sub SS_Save()

        On Error Resume Next

        Dim Str1 As String
        Dim Num1 As Integer
        Dim Num2 As Integer
        Dim NumDoc As String
        Dim tNumCode3 As Integer

        ' Default send flag for new rows; saved rows take theirs from their stored record.
        Dim Send As Boolean = Doc_Rec.Check(0)

        Me.Cursor = Cursors.WaitCursor

        If CodeInv = 1 Then
            Call History_Check(142, SNumInv, Temp_Inv_Rec.Shortcut1, Name1 & " - " & SolNet.Text & " " & SMoney)
        Else
            Call History_Check(143, SNumInv, Temp_Sum_Rec.Shortcut1, Name1 & " - " & SolNet.Text & " " & SMoney)
        End If
        ' History entries use the invoice UUID until a row's own UUID replaces it below.
        Last_UUID_History = UUID

        Call DataUpDate("Stock_F", "[SSendE] = '', [Pay] = '" & Pay.SelectedIndex & "', [CPay] = " & Val(CPay.Text) & ", [Payment] = " & Val(Payment.Text) & ", [FPay] = '" & Format(FPay.Value, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SNumInv, NoInv, 0, False)

        With DG
            If IsDoc Then
                For i As Integer = 0 To .RowCount - 1
                    ' A row is handled if it has an amount or a stored record; a saved row whose
                    ' amount is now 0 is rewritten with amount 0, not deleted.
                    If Val(.Item(0, i).Value) <> 0 Or Val(.Item(8, i).Value) <> 0 Then
                        Call Close_History()

                        NumDoc = ""
                        T_NumRec = Val(.Item(8, i).Value)
                        Str1 = ""
                        TTUUID = .Item(8, i).Tag
                        Last_UUID_History = .Item(8, i).Tag

                        ' A saved row reloads its ACC_K record for numbering, status and send
                        ' flag, then has its previous voucher balances removed before they are
                        ' written again.
                        If T_NumRec <> 0 Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_K] Where UUID = '" & TTUUID & "'", "ACC_K", DS)
                            Num1 = DS.Tables("ACC_K").Rows(0)("NumB").ToString()
                            tTPay = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString()
                            tNoInv = DS.Tables("ACC_K").Rows(0)("NoInv").ToString()
                            NumDoc = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString()
                            Send = DS.Tables("ACC_K").Rows(0)("Send").ToString()
                            tNumCode3 = DS.Tables("ACC_K").Rows(0)("NumCode3").ToString()
                            Call History_Check(49, NumDoc, Doc_Rec.Shortcut1, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)
                            Str1 = RemoveVouchersAccountsBalance(TTUUID, Num2, "")
                        Else
                            ' A new row gets a new document number, empty ACC_K and ACC_D records
                            ' sharing TTUUID, and status, NoInv and NumDoc columns updated in
                            ' place.
                            If Val(.Item(0, i).Value) <> 0 Then
                                Call Read_NumB_ACCK(0, Doc_Rec.Shortcut1, Doc_Rec.NumInv, Doc_Rec.SInvQty, Num1, NumDoc)

                                Call History_Check(48, NumDoc, Doc_Rec.Shortcut1, Name1 & " - " & Val(.Item(0, i).Value) & SMoney)

                                T_NumRec = Add_Empty_Rec(3, "ACC_K", 0, NumDoc, Doc_Rec.Shortcut1, TTUUID)

                                Call Read_NumB_ACC_D(6, "", "", "", Num2, 0, "")

                                tNumInv = Add_Empty_Rec(25, "ACC_D", 6, NumDoc, Doc_Rec.Shortcut1, TTUUID)

                                tNumCode3 = Val(.Item(11, i).Value)

                                Send = Doc_Rec.Check(0)

                                .Item(7, i).Value = DocumentStatus1(Val(.Item(11, i).Value))
                                .Item(12, i).Value = Doc_Rec.Shortcut1
                                .Item(13, i).Value = NumDoc
                            End If
                        End If

                        If T_NumRec <> 0 Then
                            ' Missing dates default to FPay, and the cell is filled so the grid
                            ' shows what was stored.
                            If .Item(1, i).Value = "" Then
                                Str1 = Format(FPay.Value, S_Date)
                                .Item(1, i).Value = Format(CDate(Str1), "yyyy/MM/dd")
                            Else
                                Str1 = Format(CDate(.Item(1, i).Value), S_Date)
                            End If

                            ' Missing accounts default to the Code2/Name2 fields; tColor and
                            ' tMensure carry the chosen account into Add_Rec.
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
                                .Item(3, i).Value = NumDoc
                            End If

                            ' Voucher text is type + caption + reference when both are set,
                            ' otherwise the document shortcut + caption + number.
                            If .Item(4, i).Value <> "" And .Item(3, i).Value <> "" Then
                                gStr1 = .Item(4, i).Value & " " & TAdditional12(34) & " " & .Item(3, i).Value
                            Else
                                gStr1 = Doc_Rec.Shortcut1 & " " & TAdditional12(34) & " " & NumDoc
                            End If

                            If CCode = "" Then
                                gStr = gStr1 & " / " & Code1 & " " & Name1
                            Else
                                gStr = gStr1 & " / " & CCode & " " & Customer
                            End If

                            ' The grid account takes the amount first, with a customer or
                            ' invoice-account suffix; the invoice account takes it second, with
                            ' the plain text.
                            NumP = 1
                            Call Add_Rec(Val(.Item(0, i).Value), 0, tColor, tMensure, NumDoc, False, Send, tNumCode3)
                            gStr = gStr1

                            Call Add_Rec(0, Val(.Item(0, i).Value), Code1, Name1, NumDoc, True, Send, tNumCode3)

                            Call DataUpDate("ACC_D", "[NumRec] = '" & NumDoc.Trim & "', [Date] = '" & Format(InvDate, S_Date) & "', [NumB] = " & Num2 & ", [Code] = 6, [NoInv] = '" & Doc_Rec.Shortcut1 & "', [NoInvE] = '" & Doc_Rec.Shortcut2 & "', [NumInv] = " & T_NumRec & ", [SSendE] = '', [Maden] = " & Val(.Item(0, i).Value) & ", [Daen] = " & Val(.Item(0, i).Value) & ", [Money] = '" & SMoney & "', [SolM] = " & SolM & ", [NameD] = '" & Replace(Users_PartName, "'", "''") & "', [Note] = '" & SqlText(.Item(2, i).Value) & "', " & "[Send] = " & Change_To_String(Send) & ", [UserName] = '" & Users_UserName & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & TTUUID & "'", NumDoc, Doc_Rec.Shortcut1, 0, False)
                            Call DataUpDate("ACC_K", "[NumDoc] = '" & NumDoc & "', [NumB] = " & Num1 & ", [NumRec1] = '" & TTUUID & "', [Type] = '" & SqlText(.Item(4, i).Value) & "', " & "[NoInv] = '" & Doc_Rec.Shortcut1 & "', " & "[NoInvE] = '" & Doc_Rec.Shortcut2 & "', " & "[FDate] = '" & Format(InvDate, S_Date) & "', " & "[Amount] = " & Val(.Item(0, i).Value) & ", " & "[TDate] = '" & Str1 & "', [Money] = '" & SMoney & "', [SolM] = " & SolM & ", [Code1] = '" & SqlText(Code1) & "', [Name1] = '" & SqlText(Name1) & "', [Code2] = '" & SqlText(tColor) & "', [Name2] = '" & SqlText(tMensure) & "', " & "[NumCode3] = " & tNumCode3 & ", [NCustomer] " & "= 0, [CCode] = '" & SqlText(CCode) & "', " & "[Customer] = '" & SqlText(Customer) & "', " & "[Note] = '" & SqlText(.Item(2, i).Value) & "', " & "[Part1] = " & Change_To_String(False) & ", " & "[Send] = " & Change_To_String(Send) & ", [SPay] = '" & Replace(Users_PartName, "'", "''") & "', " & "[SPayE] = '" & SqlText(.Item(3, i).Value) & "', " & "[UserName] = '" & Users_UserName & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "', [SAmount] = '" & SNumInv & "'", " Where [UUID] = '" & TTUUID & "'", NumDoc, Doc_Rec.Shortcut1, 0, False)

                            ' Writing the record number and UUID back makes a second save update
                            ' these records instead of creating more.
                            .Item(8, i).Tag = TTUUID
                            .Item(8, i).Value = T_NumRec
                        End If

                        DS.Clear()
                    End If
                Next
            Else
                ' Stock_J mode rewrites the set: all rows for the invoice are deleted and only
                ' non-zero amounts are reinserted with NumCode 1, 2, … in grid order. Example:
                ' amounts 100, 0, 50 store two rows numbered 1 and 2.
                Call DataDelete("Stock_J", " Where [NumInv] = '" & UUID & "'", SNumInv, NoInv, 0, False)

                NumP = 1
                For i As Integer = 0 To .RowCount - 1
                    If Val(.Item(0, i).Value) <> 0 Then
                        If .Item(1, i).Value = "" Then
                            Str1 = Format(FPay.Value, S_Date)
                            .Item(1, i).Value = Format(CDate(Str1), "yyyy/MM/dd")
                        Else
                            Str1 = Format(CDate(.Item(1, i).Value), S_Date)
                        End If

                        Call DataInsert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", "'" & UUID & "', " & Val(.Item(11, i).Value) & ", " & NumP & ", '" & Code1 & "', '" & Val(.Item(10, i).Value) & "', '" & Str1 & "', " & Val(.Item(0, i).Value) & ", '" & SqlText(.Item(2, i).Value) & "'", SNumInv, NoInv, CodeInv, False)
                        NumP += 1
                    End If
                Next
            End If

            Me.Cursor = Cursors.Default
        End With

    End Sub

    ''' <summary>
    ''' Saves unless Check_Sync(True) returns True, in which case Ok is set False and nothing is
    ''' written. An empty Name2 resets Code2 to the document's default account first. After SS_Save
    ''' it reloads the grid from the database so it shows exactly what was stored.
    ''' </summary>
    Private Sub S_Save()
        If Check_Sync(True) Then
            Ok = False
        Else
            If Name2.Text = "" Then
                Code2.Text = Doc_Rec.Code1
            End If

            Call Open_Net()

            Call SumNumbers()

            Call SS_Save()
            IsSave = True

            Call Ref()
            Call SumNumbers()

            IsChanged = False
            Call Majed()
            Call Close_Net()
        End If
    End Sub

    ''' <summary>
    ''' Enables Save only for a changed form that NewEdit allows; the other buttons follow user
    ''' permissions.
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
    ''' Totals the grid: Total/Sum1 from column 0, Sum2 from column 10, Sum3 = Sum1 - Sum2, and
    ''' SolPay = tSolPay + Sum1. Example: amounts 100 and 50 with column 10 holding 30 give 150, 30
    ''' and 120. Row headers number every row, spare rows included.
    ''' </summary>
    Private Sub SumNumbers()

        On Error Resume Next

        Dim i As Integer

        Total.Text = 0
        Sum2.Text = 0

        With DG
            If .RowCount > 0 Then
                For i = 0 To .RowCount - 1
                    Total.Text = Val(Total.Text) + Val(.Item(0, i).Value)
                    Sum2.Text = Val(Sum2.Text) + Val(.Item(10, i).Value)
                    .Rows(i).HeaderCell.Value = (i + 1).ToString()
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
    ''' Fills the local Report\Report.mdb through ADODB and Jet with this invoice's data: ACC_Y rows
    ''' for SMoney, the ACC_A account Code1, the ACC_B record CCode, the Stock_F header, and either
    ''' the linked ACC_K vouchers or the Stock_J rows. It then loads those tables into DataReportSet
    ''' and prints report 112.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next

        Dim RS As New ADODB.Recordset
        Dim n As Integer

        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")

        ' All six report tables are emptied first so no earlier report's rows remain.
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From ACC_B")
        dbTemp.Execute("Delete * From ACC_K")
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From Stock_F")
        dbTemp.Execute("Delete * From Stock_J")

        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, RS, "Select * From [ACC_Y]")
            Call Add_To_Other_File("ACC_Y", 0, DS, RS, 0)
        End If

        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code1 & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, RS, "Select * From [ACC_A]")
            Call Add_To_Other_File("ACC_A", 0, DS, RS, 0)
        End If

        Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, RS, "Select * From [ACC_B]")
            Call Add_To_Other_File("ACC_B", 0, DS, RS, 0)
        End If

        Call Read_To_DataSet("SELECT * FROM Stock_F Where UUID = '" & UUID & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, RS, "Select * From [Stock_F]")
            Call Add_To_Other_File("Stock_F", 0, DS, RS, 0)
        End If

        If IsDoc Then
            Call Read_To_DataSet("SELECT ACC_K.UUID FROM ACC_K INNER JOIN ACC_D_E ON ACC_K.UUID = ACC_D_E.UUID Where ACC_D_E.Type = 0 And ACC_D_E.NumDoc = '" & UUID & "'", "Stock", DS)
            Call Open_Rec(dbTemp, RS, "Select * From [ACC_K]")

            ' Each linked voucher UUID is read on its own and passed to Add_To_Other_File with
            ' index 0.
            For n = 0 To DS.Tables("Stock").Rows.Count - 1
                Call Read_To_DataSet("Select * FROM ACC_K Where [UUID] = '" & DS.Tables("Stock").Rows(n).Item("UUID").ToString & "'", "ACC_K", DS)
                Call Add_To_Other_File("ACC_K", 0, DS, RS, 0)
            Next
        Else
            Call Read_To_DataSet("Select * FROM Stock_J Where NumInv = '" & UUID & "'", "Stock_J", DS)
            Call Open_Rec(dbTemp, RS, "Select * From [Stock_J]")

            For n = 0 To DS.Tables("Stock_J").Rows.Count - 1
                Call Add_To_Other_File("Stock_J", n, DS, RS, 0)
            Next
        End If

        RS.Close()
        dbTemp.Close()

        DS.Clear()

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

        Call ClassReportA.Print_Crystal(DataReportSet, 112, False)
        DataReportSet.Clear()
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    ''' <summary>
    ''' Regenerates unsaved installments after confirmation. Rows with no stored record are removed;
    ''' saved rows stay. New rows are then built from Soler, CPay and Payment, starting at FPay.
    ''' </summary>
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next

        Dim j As Integer
        Dim tSum As Double
        Dim IsDate As Date
        Dim IsSol As Double
        Dim Row As Integer

        If MsgBox(LMessage(24), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub

        IsDate = FPay.Value
        IsSol = Val(Sum1.Text)

        Call DG_Size()

        i = 0
        With DG
            ' j only counts passes while i is the live index, so no row is skipped after a removal
            ' shifts the rest up.
            For j = 0 To .RowCount - 1
                If Val(.Item(8, i).Value) = 0 Then
                    .Rows.RemoveAt(i)
                Else
                    i += 1
                End If
            Next

            Call SumNumbers()

            i = .RowCount
            tSum = 0

            ' Adds the removed rows' amounts back to Soler. Example: Sum1 300 before and 100 after
            ' gives Soler + 200. Setting Soler runs Soler_TextChanged, which may reject the value.
            Soler.Text = Val(Soler.Text) + IsSol - Val(Sum1.Text)

            ' Each row but the last gets Payment while enough remains; the last, or any row with
            ' less left, gets the remainder. Example: Soler 1000, CPay 3, Payment 333.33 gives
            ' 333.33, 333.33 and 333.34.
            For Row = i To Val(CPay.Text) + i - 1
                .RowCount += 1
                If Row < Val(CPay.Text) + i - 1 And Val(Soler.Text) - tSum >= Val(Payment.Text) Then
                    .Item(0, Row).Value = Payment.Text
                Else
                    .Item(0, Row).Value = Val(Soler.Text) - tSum
                End If
                .Item(1, Row).Value = Format(IsDate, "yyyy/MM/dd")
                ' Pay index 0 steps the due date by 7 days and index 1 by one month.
                If Pay.SelectedIndex = 0 Then
                    IsDate = DateAdd("D", 7, IsDate)
                ElseIf Pay.SelectedIndex = 1 Then
                    IsDate = DateAdd("M", 1, IsDate)
                End If
                .Item(2, Row).Value = ""
                .Item(3, Row).Value = ""
                .Item(4, Row).Value = ""
                .Item(5, Row).Value = ""
                .Item(6, Row).Value = ""
                .Item(7, Row).Value = ""
                .Item(8, Row).Value = ""
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
                ' Generated rows get status code 4 and column 8 left empty, so they count as
                ' unsaved until SS_Save.
                .Item(11, Row).Value = 4
                tSum += Val(.Item(0, Row).Value)

                If IsDoc Then
                    ' The reference uses the grid row number, so with two saved rows above, the
                    ' first new row gets CPay/3-SNumInv.
                    .Item(3, Row).Value = CPay.Text & "/" & Row + 1 & "-" & SNumInv
                    .Item(4, Row).Value = TAdditional12(35)
                    .Item(5, Row).Value = Code2.Text
                    .Item(6, Row).Value = Name2.Text
                End If

                ' Stops early once the generated amounts reach Soler, even before CPay rows.
                If tSum = Val(Soler.Text) Then Exit For
            Next

            .RowCount += 50

            Call SumNumbers()
        End With
    End Sub

    ''' <summary>
    ''' Asks about unsaved changes when Save is enabled and Users_Check(3) is set. The added flags
    ''' equal vbYesNoCancel: Cancel keeps the form open, Yes saves first, and No closes without
    ''' saving. A save blocked by Check_Sync leaves Ok False and keeps the form open.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If i = vbCancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If i = vbYes Then
                    S_Save()
                End If
                Me.Cursor = Cursors.Default

                SExit = Ok
                If Ok Then Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clearing SExit makes the following close go through the unsaved-changes question.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False
        Call Sub_Exit()
    End Sub

    ''' <summary>
    ''' F10 saves when allowed and F12 exits.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Caption table 12 must be read before C_Labels. UUID, NoInv and CodeInv come from the shared
    ''' globals, which the caller must set before showing the form.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_TAdditional(12)
        Call C_Labels()

        UUID = T_UUID
        NoInv = tNoInv
        CodeInv = tCodeInv

        Call Fill_Card()

        ' Change handlers are attached after Fill_Card so loading does not mark the form changed.
        ' Controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each Ctl As Control In GetAllControls(Me.Controls)
            If TypeOf (Ctl) Is TextBox Then
                AddHandler DirectCast(Ctl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf (Ctl) Is ComboBox Then
                AddHandler DirectCast(Ctl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(Ctl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf (Ctl) Is DateTimePicker Then
                AddHandler DirectCast(Ctl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If Ctl.AccessibleName = "K" Then
                AddHandler Ctl.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any close that did not come through Sub_Exit goes through it now. Its own Me.Close re-enters
    ''' with SExit True and is allowed.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not SExit Then
            Call Sub_Exit()
        End If
        e.Cancel = Not SExit
    End Sub

    ''' <summary>
    ''' Only the first change calls Majed; later ones leave Save enabled.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Call Majed()
        End If
    End Sub

    ''' <summary>
    ''' A zero or blank count is forced to 1, which runs this handler again, and the payment is
    ''' Soler / CPay. Example: 1000 / 3 at 2 digits gives 333.33.
    ''' </summary>
    Private Sub CPay_TextChanged(sender As Object, e As EventArgs) Handles CPay.TextChanged
        If Val(CPay.Text) = 0 Then
            CPay.Text = 1
        End If
        Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
    End Sub

    ''' <summary>
    ''' Runs for Soler and SolPay changes. It keeps SolNet - SolPay - Soler from going negative by
    ''' restoring the last accepted Soler. Example: 1000 - 400 - 700 = -100, so Soler reverts.
    ''' </summary>
    Private Sub Soler_TextChanged(sender As Object, e As EventArgs) Handles Soler.TextChanged, SolPay.TextChanged
        If Val(CPay.Text) = 0 Then
            CPay.Text = 1
        End If
        If Val(SolNet.Text) - Val(SolPay.Text) - Val(Soler.Text) >= 0 Then
            tSoler = Val(Soler.Text)
            Balance.Text = Val(SolNet.Text) - Val(SolPay.Text) - Val(Soler.Text)
            Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
        Else
            Soler.Text = tSoler
        End If
    End Sub

    ''' <summary>
    ''' Looks up the exact account code, skipping NoName accounts, and shows its name; the local
    ''' DataSet keeps the shared DS untouched. DatabaseType 1 compares the flag with a boolean
    ''' literal and other types with the text 'False'.
    ''' </summary>
    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged

        On Error Resume Next

        If Code2.Text <> "" Then
            Dim DS As New DataSet

            If DatabaseType = 1 Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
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

    ''' <summary>
    ''' Enter moves to the next field. F4 opens the account picker, and setting Code2 then refreshes
    ''' Name2 through Code2_TextChanged.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01

            tCode = Code2.Text
            tName = Name2.Text

            i = F.ShowDialog(Me)

            If i = vbYes Or i = vbOK Then
                Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If
    End Sub

#Region "DG Sub"

    ''' <summary>
    ''' Enter commits the text and moves to the next cell found by CCell; -1 means wrap to the row
    ''' below at CCell(DG, -1). Up and Down commit and pass the arrow key on to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown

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

            ' Escape drops the edit without touching the cell.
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
    ''' Same commit, navigation and Escape rules as Text1, for the combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown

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
    ''' Same commit, navigation and Escape rules as Text1, for the date picker.
    ''' </summary>
    Private Sub TDate1_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate1.KeyDown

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
    ''' Grid keys: F2 edits in place, F3 copies the cell above, F4 opens the picker for columns 1,
    ''' 4, 5 or 6, F8 deletes a row only if it has no stored record, and Enter moves to the next
    ''' editable cell. The picker gets row 0, but no editor is open here, so the current row is
    ''' used.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown

        On Error Resume Next

        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    Call pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 Then
                    Call Activation_FrmAL01(.Item(5, .CurrentRow.Index).Value, "", 0)

                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 Then
                    Call Activation_FrmAL01("", .Item(6, .CurrentRow.Index).Value, 0)

                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 Then
                    Call Read_Text(ACombo1, "ACC_K", "Type")
                    Call Activation_Item(1)
                    ACombo1.Text = .Item(4, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    Call Activation_Item(3)
                    If .Item(1, .CurrentRow.Index).Value = "" Then
                        TDate1.Value = FPay.Value
                    Else
                        TDate1.Value = CDate(.Item(1, .CurrentRow.Index).Value)
                    End If
                ElseIf e.KeyCode = Keys.F8 And Val(.Item(8, .CurrentRow.Index).Value) = 0 Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                    Call SumNumbers()
                    Call SomethingChanged()
                ElseIf e.KeyCode = Keys.Enter Then
                    e.SuppressKeyPress = True
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        DG.CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-click opens the same pickers as F4 for columns 1, 4, 5 and 6.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 5 Then
                Call Activation_FrmAL01(.Item(5, .CurrentRow.Index).Value, "", 0)
            ElseIf .CurrentCell.ColumnIndex = 6 Then
                Call Activation_FrmAL01("", .Item(6, .CurrentRow.Index).Value, 0)
            ElseIf .CurrentCell.ColumnIndex = 4 Then
                Call Read_Text(ACombo1, "ACC_K", "Type")
                Call Activation_Item(1)
                ACombo1.Text = .Item(4, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Call Activation_Item(3)
                If .Item(1, .CurrentRow.Index).Value = "" Then
                    TDate1.Value = FPay.Value
                Else
                    TDate1.Value = CDate(.Item(1, .CurrentRow.Index).Value)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clicking elsewhere while an editor is open commits it to its original cell.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' A typed character starts editing the current cell with that character.
    ''' </summary>
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        With DG
            If .RowCount > 0 Then
                Call pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the grid's alternating row colours on every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' A right-click selects the cell under the pointer. If the row has an account code, it shows
    ''' PopMnu and puts that account's UUID and code into T_UUID and tCode for the menu actions.
    ''' </summary>
    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        With DG
            If .RowCount = 0 Then Exit Sub
            Dim Hit As DataGridView.HitTestInfo = .HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then .CurrentCell = .Item(Hit.ColumnIndex, Hit.RowIndex)
            If .Item(5, .CurrentRow.Index).Value = "" Then Exit Sub

            If e.Button = MouseButtons.Right Then
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(5, .CurrentRow.Index).Value) & "'", "ACC_A", DS)
                T_UUID = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                DS.Clear()
                tCode = .Item(5, .CurrentRow.Index).Value
            End If

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Opens FrmANA01 modeless when Users_Check(10) is set and modal otherwise, after setting the
    ''' shared edit, search and save flags in slot 0.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next

        Dim F As New FrmANA01
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False

        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmAAA11 modeless or modal by the same Users_Check(10) rule.
    ''' </summary>
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim F As New FrmAAA11

        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

    End Sub

End Class
