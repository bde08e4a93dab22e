' Sets up and fills an invoice-style entry form: localized captions, the grid column layout, line
' items loaded into DG1, in-place cell editing and the header record. Auto_Size reads the caption
' table first, then Get_Fields copies the column settings from Sum_Rec into Width_List,
' Caption_List and Serial_List, which DG_Size reads on every grid refresh. Fill_Card resets the
' header fields, loads the Stock_F header and any linked contract, then calls Ref to rebuild the
' grid. Editing runs pEditGrid, then Activation_Item, which sets bDoNotEdit and saves
' LastRow/LastCol; PSetCellValue writes the value back and clears the flag. DS is shared across
' these routines, and its tables are cleared after each read.
Imports System.Windows.Forms
Imports ACCOUNT.Module01

Partial Public Class FrmVELLANO63
    Inherits System.Windows.Forms.Form
#Region "Declare"

#End Region
#Region "Lang"
    ''' <summary>
    ''' Every caption comes from an indexed lookup into TInvoices09 or LCommand, so changing a label
    ''' means changing its index.
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices09(27)
        GroupBox1.Text = " " & TInvoices09(7) & " "
        ' Label11's caption depends on Sum_Rec.TableType; a value other than 0, 1 or 2 leaves
        ' Label11 with its designer text.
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
        ' NewEdit is set here from New_Edit(19); Fill_Card later replaces it with the result of
        ' Check_For_Edit.
        NewEdit = New_Edit(19)
    End Sub
#End Region
#Region "Auto Size"
    ''' <summary>
    ''' The order is needed: Read_TInvoices(9) runs before C_Labels reads TInvoices09, and
    ''' Get_Fields fills the column lists before any DG_Size call.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(9)
        Top = 20 : Left = 20
        Get_Fields()
        C_Labels()
        ' The form is placed 20 pixels in from the top-left and sized 40 pixels smaller than the
        ' main window's toolstrip width and the main window's height.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' The payment controls are reset to their base positions and then shifted by half of
    ''' GroupBox2's width beyond 783, so repeated resize events never pile up shifts. Example: width
    ''' 983 gives Wid 200, so TPay moves to 498 and Label7 to 384. A box narrower than 783 gives a
    ''' negative Wid and moves the controls left.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim Wid As Integer = GroupBox2.Width - 783
        PayTime.Left = 398 : TPay.Left = 398
        Label14.Left = 508
        Label7.Left = 284 : Label12.Left = 284
        TPay.Left += Wid / 2
        Label7.Left += Wid / 2
        Label12.Left += Wid / 2
        PayTime.Left += Wid / 2
        Label14.Left += Wid / 2
    End Sub
    ''' <summary>
    ''' Layout depends on the lists filled by Get_Fields: list index i drives column i. Errors are
    ''' ignored, so a list shorter than the column count just leaves the remaining columns
    ''' unchanged.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG1
            CCel_Size(DG1, Width_List)
            For i = 0 To Caption_List.Items.Count - 1
                .Columns(i).HeaderText = Caption_List.Items(i)
                ' Serials are 1-based and DisplayIndex is 0-based, so serial 1 puts the column
                ' first.
                .Columns(i).DisplayIndex = Serial_List.Items(i) - 1
            Next
            ' Columns 7, 8 and 9 use Users_Format as their number format.
            .Columns(7).DefaultCellStyle.Format = Users_Format : .Columns(8).DefaultCellStyle.Format = Users_Format : .Columns(9).DefaultCellStyle.Format = Users_Format
            ' A column is hidden when TSaleE2 is checked, but only if it is visible now; one
            ' already hidden stays hidden, because these lines never set Visible back to True.
            If .Columns(6).Visible = True Then .Columns(6).Visible = Not TSaleE2.Checked
            If .Columns(7).Visible = True Then .Columns(7).Visible = Not TSaleE2.Checked
            If .Columns(8).Visible = True Then .Columns(8).Visible = Not TSaleE2.Checked
        End With
    End Sub
    ''' <summary>
    ''' The upper bound Length - 2 skips the last entry of ItemsText. Example: 12 entries give
    ''' indices 0 to 10, which is 11 columns, matching columns 0 to 10 filled by Ref. The matching
    ''' ItemsWidth and ItemsSerial entries are read at the same index.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        For i = 0 To Sum_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Sum_Rec.ItemsWidth(i))
            Caption_List.Items.Add(Sum_Rec.ItemsText(i))
            Serial_List.Items.Add(Sum_Rec.ItemsSerial(i))
        Next
    End Sub
#End Region
#Region "Edit Gride"
    ''' <summary>
    ''' The grid is rebuilt from scratch: existing rows are removed, the layout is reapplied, line
    ''' items are read, and 50 blank rows are added for entry.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG1
            ' The loop removes row 0 once for each row, so shifting indices never skip a row.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            ' There are three sources. With a UUID, the record's Stock_G lines are read, excluding
            ' TypeE 'X', ordered by Num. Without a UUID, a Stock_V query runs. In history mode,
            ' every such Stock_G row comes from the history source. All three load into the
            ' "Stock_G" table name, so the fill loop reads them the same way.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & UUID & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_G] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            End If
            For i = 0 To DS.Tables("Stock_G").Rows.Count - 1
                .RowCount += 1
                .Rows(i).HeaderCell.Value = (i + 1).ToString
                .Item(0, i).Value = DS.Tables("Stock_G").Rows(i).Item("Name").ToString
                .Item(1, i).Value = DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString
                .Item(2, i).Value = DS.Tables("Stock_G").Rows(i).Item("Color").ToString
                .Item(3, i).Value = DS.Tables("Stock_G").Rows(i).Item("Qty").ToString
                .Item(4, i).Value = DS.Tables("Stock_G").Rows(i).Item("Type").ToString
                .Item(5, i).Value = DS.Tables("Stock_G").Rows(i).Item("UPrice").ToString
                .Item(6, i).Value = DS.Tables("Stock_G").Rows(i).Item("VAT").ToString
                ' Val turns a blank or non-numeric TVAT into 0.
                .Item(7, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("TVAT").ToString)
                ' With TSaleE2 unchecked, column 8 shows Total minus TVAT, rounded to
                ' Users_Digits. Example: Total 115 and TVAT 15 give 100. When checked, it shows
                ' Total itself. Column 9 always shows Total.
                If TSaleE2.Checked = False Then
                    .Item(8, i).Value = Math.Round(DS.Tables("Stock_G").Rows(i).Item("Total").ToString - DS.Tables("Stock_G").Rows(i).Item("TVAT").ToString, Users_Digits)
                Else
                    .Item(8, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("Total").ToString)
                End If
                .Item(9, i).Value = Val(DS.Tables("Stock_G").Rows(i).Item("Total").ToString)
                .Item(10, i).Value = DS.Tables("Stock_G").Rows(i).Item("Note").ToString
            Next
            .RowCount += 50
            ' The table is left empty for the next read under the same name.
            DS.Tables("Stock_G").Clear()
        End With
    End Sub
    ''' <summary>
    ''' Writes whichever floating editor is visible into cell (Col, Row); the text box is checked
    ''' first. If neither is visible, only bDoNotEdit is cleared.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible = True Then
                ' Columns 3 and 5 to 9 are stored as numbers through Val, so "12abc" becomes 12
                ' and blank becomes 0, and Sum_Qty then recalculates. Other columns keep trimmed
                ' text.
                If Col = 3 Or (Col >= 5 And Col <= 9) Then
                    .Item(Col, Row).Value = Val(Text1.Text) : Sum_Qty(Col, Row)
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
    ''' A = 1 floats ACombo1 over the current cell and A = 2 floats Text1. Any other value only sets
    ''' bDoNotEdit and records LastRow/LastCol. The position is the cell's display rectangle offset
    ''' by DG1's Left/Top, which places the editor correctly only when it shares DG1's parent.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG1.CurrentCell
                Dim R As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' MaxLength is set only for columns 1, 2 and 4; any other column keeps the last
                ' value. pEditGrid opens the combo only for these three columns.
                If LastCol = 1 Or LastCol = 2 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = DG1.CurrentCell.Size
                ACombo1.Left = R.Left + DG1.Left
                ACombo1.Top = R.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG1.CurrentCell
                Dim R As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Columns 0 and 10 take 50 characters of text; every other column opened here is
                ' limited to 12.
                If LastCol = 0 Or LastCol = 10 Then
                    Text1.MaxLength = 50
                Else
                    Text1.MaxLength = 12 ' Default = 32767 
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = R.Left + DG1.Left
                Text1.Top = R.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Columns 7 and 8 never open an editor, and Enter (13) and Esc (27) are ignored. Columns 1, 2
    ''' and 4 get a combo filled by Read_Text from the Stock_G fields Mensure, Color and Type; every
    ''' other column, including 9, gets the text box.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next
        If Col = 7 Or Col = 8 Then Exit Sub
        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub
        ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current value and moves to its end. Any
        ' other key opens an empty editor and sends the key on, so it becomes the first character
        ' typed.
        If Asc(KeyCode) = 0 Then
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
            ' Activation_Item has already focused the editor, so the queued End key moves the
            ' caret there, to the end of the loaded value.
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
                ' Only the text-box path sends End after the typed key; the combo paths send just
                ' the key.
                SendKeys.Send("{End}")
            End If
        End If
    End Sub
#End Region
#Region "Fill - Save"
    ''' <summary>
    ''' Header values go to Ins_To_Sum_Flex for DG2 by position. The numeric fields pass through
    ''' Val, so blank text becomes 0.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Sum_Flex(DG2, Sum_Rec, CodeInv, Audit.Checked, Val(Total.Text), _
            Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), 0, SCode.Text, SName.Text, CCode.Text, _
            Customer.Text, "", "", SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, Sum_Rec.Check(11))
    End Sub
    ''' <summary>
    ''' MR = True also clears the supplier, customer and contract fields and restores their
    ''' defaults. MR = False keeps them and resets only the numbering, dates, amounts and notes.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        NoInv = Sum_Rec.Shortcut1 : NumB = 0 : NumRec = 0 : RMoney10 = False : LNumInv = ""
        SP.Checked = Users_Check(19) : dano = False : NumInv.Text = "" : Note.Text = ""
        SolOther.Text = 0 : PayTime.Text = 0 : Discount.Text = 0 : PayE = "Cash" : SalesMan.Text = Users_UserName
        ' Audit defaults to the opposite of Sum_Rec.Check(15).
        SolH.Text = 0 : SDate.Value = Now.Date : Audit.Checked = Not Sum_Rec.Check(15)
        If MR = True Then
            TSaleE2.Checked = Not Sum_Rec.Check(14)
            NumCode = "" : SCode.Text = "" : SName.Text = "" : CoD = "" : CoN = 0
            ContType.Text = "" : ContractNo.Text = "" : NCustomer = "" : CCode.Text = "" : Customer.Text = ""
            TPayE.Text = Users_PartName : CCode.Text = Sum_Rec.CCode : TPay.SelectedIndex = 5 : SMoney.Text = Sum_Rec.Money
            ' A nonzero numeric Tag supplies the contract: AccessibleDescription selects its type,
            ' AccessibleName gives its number, and Tag gives CoN.
            If Not Val(Me.Tag) = 0 Then
                ' ContType takes the same index as ArNoInvContract, so the two lists must hold
                ' their entries in the same order.
                ArNoInvContract.Text = Me.AccessibleDescription : ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                CoN = Val(Me.Tag) : ContractNo.Text = Me.AccessibleName
            Else
                CoUUID = ""
            End If
        End If

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        ' Only the first row is used. In history mode the query has no filter, so that is
        ' whichever Stock_F row comes first.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString : LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString, "E")
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            ' RMoney10 is set from the 10th character of RMoney. Example: "0000000001" gives True,
            ' and a shorter string gives Mid "" and therefore False.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10 = True
            Else
                RMoney10 = False
            End If
            ' TSaleE is applied only when it is exactly two characters long. Example: "01" checks
            ' TSaleE2. Any other value keeps the default set above.
            If Len(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If
            End If
            Me.Text = Sum_Rec.Shortcut2 & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' With no stored header, Read_NumB_StockF assigns new numbers, and the caption marks
            ' the record as new.
            Read_NumB_StockF(CodeInv, NoInv, Sum_Rec.NumInv, Sum_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = Sum_Rec.Shortcut2 & " / " & Users_UserName & " - " & LCommand(2)
        End If

        If OpenHistory = False Then
            ' A Stock_I row with Num = -7 and SDesc equal to this UUID links the invoice to a
            ' contract. Its Note holds the database that contains the Stock_L contract row.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & UUID & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString
                CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString
                ' The connection switches to that database only when it differs from DataName, and
                ' switches back after the contract fields are read.
                If DataName <> CoD Then Check_DatabaseName(CoD, True)
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & CoUUID & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                ArNoInvContract.SelectedIndex = ArNoInvContract.FindString(DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString)
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex
                ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                If CoD <> DataName Then GeneralConnection(DataName, False)
            End If
        End If
        ' All tables in DS are emptied here, not only the ones read above.
        DS.Clear()
        ' dano stays False while the fields are being filled and turns True only here.
        dano = True
        ' In a single-line If, both Ref and SumNumbers run only when the condition holds.
        If MR = True Or Sum_Rec.Check(0) = False Then Ref() : SumNumbers(1, False)
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Me.Tag, 11, False, TPayE.Text, True)
        ' IsChanged is cleared after all the field assignments above.
        IsChanged = False : Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no Stock_F record uses this invoice number in the same series, or when
    ''' the match is the current record (NumRec). The series is CodeInv when Sum_Rec.NumInv is empty
    ''' and NoInv otherwise. Example: NumInv "15" found with Number 42 while NumRec is 40 gives Ok =
    ''' False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Sum_Rec.NumInv = "" Then
            ' Single quotes are doubled so they stay inside the SQL string literal.
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            ' Only the first matching row is compared.
            If DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf Not DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("Stock_F").Clear()
    End Sub
#End Region
End Class
