' Sets up and fills a stock document entry form: it sets captions and layout, loads one header
' record and its item lines, and edits grid cells in place. Auto_Size calls Get_Fields before
' C_Labels, and DG_Size later reads the three lists that Get_Fields fills. Fill_Card resets the
' fields, reads the Stock_F header for UUID (or the history data), follows an optional contract
' link, and then calls Ref to rebuild DG1 from Stock_G lines. Cell editing runs through pEditGrid,
' then Activation_Item, which places Text1 or ACombo1 over the cell, and then PSetCellValue, which
' writes the value back. The shared dataset DS is cleared after each read.
Imports System.Runtime.InteropServices.Marshal
Imports ACCOUNT.MdlGeneral
Imports ACCOUNT.MdlWords
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlPrint
Imports ACCOUNT.MdlXList
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module08
Imports ACCOUNT.Module09

Partial Public Class FrmSNA63
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Label11's caption depends on Sum_Rec.TableType; only the values 0, 1 and 2 are handled, and
    ''' any other value leaves its existing text unchanged.
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices09(27)
        GroupBox1.Text = " " & TInvoices09(7) & " "
        If Sum_Rec.TableType = 0 Then
            Label11.Text = TInvoices09(16) & " : "
        ElseIf Sum_Rec.TableType = 1 Then
            Label11.Text = TInvoices09(3) & " : "
        ElseIf Sum_Rec.TableType = 2 Then
            Label11.Text = TInvoices09(17) & " : "
        End If
        Label9.Text = TInvoices09(4) & " : "
        Label6.Text = TInvoices09(18) & " : "
        Label5.Text = TInvoices09(6) & " : "
        Label8.Text = TInvoices09(19) & " : "
        Label16.Text = TInvoices09(20) & " : "
        Label40.Text = TInvoices09(21) & " : "
        Label39.Text = TInvoices09(23) & " : "
        Label7.Text = TInvoices09(24) & " : "
        Label12.Text = TInvoices09(25) & " : "
        Label14.Text = TInvoices09(26)
        SP.Text = TInvoices09(28)
        Audit.Text = TInvoices09(29)
        TSaleE2.Text = TInvoices09(47)
        EditAC.Text = TInvoices09(34)
        MoveAC.Text = TInvoices09(35)
        TabPage1.Text = " " & TInvoices09(45) & " "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, LCommand(110))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdCDiscount, LCommand(109))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(108))
        ToolTip1.SetToolTip(SolNet, TInvoices09(15))
        ToolTip1.SetToolTip(Total, TInvoices09(30))
        ToolTip1.SetToolTip(SumNum, TInvoices09(31))
        ToolTip1.SetToolTip(SumLines, TInvoices09(32))
        ToolTip1.SetToolTip(MVAT, TInvoices09(33))
        Label10.Text = TInvoices09(42) & " : "
        Label20.Text = TInvoices09(43) & " : "
        Label19.Text = TInvoices09(44) & " : "
        Label18.Text = TInvoices09(8) & " : "
        Label17.Text = TInvoices09(5) & " : "
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdExp.Text = LCommand(92)
        CmdChange.Text = LCommand(101)
        NewEdit = New_Edit(19)

    End Sub
    ''' <summary>
    ''' Get_Fields must run before C_Labels and before any DG_Size call, because the column lists it
    ''' fills drive the grid's captions and order. The form sits 20 pixels from the top-left and is
    ''' 40 pixels smaller than the main toolbar's width and the main form's height, leaving a
    ''' 20-pixel margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(9)
        Top = 20
        Left = 20
        Get_Fields()
        C_Labels()
        Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Height = My.Forms.FrmMain.Height - 40

    End Sub
    ''' <summary>
    ''' Each resize first restores fixed base positions and then shifts them by half of GroupBox2's
    ''' width beyond 606, so repeated resizes never add up. Example: a width of 806 gives S = 200,
    ''' so TPay.Left becomes 148 + 100 = 248. The half-width is a Double that is rounded when
    ''' assigned to Left.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim S As Integer
        S = GroupBox2.Width - 606
        PayTime.Left = 175
        TPay.Left = 148
        Label14.Left = 150
        Label7.Left = 285
        Label12.Left = 285
        TPay.Left += S / 2
        Label7.Left += S / 2
        Label12.Left += S / 2
        PayTime.Left += S / 2
        Label14.Left += S / 2

    End Sub
    ''' <summary>
    ''' Serial_List holds 1-based positions, so 1 is subtracted to get DisplayIndex. Columns 6–8 are
    ''' hidden when TSaleE2 is checked, but only if they are currently visible. This method never
    ''' makes a hidden column visible again. Errors, such as a list longer than the column count,
    ''' are skipped.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        Dim I As Integer
        With DG1
            CCel_Size(DG1, Width_List)
            For I = 0 To Caption_List.Items.Count - 1
                .Columns(I).HeaderText = Caption_List.Items(I)
                .Columns(I).DisplayIndex = Serial_List.Items(I) - 1
            Next I
            .Columns(7).DefaultCellStyle.Format = Users_Format
            .Columns(8).DefaultCellStyle.Format = Users_Format
            .Columns(9).DefaultCellStyle.Format = Users_Format
            If .Columns(6).Visible = True Then .Columns(6).Visible = Not TSaleE2.Checked
            If .Columns(7).Visible = True Then .Columns(7).Visible = Not TSaleE2.Checked
            If .Columns(8).Visible = True Then .Columns(8).Visible = Not TSaleE2.Checked
        End With
    End Sub
    ''' <summary>
    ''' The loop stops at Length - 2, so the last ItemsText entry is never added. ItemsWidth and
    ''' ItemsSerial are read at the same indexes and must be at least that long. Example: 12
    ''' captions give 11 list entries for grid columns 0–10.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        For I As Integer = 0 To Sum_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Sum_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Sum_Rec.ItemsText(I))
            Serial_List.Items.Add(Sum_Rec.ItemsSerial(I))
        Next I

    End Sub
    ''' <summary>
    ''' Rows are removed by deleting index 0 RowCount times. This empties the grid before it is
    ''' refilled.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim I As Integer
        With DG1
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next I
            DG_Size()

            ' An existing UUID loads its Stock_G lines, excluding TypeE 'X', ordered by Num. An
            ' empty UUID loads Stock_V rows with Number 0, stored under the table name "Stock_G"
            ' so the fill loop below reads it the same way. History mode loads every non-'X' line
            ' from the history data.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & Replace(UUID, "'", "''") & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_G] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            End If

            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                .RowCount += 1
                .Rows(I).HeaderCell.Value = (I + 1).ToString
                .Item(0, I).Value = DS.Tables("Stock_G").Rows(I)("Name").ToString
                .Item(1, I).Value = DS.Tables("Stock_G").Rows(I)("Mensure").ToString
                .Item(2, I).Value = DS.Tables("Stock_G").Rows(I)("Color").ToString
                .Item(3, I).Value = DS.Tables("Stock_G").Rows(I)("Qty").ToString
                .Item(4, I).Value = DS.Tables("Stock_G").Rows(I)("Type").ToString
                .Item(5, I).Value = DS.Tables("Stock_G").Rows(I)("UPrice").ToString
                .Item(6, I).Value = DS.Tables("Stock_G").Rows(I)("VAT").ToString
                .Item(7, I).Value = Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString)
                ' Column 8 holds the total without VAT unless TSaleE2 is checked. Example: Total
                ' 115 and TVAT 15 give 100, rounded to Users_Digits. Non-numeric text raises an
                ' error that is skipped, and the cell keeps its previous value.
                If Not TSaleE2.Checked Then
                    .Item(8, I).Value = Math.Round(DS.Tables("Stock_G").Rows(I)("Total").ToString - DS.Tables("Stock_G").Rows(I)("TVAT").ToString, Users_Digits)
                Else
                    .Item(8, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                End If
                .Item(9, I).Value = Val(DS.Tables("Stock_G").Rows(I)("Total").ToString)
                .Item(10, I).Value = DS.Tables("Stock_G").Rows(I)("Note").ToString
            Next I
            ' Fifty blank rows are appended after the loaded lines for new entry.
            .RowCount += 50
            ' The table is cleared so the next Read_To_DataSet into "Stock_G" does not mix in
            ' these rows.
            DS.Tables("Stock_G").Clear()
        End With
    End Sub
    ''' <summary>
    ''' Writes the visible editor's text into the cell and hides the editor. Columns 3 and 5–9 are
    ''' stored as numbers through Val, so text such as "abc" becomes 0, and Sum_Qty is then run for
    ''' that cell. Other columns keep the trimmed text. It clears bDoNotEdit, which Activation_Item
    ''' sets.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible = True Then
                If Col = 3 Or (Col >= 5 And Col <= 9) Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                Else
                    .Item(Col, Row).Value = Text1.Text.Trim
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                .Item(Col, Row).Value = ACombo1.Text.Trim
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' A = 1 shows the combo box and A = 2 shows the text box. Any other value only sets bDoNotEdit
    ''' and records LastRow and LastCol. The combo's MaxLength is set only for columns 1, 2 and 4,
    ''' and other columns keep the last limit used.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim HRect As Rectangle
        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG1.CurrentCell
                HRect = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 1 Or LastCol = 2 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = DG1.CurrentCell.Size
                ' The cell rectangle is relative to DG1, so adding DG1's offset places the editor
                ' in DG1's parent. The overlay lines up only while the editor shares that parent.
                ACombo1.Left = HRect.Left + DG1.Left
                ACombo1.Top = HRect.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG1.CurrentCell
                HRect = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 0 Or LastCol = 10 Then
                    Text1.MaxLength = 50
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = HRect.Left + DG1.Left
                Text1.Top = HRect.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With

        End If


    End Sub
    ''' <summary>
    ''' Columns 7 and 8 are never edited from here. Enter (13) and Escape (27) open no editor.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 7 Or Col = 8 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current value and the caret at the end.
            ' Any other key opens it empty and replays that key, so the keystroke becomes the
            ' first character.
            If Asc(KeyCode) = 0 Then
                ' Columns 1, 2 and 4 use the combo box, filled by Read_Text from the matching
                ' Stock_G field. Every other column uses the text box.
                If Col = 1 Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 2 Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 4 Then
                    Read_Text(ACombo1, "Stock_G", "Type")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG1.Item(Col, Row).Value
                End If
                ' Sends End after the editor is focused, so the caret goes after the copied cell
                ' value.
                SendKeys.Send("{End}")
            Else
                If Col = 1 Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 2 Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 Then
                    Read_Text(ACombo1, "Stock_G", "Type")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    ' Only the text box gets a trailing End after the replayed key. The combo
                    ' relies on the replayed key alone.
                    SendKeys.Send("{End}")
                End If
            End If
        End If

    End Sub
    Private Sub Ins_To_Flex2()
        ' Passes the form's header values to Ins_To_Sum_Flex for DG2. Numeric fields go through
        ' Val, so a blank field is sent as 0.
        Ins_To_Sum_Flex(DG2, Sum_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), 0, SCode.Text, SName.Text, CCode.Text, Customer.Text, "", "", SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, Sum_Rec.Check(11))
    End Sub
    ''' <summary>
    ''' Resets the form and then loads the header for UUID. When MR is True, it also clears
    ''' supplier, customer and contract fields and applies Sum_Rec defaults for a fresh document.
    ''' When MR is False, those fields keep their current values unless a header row overwrites
    ''' them.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        NoInv = Sum_Rec.Shortcut1
        NumB = Nothing
        NumRec = Nothing
        RMoney10 = False
        LNumInv = ""
        SP.Checked = Users_Check(19)
        ' dano stays False while fields are being filled and becomes True only after the header
        ' and contract reads finish.
        dano = False
        NumInv.Text = ""
        Note.Text = ""
        SolOther.Text = 0
        PayTime.Text = 0
        Discount.Text = 0
        PayE = "Cash"
        SalesMan.Text = Users_UserName
        SolH.Text = 0
        SDate.Value = Now.Date
        Audit.Checked = Not Sum_Rec.Check(15)
        If MR = True Then
            TSaleE2.Checked = Not Sum_Rec.Check(14)
            NumCode = ""
            SCode.Text = ""
            SName.Text = ""
            CoD = ""
            CoN = Nothing
            ContType.Text = ""
            ContractNo.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""

            TPayE.Text = Users_PartName
            CCode.Text = Sum_Rec.CCode
            ' SelectedIndex 5 needs TPay to hold at least six items; otherwise the error is
            ' skipped.
            TPay.SelectedIndex = 5
            SMoney.Text = Sum_Rec.Money
            ' A non-zero numeric Tag passes a contract in: AccessibleDescription becomes the
            ' contract type and AccessibleName the contract number. Otherwise CoUUID is cleared.
            If Val(Tag) <> 0 Then
                ContType.Text = AccessibleDescription
                CoN = Val(Tag)
                ContractNo.Text = AccessibleName
            Else
                CoUUID = ""
            End If

        End If

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0)("PayE").ToString
            MSolM = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0)("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString

            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0)("Code").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0)("CCode").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0)("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0)("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0)("SolM").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0)("TPay").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0)("PayTime").ToString
            Discount.Text = DS.Tables("Stock_F").Rows(0)("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0)("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0)("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0)("Audit").ToString
            ' RMoney10 depends only on the tenth character of RMoney being "1". A shorter string
            ' leaves it False.
            If Mid(DS.Tables("Stock_F").Rows(0)("RMoney").ToString, 10, 1) = "1" Then
                RMoney10 = True
            Else
                RMoney10 = False
            End If
            ' TSaleE changes the checkbox only when it is exactly two characters and its second
            ' character is "1" or "0". Any other value keeps the default set above.
            If Len(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0)("TSaleE").ToString, 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If
            End If
            Text = Sum_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString &
                " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            ' No header row means the record is treated as new. Read_NumB_StockF is called with
            ' the numbering inputs, and the caption shows the new-record command text instead of
            ' the stored user and number.
            Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)

            Text = Sum_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        'Contract
        If OpenHistory = False Then
            ' A contract link is a Stock_I row whose SDesc equals this UUID and whose Num is -7.
            ' Its Note gives the database that holds the contract, and I_UUID gives the Stock_L
            ' key.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & Replace(UUID, "'", "''") & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0)("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0)("I_UUID").ToString
                ' The connection switches to the contract's database only when it differs, and it
                ' is switched back after Stock_L is read. If Stock_L has no matching row, the
                ' error is skipped and the contract fields stay unchanged.
                If DataName <> CoD Then Check_DatabaseName(CoD, True)

                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & Replace(CoUUID, "'", "''") & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0)("Number").ToString
                ContType.Text = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
                If CoD <> DataName Then GeneralConnection(DataName, False)
            End If
        End If
        DS.Clear()
        dano = True
        ' The grid is reloaded and totals recomputed when MR is True or when Sum_Rec.Check(0) is
        ' False. Otherwise the existing grid rows stay.
        If MR = True Or Sum_Rec.Check(0) = False Then
            Ref()
            SumNumbers(1, False)
        End If
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 11, False, TPayE.Text, True)
        ' IsChanged is reset only after every field assignment and the edit check, right before
        ' Garsarex runs.
        IsChanged = False
        Garsarex()

    End Sub
    ''' <summary>
    ''' Sets Ok to True when no stored header uses this invoice number, or when the first match is
    ''' this record (NumRec). Otherwise Ok is False. Example: editing record 57 with number "A12"
    ''' gives True if the first match is 57 and False if it is 60. The search key is CodeInv when
    ''' Sum_Rec.NumInv is empty and NoInv otherwise.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Sum_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0)("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0)("Number").ToString <> NumRec Then
            Ok = False
        End If
        DS.Tables("Stock_F").Clear()
    End Sub
End Class
