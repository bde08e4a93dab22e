''' <summary>
''' Edits rows of payments against accounts and documents and saves each row, or run of matching
''' rows, as one ACC_D voucher with a Stock_D line and per-row account entries. Me_Load reads the
''' voucher settings into Cash_Rec, and Ref resets DG to 50 blank rows. Keys, F4 and double-clicks
''' open the floating Text1, ACombo1 or TDate editor, or a picker form, over the current cell.
''' PSetCellValue commits the editor through Check_Wafa's lookups and marks the row with "X" in
''' column 23. Enter at a row's end, or CmdSave through S_Save, hands marked rows to SaveRec, while
''' SumNumbers keeps Qty, Total and Paid current.
''' </summary>
Public Class FrmQNE8
    ''' <summary>
    ''' Result flag shared by SaveRec, S_Save and Sub_Exit. S_Save reads it back after the last
    ''' SaveRec, and Sub_Exit closes the form only if it is still True after an optional save.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' Voucher code taken from tCodeInv on load. In SaveRec, 4 puts each line's amount in Maden and
    ''' 5 puts it in Daen, and the same value is written as the Code of the ACC_D record.
    ''' </summary>
    Private CodeInv As Byte
    ''' <summary>
    ''' Set first from tNoInv, then replaced in Ref by Cash_Rec.Shortcut1. Every ACC_D, Stock_D and
    ''' voucher write in SaveRec carries this value.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' True once the form may close; Me_FormClosing cancels the close while it is False.
    ''' </summary>
    Private SExit As Boolean
    ''' <summary>
    ''' Scratch DataSet for every query here. Each user clears it after reading, so the next
    ''' Read_To_DataSet does not find rows left from the one before.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' UUID of the ACC_D record SaveRec is writing; it is empty for a new voucher until
    ''' Add_Empty_Rec fills it.
    ''' </summary>
    Private UUID As String = ""
    ''' <summary>
    ''' Exchange rates filled by Read_Money in the same order as SMoney's entries, so one index
    ''' selects both an entry and its rate.
    ''' </summary>
    Private LSolM As New ListBox
    ''' <summary>
    ''' Set from Cash_Rec.TableType on a right-click, so that EditAC_Click opens the matching
    ''' account form.
    ''' </summary>
    Private MenuType As Byte = 0
    Private Cash_Rec As Cash_Recs
    ''' <summary>
    ''' Filled by Read_SNoInv in step with ACombo1's type list. ArNoInv holds each type's NoInv and
    ''' LCodeInv its code, and Check_Wafa reads both by ACombo1's index.
    ''' </summary>
    Private ArNoInv As New ComboBox
    Private LCodeInv As New ComboBox
    ''' <summary>
    ''' Column widths, captions and 1-based display positions from Read_Flex_Records, one item per
    ''' column in column order; DG_Size applies them.
    ''' </summary>
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox
    ''' <summary>
    ''' True after any unsaved edit. Majed enables CmdSave from it, and Sub_Exit asks about saving
    ''' only while CmdSave is enabled.
    ''' </summary>
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True while one of the floating editors is open. DG_CellClick commits the editor when it is
    ''' set, Escape and PSetCellValue clear it, and Activation_FrmAL01 uses it to choose which row
    ''' to fill.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Cell under the open editor, recorded by Activation_Item, so the commit targets that cell
    ''' even after DG's current cell has moved.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Holds CCell results and dialog results; each loop in this class declares its own i instead.
    ''' </summary>
    Private i As Integer

    Public Sub New()
        InitializeComponent()
        ' Me_Load is attached here, after InitializeComponent has created the controls it fills.
        AddHandler Me.Load, AddressOf Me_Load
    End Sub
    ''' <summary>
    ''' Takes the voucher type from tNoInv and tCodeInv, set by the caller, reads its settings and
    ''' opens with 50 empty rows.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Read_TVoucher(7) runs first because C_Labels and DG_Size take their texts from
        ' TVoucher07.
        Read_TVoucher(7)
        C_Labels()
        ' NoInv from tNoInv serves only as the key for Read_Cash_Rec; Ref later replaces it with
        ' Cash_Rec.Shortcut1.
        NoInv = tNoInv
        CodeInv = tCodeInv
        ' Cash_Rec must be read before Get_Fields and Ref, which use its columns and defaults.
        Read_Cash_Rec(0, NoInv, CodeInv, Cash_Rec)
        Read_PartName(NameD, "ACC_D", "NameD")
        ' Read_Money fills SMoney and LSolM in parallel, which Money_SelectedIndexChanged relies
        ' on.
        Read_Money(SMoney, LSolM)
        ' Get_Fields must run before Ref, whose DG_Size call applies the lists it fills.
        Get_Fields()
        Ref()
    End Sub
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal; for example it's
    ''' becomes it''s. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function Quote_Value(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Sets captions, tool tips and button texts from TVoucher07 and LCommand. Ref later appends
    ''' Shortcut2 to Text, so this must run first.
    ''' </summary>
    Private Sub C_Labels()
        Text = TVoucher07(21)

        Label40.Text = TVoucher07(22) & " : "

        Label39.Text = TVoucher07(23) & " : "
        Label5.Text = TVoucher07(7) & " : "
        SP.Text = TVoucher07(24)
        Audit.Text = TVoucher07(25)
        Send.Text = TVoucher07(26)

        EditAC.Text = TVoucher07(33)
        MoveAC.Text = TVoucher07(34)

        ToolTip1.SetToolTip(Qty, TVoucher07(39))
        ToolTip1.SetToolTip(Total, TVoucher07(19))
        ToolTip1.SetToolTip(Paid, TVoucher07(20))

        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdFields.Text = LCommand(22)
    End Sub
    ''' <summary>
    ''' Applies widths through CCel_Size, then captions and display order; a Serial_List value of 1
    ''' gives DisplayIndex 0. Columns 1 and 2 then get TableType-specific headers that override the
    ''' field captions, and a TableType outside 0 to 2 keeps the captions. On Error Resume Next lets
    ''' the loop carry on past any column that fails.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG

            Module08.CCel_Size(DG, Width_List)
            For i As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(i).HeaderText = Caption_List.Items(i)
                .Columns(i).DisplayIndex = Serial_List.Items(i) - 1
            Next i
            If Cash_Rec.TableType = 0 Then
                .Columns(1).HeaderText = TVoucher07(27)
                .Columns(2).HeaderText = TVoucher07(28)
            ElseIf Cash_Rec.TableType = 1 Then
                .Columns(1).HeaderText = TVoucher07(29)
                .Columns(2).HeaderText = TVoucher07(30)
            ElseIf Cash_Rec.TableType = 2 Then
                .Columns(1).HeaderText = TVoucher07(31)
                .Columns(2).HeaderText = TVoucher07(32)
            End If

        End With
    End Sub
    ''' <summary>
    ''' Clears the three lists first, so a second call from CmdFields_Click replaces their items
    ''' instead of appending. 138 is the same number CmdFields_Click puts in T_NumRec before showing
    ''' FrmFixedE.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        Module01.Read_Flex_Records(Serial_List, Caption_List, Width_List, 138)

    End Sub
    ''' <summary>
    ''' Resets the form to an empty voucher screen, using the settings Me_Load read into Cash_Rec.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next

        ' RowCount is read once when the loop starts, so removing row 0 that many times empties
        ' DG.
        For i As Integer = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next i
        NoInv = Cash_Rec.Shortcut1

        ' Text already holds C_Labels' caption, and Shortcut2 is appended to it.
        Text = Text & " - " & Cash_Rec.Shortcut2
        Send.Checked = Cash_Rec.Check(0)

        DG_Size()

        SMoney.Text = Cash_Rec.Money

        SP.Checked = Users_Check(19)

        NameD.Text = Users_PartName
        Audit.Checked = False

        With DG
            ' Fifty blank rows form the entry area.
            .RowCount = .RowCount + 50
        End With
        ' SumNumbers zeroes the totals for the empty rows. IsChanged is reset after it, so Majed
        ' shows the fresh screen with CmdSave disabled.
        SumNumbers()

        IsChanged = False
        Majed()

    End Sub
    ''' <summary>
    ''' Commits an editor's text to column Col of Row, resolving it by column. Columns 1 and 2 look
    ''' up ACC_A by code or name, 3 and 9 resolve the text against ACombo1's list, 4 searches
    ''' Stock_F for a document, and other columns take the trimmed text. A lookup with exactly one
    ''' hit fills the row directly, while zero or several hits open a picker seeded with the text.
    ''' Blank text in column 4, and text that no entry starts with in column 3 or 9, leaves the cell
    ''' as it was.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG

            If (Col = 1 Or Col = 2) And TextValue <> "" Then
                If Col = 1 Then
                    ' DatabaseType 1 compares NoName with the literal False and the other types
                    ' compare it with the string 'False'. SSP(0)'s text is appended to either
                    ' query.
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & TextValue.Replace("'", "''") & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & TextValue.Replace("'", "''") & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                ElseIf Col = 2 Then
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & TextValue.Replace("'", "''") & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & TextValue.Replace("'", "''") & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                End If
                ' Only a single match counts as the answer. A code or name held by two accounts
                ' goes to the picker so the user can choose.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    Module09.Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                Else
                    If Col = 1 Then
                        ' DS is cleared before the picker because Activation_FrmAL01 reads into
                        ' the same ACC_A table.
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    ElseIf Col = 2 Then
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If

                DS.Clear()
            ElseIf Col = 3 And ACombo1.FindString(TextValue) = -1 Then

            ElseIf Col = 3 And ACombo1.FindString(TextValue) > -1 Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Changing the type clears columns 4 to 8, 11, 13, 16, 18, 25 and 26, which were
                ' filled for the old type, and resets column 9 to MethodOfPay2(0). Choosing the
                ' same type again keeps them.
                If .Item(3, Row).Value <> TextValue Then
                    .Item(4, Row).Value = ""
                    .Item(5, Row).Value = ""
                    .Item(6, Row).Value = ""
                    .Item(7, Row).Value = ""
                    .Item(8, Row).Value = ""
                    .Item(9, Row).Value = MethodOfPay2(0)
                    .Item(11, Row).Value = ""
                    .Item(13, Row).Value = ""
                    .Item(14, Row).Value = ""
                    .Item(15, Row).Value = ""
                    .Item(16, Row).Value = ""
                    .Item(18, Row).Value = ""
                    .Item(25, Row).Value = ""
                    .Item(26, Row).Value = ""
                End If
                ACombo1.SelectedIndex = k
                ' Read_SNoInv fills ArNoInv and LCodeInv alongside ACombo1, so the same index
                ' gives the type's NoInv and code for columns 14 and 15.
                .Item(14, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(15, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                .Item(3, Row).Value = TextValue
                ' SumNumbers runs again because column 4 may have been cleared, and a row with an
                ' empty column 4 no longer counts.
                SumNumbers()
            ElseIf Col = 4 And TextValue.Trim = "" Then

            ElseIf (Col = 4) And (.Item(3, Row).Value <> "") And (TextValue <> "") Then
                ' The row's database name in column 18 is kept before the lookup because the
                ' picker may rewrite column 18.
                Dim RowData As String = Convert.ToString(.Item(18, Row).Value)
                If (.Item(18, Row).Value <> DataName) And (.Item(18, Row).Value <> "") Then Check_DatabaseName(.Item(18, Row).Value, True)
                ' NumInv is matched with LIKE '%text%', so 12 also matches 112 and 1203; only a
                ' single hit fills the row.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%' And [NoInv] = '" & Quote_Value(.Item(14, Row).Value) & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 1 Then
                    ' Val(SolM.Text) passes the current rate into the row fill.
                    Module09.Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                    SumNumbers()
                Else
                    DS.Clear()
                    Activation_FrmSL1(TextValue, Row)
                End If
                DS.Clear()
                ' The connection returns to DataName only when the start of this branch switched
                ' away from it.
                If (RowData <> DataName) And (RowData <> "") Then GeneralConnection(DataName, False)
            ElseIf (Col = 9) And ACombo1.FindString(TextValue) = -1 Then
            ElseIf Col = 9 And ACombo1.FindString(TextValue) > -1 Then
                ' A typed prefix takes the first method it starts; a whole name takes that method.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' ACombo1 holds the methods loaded by Read_MOfPay when this editor was opened.
                .Item(9, Row).Value = TextValue
            Else
                ' Every other column takes the text trimmed, which is also how an empty code or
                ' name clears column 1 or 2.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes the value of whichever editor is visible into column Col of Row and hides it, trying
    ''' Text1 first, then TDate, then ACombo1. Column 8 from Text1 is checked against a limit
    ''' derived from column 16 instead of going through Check_Wafa. Afterwards the old and new text
    ''' are compared, so re-entering the same value does not mark the row.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' OldValue is kept as a string so the comparison at the end works whatever type the
            ' cell held.
            Dim OldValue As String = Convert.ToString(.Item(Col, Row).Value)
            If Text1.Visible Then
                If Col = 8 And Users_Check(33) Then
                    ' Column 7 is forced to at least 1 before it is used as a multiplier or
                    ' divisor below.
                    If Val(.Item(7, Row).Value) = 0 Then
                        .Item(7, Row).Value = 1
                    End If
                    ' With Users_Check(33), the limit is column 16 times column 7 over SolM,
                    ' rounded to Users_Digits; column 16 of 1000, column 7 of 1 and SolM of 4 give
                    ' 250. An amount equal to the limit sets column 12 to LMessage(75) and a
                    ' smaller one to LMessage(78). A larger one shows LMessage(131) and puts the
                    ' limit in column 8.
                    If Val(Text1.Text) <= Math.Round(Val(.Item(16, Row).Value) * (Val(.Item(7, Row).Value) / Val(SolM.Text)), Users_Digits) Then
                        .Item(Col, Row).Value = Val(Text1.Text)

                        If Val(Text1.Text) = Math.Round(Val(.Item(16, Row).Value) * (Val(.Item(7, Row).Value) / Val(SolM.Text)), Users_Digits) Then
                            .Item(12, Row).Value = LMessage(75)
                        Else
                            .Item(12, Row).Value = LMessage(78)
                        End If
                    Else
                        MsgBox(LMessage(131), vbExclamation, STitle)
                        .Item(Col, Row).Value = Math.Round(Val(.Item(16, Row).Value) * (Val(.Item(7, Row).Value) / Val(SolM.Text)), Users_Digits)
                    End If
                    SumNumbers()
                ElseIf Col = 8 And Not Users_Check(33) Then
                    If Val(.Item(7, Row).Value) = 0 Then
                        .Item(7, Row).Value = 1
                    End If
                    If Val(Text1.Text) <= Math.Round(Val(.Item(16, Row).Value) * (Val(SolM.Text) / Val(.Item(7, Row).Value)), Users_Digits) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        If Val(Text1.Text) = Math.Round(Val(.Item(16, Row).Value) * (Val(SolM.Text) / Val(.Item(7, Row).Value)), Users_Digits) Then
                            .Item(12, Row).Value = LMessage(75)
                        Else
                            .Item(12, Row).Value = LMessage(78)
                        End If
                    Else
                        MsgBox(LMessage(131), vbExclamation, STitle)
                        .Item(Col, Row).Value = Math.Round(Val(.Item(16, Row).Value) * (Val(SolM.Text) / Val(.Item(7, Row).Value)), Users_Digits)
                    End If
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' A date for which Check_For_Quarter returns True is replaced by today before it
                ' is written.
                If Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                ' Dates are stored as dd/MM/yyyy text, the pattern that SaveRec and the F4 and
                ' double-click handlers parse back with ParseExact.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' A changed value marks its row for saving, as SomethingChanged does for the pickers.
            If Convert.ToString(.Item(Col, Row).Value) <> OldValue Then
                If Not IsChanged Then
                    IsChanged = True
                    Majed()
                End If
                ' "X" in column 23 marks the row for S_Save and SaveRec; a row already marked
                ' stays marked.
                If .Item(23, Row).Value = "" Then .Item(23, Row).Value = "X"
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Places one editor over DG's current cell: 1 opens ACombo1, 2 opens Text1 and 3 opens TDate.
    ''' Each editor takes the cell's size and colours, and its position is the cell's display
    ''' rectangle shifted by DG's Left and Top. bDoNotEdit, LastRow and LastCol are set first, so
    ''' the later commit goes to this cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim TmpCell As DataGridViewCell, Rectangle As Rectangle
            TmpCell = DG.CurrentCell
            Rectangle = DG.GetCellDisplayRectangle(TmpCell.ColumnIndex, TmpCell.RowIndex, True)
            ' ACombo1 keeps its previous MaxLength for columns other than 3 and 9.
            If LastCol = 3 Then
                ACombo1.MaxLength = 15
            ElseIf LastCol = 9 Then
                ACombo1.MaxLength = 20
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = Rectangle.Left + DG.Left
            ACombo1.Top = Rectangle.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim TmpCell As DataGridViewCell, Rectangle As Rectangle
            TmpCell = DG.CurrentCell
            Rectangle = DG.GetCellDisplayRectangle(TmpCell.ColumnIndex, TmpCell.RowIndex, True)
            ' Text limits follow the column: 9 characters for the code, 50 for the name, 15 for
            ' the document number, 255 for columns 10 and 12, and 12 for the rest.
            If LastCol = 1 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 2 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 15
            ElseIf LastCol = 10 Or LastCol = 12 Then
                Text1.MaxLength = 255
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
        ElseIf A = 3 Then
            Dim TmpCell As DataGridViewCell, Rectangle As Rectangle
            TmpCell = DG.CurrentCell
            Rectangle = DG.GetCellDisplayRectangle(TmpCell.ColumnIndex, TmpCell.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = Rectangle.Left + DG.Left
            TDate.Top = Rectangle.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens one of three account pickers, chosen by Cash_Rec.TableType 0, 1 or 2, each only when
    ''' its permission holds; tCode and tName carry the search text in. On OK or Yes, the chosen
    ''' account is read again from ACC_A by the UUID in column 0 of the picker's current row and
    ''' copied into the row. With no permission for the table type, nothing opens.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) And Cash_Rec.TableType = 0 Then
            Dim F1 As New FrmALE01
            tCode = ttCode
            tName = ttName
            ' The dialog result lands in the shared field i.
            i = F1.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.OK Or i = Windows.Forms.DialogResult.Yes Then
                ' The current row, or the passed Row while an editor's value is being committed.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Quote_Value(F1.DG.Item(0, F1.DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' An account whose NoName is True is passed over, matching the NoName filter
                    ' in Check_Wafa's lookups.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Module09.Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                    End If
                End If
                DS.Clear()
                SumNumbers()
                ' SomethingChanged marks whatever row is current in DG.
                SomethingChanged()
            End If
        ElseIf Users_EmpChk(51) And Cash_Rec.TableType = 1 Then
            Dim F2 As New FrmALE02
            tCode = ttCode
            tName = ttName
            i = F2.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.OK Or i = Windows.Forms.DialogResult.Yes Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Quote_Value(F2.DG.Item(0, F2.DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Module09.Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                    End If
                End If
                DS.Clear()
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf Users_EmpChk(61) And Cash_Rec.TableType = 2 Then
            Dim F3 As New FrmALE03
            tCode = ttCode
            tName = ttName
            i = F3.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.OK Or i = Windows.Forms.DialogResult.Yes Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Quote_Value(F3.DG.Item(0, F3.DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Module09.Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                    End If
                End If
                DS.Clear()
                SumNumbers()
                SomethingChanged()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a document picker for the row's type and copies the chosen Stock_F document into the
    ''' row. Nothing happens while column 3 is empty, and otherwise the Row argument is replaced by
    ''' DG's current row. The type code in column 15 chooses the form: 1 or 3, 0 or 2, 4 to 6, 23 to
    ''' 26 and 33 to 37 each have their own form and permission, and any other code opens none.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        If DG.Item(3, DG.CurrentRow.Index).Value = "" Then Exit Sub
        Row = DG.CurrentRow.Index
        ' The picker's inputs go out through the globals: the search text, the type's NoInv and
        ' code, and the row's account code and name. tGroup and tCodeR are emptied.
        gStr = SNumInv
        tGroup = ""
        tCodeR = ""
        tNoInv = DG.Item(14, Row).Value
        tCodeInv = Val(DG.Item(15, Row).Value)
        tCode = DG.Item(1, Row).Value
        tName = DG.Item(2, Row).Value
        If (Val(DG.Item(15, Row).Value) = 1 Or Val(DG.Item(15, Row).Value) = 3) And Users_CheckL(61) Then
            With New FrmSLE11
                ' The row's database name from column 18 travels to the picker in Tag.
                .Tag = DG.Item(18, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Quote_Value(.DG.Item(0, .DG.CurrentRow.Index).Value) & "'", "Stock_F", DS)
                    Module09.Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                    ' An empty LastDataBase clears column 18. Otherwise the connection goes back
                    ' to DataName and column 18 keeps the other database's name, which Check_Wafa
                    ' and SaveRec read later.
                    If .LastDataBase.Text = "" Then
                        DG.Item(18, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(18, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers()
                    SomethingChanged()
                End If
            End With
        ElseIf (Val(DG.Item(15, Row).Value) = 0 Or Val(DG.Item(15, Row).Value) = 2) And Users_CheckL(51) Then
            With New FrmSLE12
                .Tag = DG.Item(18, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Quote_Value(.DG.Item(0, .DG.CurrentRow.Index).Value) & "'", "Stock_F", DS)
                    Module09.Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                    If .LastDataBase.Text = "" Then
                        DG.Item(18, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(18, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers()
                    SomethingChanged()
                End If
            End With
        ElseIf (Val(DG.Item(15, Row).Value) >= 4 And Val(DG.Item(15, Row).Value) <= 6) And Users_CheckL(71) Then
            With New FrmSLE13
                .Tag = DG.Item(18, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Quote_Value(.DG.Item(0, .DG.CurrentRow.Index).Value) & "'", "Stock_F", DS)
                    Module09.Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                    If .LastDataBase.Text = "" Then
                        DG.Item(18, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(18, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers()
                    SomethingChanged()
                End If
            End With
        ElseIf (Val(DG.Item(15, Row).Value) >= 23 And Val(DG.Item(15, Row).Value) <= 26) And Users_CheckL(121) Then
            With New FrmSLE61
                .Tag = DG.Item(18, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Quote_Value(.DG.Item(0, .DG.CurrentRow.Index).Value) & "'", "Stock_F", DS)
                    Module09.Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                    If .LastDataBase.Text = "" Then
                        DG.Item(18, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(18, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers()
                    SomethingChanged()
                End If
            End With
        ElseIf (Val(DG.Item(15, Row).Value) >= 33 And Val(DG.Item(15, Row).Value) <= 37) And Users_CheckL(121) Then
            With New FrmSLE70
                .Tag = DG.Item(18, Row).Value.ToString
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Quote_Value(.DG.Item(0, .DG.CurrentRow.Index).Value) & "'", "Stock_F", DS)
                    Module09.Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                    If .LastDataBase.Text = "" Then
                        DG.Item(18, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(18, Row).Value = .LastDataBase.Text
                    End If
                    SumNumbers()
                    SomethingChanged()
                End If
            End With
        End If
        ' DS is cleared here once for every branch.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Opens an editor for a key pressed on DG. Chr(0) edits the current value, while any other key
    ''' except Enter (13) and Escape (27) starts from an empty editor and replays the key. Columns
    ''' 5, 6, 7 and 11 return at once. Column 3 and 9 get ACombo1 loaded with types or payment
    ''' methods, column 0 gets TDate, and the rest get Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If (Col >= 5 And Col <= 7) Or Col = 11 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Chr(0) is F2, which DG_KeyDown passes in.
            If Asc(KeyCode) = 0 Then
                If Col = 3 Then
                    ' Read_SNoInv refills ACombo1 together with ArNoInv and LCodeInv before
                    ' Activation_Item shows it.
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 0 Then
                    Activation_Item(3)
                    ' An empty date cell opens TDate on today; otherwise the cell's text is
                    ' assigned to TDate.Value.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = Now.Date
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' {End} moves the caret past the existing text so typing appends to it; the date
                ' picker gets none.
                If Col <> 0 Then System.Windows.Forms.SendKeys.Send("{End}")
            Else
                If Col = 3 Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    ' Key_Text turns the pressed character into a SendKeys string, so the first
                    ' key lands in the new editor.
                    System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 0 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = Now.Date
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    System.Windows.Forms.SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes row Row, if column 23 marks it with "X", as an ACC_D voucher and returns True. An
    ''' unmarked row returns True without any write, and a marked row with an empty column 13 shows
    ''' LMessage(149) and returns False. Rows sharing the voucher number in column 17 form one
    ''' voucher: its total is their column 8 sum, and each row gets its own
    ''' Save_Accounts_To_Vouchers entry. An existing voucher is passed to
    ''' RemoveVouchersAccountsBalance and loses its Stock_D 'AA' line before the rewrite, while a
    ''' new one gets its number and UUID from Add_Empty_Rec.
    ''' </summary>
    Private Function SaveRec(ByVal Row As Integer) As Boolean
        On Error Resume Next
        With DG

            ' When Check_Sync(True) is True nothing is written, and the function ends without
            ' reaching Return, so it gives False.
            If Check_Sync(True) Then
                Ok = False
            Else
                If .Item(23, Row).Value = "X" Then
                    If .Item(13, Row).Value = "" Then
                        MsgBox(LMessage(149), vbExclamation, STitle)
                        .Focus()
                        Ok = False
                    Else
                        ' Column 17 holds the ACC_D voucher number and its Tag holds the record's
                        ' UUID; 0 means the row was never saved.
                        Dim NoD As Integer = Val(.Item(17, Row).Value)

                        ' NumP is set to 1 and stored in column 24 of each line of the voucher
                        ' below.
                        NumP = 1
                        Cursor = Cursors.WaitCursor

                        Open_Net()
                        UUID = .Item(17, Row).Tag.ToString

                        If Row > 0 Then
                            ' An unsaved row that repeats the previous row's account code, method
                            ' and columns 19 to 22 joins the previous row's voucher, taking that
                            ' row's UUID, number and Tag. The Enter handlers copy columns 19 to 22
                            ' down into empty rows, which makes such runs common.
                            If .Item(1, Row).Value = .Item(1, Row - 1).Value And .Item(9, Row).Value = .Item(9, Row - 1).Value And .Item(19, Row).Value = .Item(19, Row - 1).Value And .Item(20, Row).Value = .Item(20, Row - 1).Value And .Item(21, Row).Value = .Item(21, Row - 1).Value And .Item(22, Row).Value = .Item(22, Row - 1).Value And Val(.Item(17, Row).Value) = 0 Then
                                UUID = .Item(17, Row - 1).Tag.ToString
                                NoD = Val(.Item(17, Row - 1).Value)
                                .Item(17, Row).Tag = .Item(17, Row - 1).Tag
                                .Item(17, Row).Value = Val(.Item(17, Row - 1).Value)
                                .Item(24, Row).Value = Val(.Item(24, Row - 1).Value) + 1
                            End If
                        End If
                        ' A new voucher has no UUID or receipt number yet. An existing one takes
                        ' its NumRec from ACC_D into tTPay for History_Check.
                        If NoD = 0 Then
                            UUID = ""
                            tTPay = ""
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & Quote_Value(UUID) & "'", "ACC_D", DS)
                            If DS.Tables("ACC_D").Rows.Count <> 0 Then
                                tTPay = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
                            Else
                                tTPay = ""
                            End If
                            DS.Tables("ACC_D").Clear()
                        End If
                        ' History_Check with 62 records the row before it changes, using the text
                        ' of columns 2, 8 and 6.
                        Last_UUID_History = UUID
                        History_Check(62, tTPay, Cash_Rec.Shortcut2, .Item(2, Row).Value & " - " & .Item(8, Row).Value & " " & .Item(6, Row).Value)

                        ' SS starts as RemoveVouchersAccountsBalance's result. For an existing
                        ' voucher it is then replaced by the ACC_D NumRec, and for a new one
                        ' Read_NumB_ACC_D sets it.
                        Dim SS As String = RemoveVouchersAccountsBalance(UUID, 0, "")
                        Dim TNumB As Integer, tTCodeD As Integer
                        ' For an existing voucher NumB, NumRec and NumCodeD are read back, so the
                        ' rewrite keeps its numbers.
                        If NoD <> 0 Then
                            DataDelete("Stock_D", " Where [CodeA] = 'AA' And [NumInv] = '" & Quote_Value(UUID) & "'", SS, NoInv, 0, False)
                            Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & Quote_Value(UUID) & "'", "ACC_D", DS)
                            TNumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
                            SS = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
                            tTCodeD = DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString
                        End If

                        Dim tTotal As Double = 0
                        DS.Clear()
                        ' TDate doubles as a date holder during the save. Column 0's dd/MM/yyyy
                        ' text is read by that pattern, whatever the culture's own date order.
                        TDate.Value = Now.Date

                        ' tTotal sums column 8 over every row already carrying this voucher
                        ' number; rows with 12 in column 17 and amounts of 100 and 50 give 150. A
                        ' new voucher has NoD 0, matches no row, and falls back to its own column
                        ' 8.
                        For i As Integer = 0 To .RowCount - 1
                            If NoD = Val(.Item(17, i).Value) And Val(.Item(17, i).Value) <> 0 Then
                                tTotal += Val(.Item(8, i).Value)
                            End If
                        Next i

                        If tTotal = 0 Then
                            tTotal = Val(.Item(8, Row).Value)
                        End If

                        ' A new voucher gets NumB, NumCodeD and SS from Read_NumB_ACC_D, then an
                        ' empty ACC_D record from Add_Empty_Rec. Its number and UUID go into
                        ' column 17 and that cell's Tag, so the loop below finds this row.
                        If NoD = 0 Then
                            Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, TNumB, tTCodeD, SS)
                            History_Check(61, SS, Cash_Rec.Shortcut2, .Item(2, Row).Value & " - " & .Item(8, Row).Value & " " & .Item(6, Row).Value)
                            NoD = Add_Empty_Rec(12, "ACC_D", CodeInv, SS, NoInv, UUID)
                            .Item(17, Row).Value = NoD
                            .Item(17, Row).Tag = UUID
                        End If
                        ' An empty date cell takes today, which was put in TDate above.
                        If .Item(0, Row).Value = "" Then
                            .Item(0, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                        End If
                        ' ParseExact with the dd/MM/yyyy pattern reads the cell whatever the
                        ' culture's date order. Text in another form raises an error that On Error
                        ' Resume Next passes over, leaving today in TDate.
                        TDate.Value = Date.ParseExact(Convert.ToString(.Item(0, Row).Value), "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture)

                        ' PayDys becomes the position of the row's method in MethodOfPay2, 0 to 4,
                        ' and is written to Stock_D's SolM. Column 27 holds the chosen CodeD.
                        Dim PayDys As String = 0
                        Dim CaseCode As String = Val(.Item(27, Row).Value)

                        ' While column 27 is 0, a default CodeD is chosen by method and stored
                        ' back. Method 0 takes Users_CPOSBox or else Cash_Rec.Code1, 1 takes
                        ' Code2, 2 and 4 take Users_CPOSBank or else Code3, and 3 takes Code4. A
                        ' non-zero column 27 is kept and only PayDys is set. A method outside
                        ' MethodOfPay2(0) to (4) leaves PayDys at 0.
                        If .Item(9, Row).Value = MethodOfPay2(0) And CaseCode = "0" Then
                            If Users_CPOSBox = "" Then
                                CaseCode = Cash_Rec.Code1
                            Else
                                CaseCode = Users_CPOSBox
                            End If
                            .Item(27, Row).Value = CaseCode
                            PayDys = 0
                        ElseIf .Item(9, Row).Value = MethodOfPay2(1) And CaseCode = "0" Then
                            CaseCode = Cash_Rec.Code2
                            .Item(27, Row).Value = CaseCode
                            PayDys = 1
                        ElseIf .Item(9, Row).Value = MethodOfPay2(2) And CaseCode = "0" Then
                            If Users_CPOSBank = "" Then
                                CaseCode = Cash_Rec.Code3
                            Else
                                CaseCode = Users_CPOSBank
                            End If
                            .Item(27, Row).Value = CaseCode
                            PayDys = 2
                        ElseIf .Item(9, Row).Value = MethodOfPay2(3) And CaseCode = "0" Then
                            CaseCode = Cash_Rec.Code4
                            .Item(27, Row).Value = CaseCode
                            PayDys = 3
                        ElseIf .Item(9, Row).Value = MethodOfPay2(4) And CaseCode = "0" Then
                            If Users_CPOSBank = "" Then
                                CaseCode = Cash_Rec.Code3
                            Else
                                CaseCode = Users_CPOSBank
                            End If
                            .Item(27, Row).Value = CaseCode
                            PayDys = 4
                        ElseIf .Item(9, Row).Value = MethodOfPay2(0) And CaseCode <> "0" Then
                            PayDys = 0
                        ElseIf .Item(9, Row).Value = MethodOfPay2(1) And CaseCode <> "0" Then
                            PayDys = 1
                        ElseIf .Item(9, Row).Value = MethodOfPay2(2) And CaseCode <> "0" Then
                            PayDys = 2
                        ElseIf .Item(9, Row).Value = MethodOfPay2(3) And CaseCode <> "0" Then
                            PayDys = 3
                        ElseIf .Item(9, Row).Value = MethodOfPay2(4) And CaseCode <> "0" Then
                            PayDys = 4
                        End If

                        ' CodeInv 4 puts the total in Maden and sets Betwen equal to it. CodeInv 5
                        ' puts it in Daen and sets Betwen to its negative, so a total of 150 gives
                        ' Betwen -150. Any other CodeInv leaves all three at 0.
                        Dim Maden As Double, Daen As Double, BBetween As Double
                        If CodeInv = 4 Then
                            Maden = tTotal
                            Daen = 0
                            BBetween = Maden
                        ElseIf CodeInv = 5 Then
                            Daen = tTotal
                            Maden = 0
                            BBetween = -Daen
                        End If

                        ' One UPDATE rewrites the whole ACC_D header: the numbers, date, currency
                        ' and rate, CodeD, NameD, the note from column 12, and the SP, Audit and
                        ' Send flags, which Change_To_String turns into SQL text.
                        DataUpDate("ACC_D", "[NumB] = " & TNumB & ", [Code] = " & CodeInv & ", [NumRec] = '" & Quote_Value(SS) & "', [NumCodeD] = " & tTCodeD & ", [Date] = '" & Format(TDate.Value, S_Date) & "', [NoInv] = '" & Quote_Value(NoInv) & "', [SSendE] = '', [NoInvE] = '" & Quote_Value(Cash_Rec.Shortcut2) & "', [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Betwen] = " & BBetween & ", [Money] = '" & Quote_Value(SMoney.Text.Trim) & "', [SolM] = " & Val(SolM.Text) & ", [CodeD] = '" & Quote_Value(CaseCode) & "', [NameD] = '" & Quote_Value(NameD.Text) & "', [Note] = '" & (.Item(12, Row).Value & "").Trim.Replace("'", "''") & "', " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[Send] = " & Change_To_String(Send.Checked) & ", " & "[UserName] = '" & Quote_Value(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Quote_Value(UUID) & "'", SS, NoInv, 0, False)

                        Dim tSCount As Integer
                        ' tSCount encodes Cash_Rec.Check(2) and Check(3): both False gives -1,
                        ' only Check(3) gives 0, only Check(2) gives 1, and both give 2.
                        If Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = False Then
                            tSCount = -1
                        ElseIf Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = True Then
                            tSCount = 0
                        ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = False Then
                            tSCount = 1
                        ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = True Then
                            tSCount = 2
                        End If

                        ' Each row of the voucher is unmarked and given NumP in column 24. An
                        ' empty column 10 gets a description built from its type and document
                        ' number. The row is then passed with its own Maden or Daen amount to
                        ' Save_Accounts_To_Vouchers.
                        For i As Integer = 0 To .RowCount - 1
                            If NoD = Val(.Item(17, i).Value) And Val(.Item(17, i).Value) <> 0 Then
                                If CodeInv = 4 Then
                                    Maden = Val(.Item(8, i).Value)
                                    Daen = 0
                                ElseIf CodeInv = 5 Then
                                    Daen = Val(.Item(8, i).Value)
                                    Maden = 0
                                End If

                                .Item(23, i).Value = ""
                                .Item(24, i).Value = NumP
                                If .Item(10, i).Value = "" Then .Item(10, i).Value = .Item(3, i).Value & " - " & .Item(4, i).Value

                                Save_Accounts_To_Vouchers(Daen, Maden, .Item(1, i).Value, .Item(2, i).Value, .Item(25, i).Value, .Item(26, i).Value, .Item(10, i).Value, SMoney.Text, Val(SolM.Text), "", .Item(14, i).Value, Val(.Item(15, i).Value), .Item(4, i).Value, .Item(13, i).Value, 0, TDate.Value, UUID, SS, NoInv, SMoney.Text, SolM.Text, Send.Checked, CaseCode, tSCount, .Item(18, i).Value, CodeInv)

                            End If
                        Next i
                        ' Only method MethodOfPay2(1) keeps columns 19, 21 and 22; any other
                        ' method empties them before the Stock_D line is written.
                        If .Item(9, Row).Value <> MethodOfPay2(1) Then
                            .Item(19, Row).Value = ""
                            .Item(21, Row).Value = ""
                            .Item(22, Row).Value = ""
                        End If
                        ' Column 20 falls back to the voucher date, and TDate is then loaded from
                        ' it for the Stock_D insert.
                        If .Item(20, Row).Value = "" Then .Item(20, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                        TDate.Value = .Item(20, Row).Value
                        ' Each save inserts one 'AA' line in Stock_D keyed by the voucher UUID;
                        ' for an existing voucher, the delete above removed the previous one.
                        DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & Quote_Value(UUID) & "', 'AA', '" & Quote_Value(.Item(19, Row).Value) & "', '" & Format(TDate.Value, S_Date) & "', 0, '" & Quote_Value(.Item(22, Row).Value) & "', " & PayDys & ", ''", SS, NoInv, 0, False)
                        .Item(23, Row).Value = ""
                        ' Close_Net pairs with the Open_Net call at the start of the write.
                        Close_Net()
                        Cursor = Cursors.Default
                        Ok = True
                    End If
                Else
                    Ok = True
                End If
                Return Ok
            End If
        End With
    End Function
    ''' <summary>
    ''' Saves every row marked "X", from top to bottom. The first failure moves DG to the cell
    ''' CCell(DG, -1) gives in that row and stops the loop. Only when every row succeeds are
    ''' IsChanged cleared, Is_Save(32) set and CmdSave disabled through Majed.
    ''' </summary>
    Private Sub S_Save()
        Ok = True

        If Check_Sync(True) Then
            Ok = False
        Else
            With DG
                For i As Integer = 0 To .RowCount - 1
                    If .Item(23, i).Value = "X" Then
                        If Not SaveRec(i) Then
                            .CurrentCell = .Rows(i).Cells(CCell(DG, -1))
                            Ok = False
                            Exit For
                        End If
                    End If
                Next i
                If Ok = True Then
                    IsChanged = False
                    Is_Save(32) = True
                    Majed()
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Enables CmdSave from IsChanged and the other controls from permissions. Send and Audit
    ''' follow Cash_Rec.Check(4) and Users_CheckL(36) only when Users_CheckL(0) is False; otherwise
    ''' they keep their state.
    ''' </summary>
    Private Sub Majed()
        If IsChanged = True Then
            CmdSave.Enabled = True
        Else
            CmdSave.Enabled = False
        End If
        SP.Enabled = Users_CheckL(36)
        If Not Users_CheckL(0) Then
            Send.Enabled = Cash_Rec.Check(4)
            Audit.Enabled = Users_CheckL(36)
        End If
        NameD.Enabled = Users_CheckL(40)

        CmdPrint.Enabled = Users_CheckL(35)

    End Sub
    ''' <summary>
    ''' Recomputes Qty, Total and Paid from DG's rows and numbers the row headers from 1. Only rows
    ''' with column 4 filled count. Column 5 is scaled by SolM when column 6 equals SMoney's text,
    ''' and by the row's column 7 rate otherwise, and the sum is converted back once at the end.
    ''' With Users_Check(33) and SolM of 4, a row of 100 in SMoney and a row of 50 at rate 2 give
    ''' 400 plus 100, and 500 / 4 = 125. Without Users_Check(33) the multiplication and division
    ''' swap.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        ' This local LSolM, a Double, hides the LSolM ListBox field inside this method.
        Dim LSolM As Double = 0
        ' A SolM of 0 or non-numeric text becomes 1, so the divisions below never divide by zero.
        ' The change to SolM.Text raises SolM_TextChanged, which runs SumNumbers again.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Qty.Text = 0
        Total.Text = 0
        Paid.Text = 0
        If DG.RowCount > 0 Then
            With DG
                For i As Integer = 0 To .RowCount - 1
                    If .Item(4, i).Value <> "" Then
                        Qty.Text = Val(Qty.Text) + 1
                        If .Item(6, i).Value = SMoney.Text Then
                            LSolM = Val(SolM.Text)
                        Else
                            LSolM = Val(.Item(7, i).Value)
                        End If
                        If Users_Check(33) Then
                            Total.Text = Val(Total.Text) + Val(.Item(5, i).Value) * LSolM
                        Else
                            Total.Text = Val(Total.Text) + Val(.Item(5, i).Value) / LSolM
                        End If
                        Paid.Text = Val(Paid.Text) + Val(.Item(8, i).Value)
                    End If
                    .Rows(i).HeaderCell.Value = (i + 1).ToString()
                Next i

                If Users_Check(33) Then
                    Total.Text = Math.Round(Val(Total.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Total.Text = Math.Round(Val(Total.Text) * Val(SolM.Text), Users_Digits)
                End If
                Paid.Text = Math.Round(Val(Paid.Text), Users_Digits)
            End With
        End If
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' The footer carries the three totals and the header carries the form's caption for
        ' Print_DataGridView.
        Footer = TVoucher07(39) & " : " & Qty.Text & "    " & TVoucher07(19) & " : " & Total.Text & "    " & TVoucher07(20) & " : " & Paid.Text
        Header = "* " & Me.Text & " *"
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' FrmFixedE is opened for field set 138. If PassGo comes back True, the lists are read
        ' again and applied, and the current cell moves to row 0.
        T_NumRec = 138
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size()
            DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
        End If
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Asks before closing only while there are unsaved changes and Users_Check(3) holds. MsgBox
    ''' returns 2 for Cancel, 6 for Yes and 7 for No. Cancel keeps the form open, Yes saves and
    ''' closes only if S_Save succeeded, and No closes without saving because Ok stays True. SExit
    ''' records the decision so Me_FormClosing lets the close through.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Answer = 2 Then
                Exit Sub
            Else
                Ok = True
                Cursor = Cursors.WaitCursor
                If Answer = 6 Then S_Save()
                Cursor = Cursors.Default
                SExit = Ok
                If Ok Then Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If

    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit is cleared first, so the close goes through Sub_Exit's check.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while CmdSave is enabled, and F12 acts like CmdExit.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close not yet approved runs Sub_Exit first. e.Cancel then follows SExit, so Cancel or
        ' a failed save keeps the form open.
        If Not SExit Then
            Sub_Exit()
        End If
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Used after a picker fills a row: sets IsChanged once, refreshing the buttons through Majed,
    ''' and marks DG's current row with "X".
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
        If DG.Item(23, DG.CurrentRow.Index).Value = "" Then
            DG.Item(23, DG.CurrentRow.Index).Value = "X"
        End If
    End Sub
    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM is indexed in step with SMoney, so choosing an entry puts its rate in SolM, which
        ' raises SolM_TextChanged and a new SumNumbers.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        SumNumbers()
    End Sub
    ''' <summary>
    ''' Enter commits the edit and then moves on. CCell(DG, column) gives the next column, or -1 at
    ''' the row's end, where SaveRec runs and, on success, DG moves to the next row and copies down
    ''' column 0 and columns 19 to 22 when they are empty. Landing on column 3 opens the account
    ''' picker first if the name is empty, then the type list, and landing on column 4 opens the
    ''' document picker. Escape drops the edit, while Up and Down commit it and move.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The next column comes back in the shared field i.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    If SaveRec(DG.CurrentRow.Index) Then
                        ' Copying column 0 and columns 19 to 22 down gives the next row the same
                        ' date and payment details. With the same account and method, SaveRec then
                        ' adds that row to the same voucher.
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                            DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                        End If
                        If DG.Item(19, DG.CurrentRow.Index).Value = "" Then
                            DG.Item(19, DG.CurrentRow.Index).Value = DG.Item(19, DG.CurrentRow.Index - 1).Value
                            DG.Item(20, DG.CurrentRow.Index).Value = DG.Item(20, DG.CurrentRow.Index - 1).Value
                            DG.Item(21, DG.CurrentRow.Index).Value = DG.Item(21, DG.CurrentRow.Index - 1).Value
                            DG.Item(22, DG.CurrentRow.Index).Value = DG.Item(22, DG.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                If DG.CurrentCell.ColumnIndex = 3 Then
                    If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                        ' PSetCellValue has cleared bDoNotEdit, so Activation_FrmAL01 fills the
                        ' current row and ignores the 0.
                        Activation_FrmAL01("", "", 0)
                    End If
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
                ElseIf DG.CurrentCell.ColumnIndex = 4 Then
                    Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Down}")
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Enter moves on as in Text1_KeyDown, with one more step for column 10. When the row's method
    ''' is not MethodOfPay2(0), OptionsE opens with columns 19 to 22 and a CodeD, and its answers
    ''' come back into the row.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    If SaveRec(DG.CurrentRow.Index) Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                            DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                        End If
                        If DG.Item(19, DG.CurrentRow.Index).Value = "" Then
                            DG.Item(19, DG.CurrentRow.Index).Value = DG.Item(19, DG.CurrentRow.Index - 1).Value
                            DG.Item(20, DG.CurrentRow.Index).Value = DG.Item(20, DG.CurrentRow.Index - 1).Value
                            DG.Item(21, DG.CurrentRow.Index).Value = DG.Item(21, DG.CurrentRow.Index - 1).Value
                            DG.Item(22, DG.CurrentRow.Index).Value = DG.Item(22, DG.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                If DG.CurrentCell.ColumnIndex = 3 Then
                    If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                        Activation_FrmAL01("", "", 0)
                    End If
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
                ElseIf DG.CurrentCell.ColumnIndex = 4 Then
                    Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
                ElseIf DG.CurrentCell.ColumnIndex = 10 And DG.Item(9, DG.CurrentRow.Index).Value <> MethodOfPay2(0) Then
                    Dim F5 As New OptionsE
                    ' A CodeD of 0 in column 27 gets the same default SaveRec would pick for the
                    ' method, and a non-zero one is passed on as it is.
                    If DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(1) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        F5.SCodeD = Cash_Rec.Code2
                    ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(2) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        If Users_CPOSBank = "" Then
                            F5.SCodeD = Cash_Rec.Code3
                        Else
                            F5.SCodeD = Users_CPOSBank
                        End If
                    ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(3) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        F5.SCodeD = Cash_Rec.Code4
                    ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(4) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        If Users_CPOSBank = "" Then
                            F5.SCodeD = Cash_Rec.Code3
                        Else
                            F5.SCodeD = Users_CPOSBank
                        End If
                    Else
                        F5.SCodeD = Val(DG.Item(27, DG.CurrentRow.Index).Value)
                    End If
                    F5.D_CodeB.Text = DG.Item(19, DG.CurrentRow.Index).Value
                    ' An empty column 20 is set to today before it goes to D_Date.
                    If DG.Item(20, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(20, DG.CurrentRow.Index).Value = Format(Now.Date, "dd/MM/yyyy")
                    End If
                    F5.D_Date.Value = DG.Item(20, DG.CurrentRow.Index).Value

                    F5.Amount.Text = Val(DG.Item(21, DG.CurrentRow.Index).Value)
                    F5.SStock = DG.Item(22, DG.CurrentRow.Index).Value
                    ' Each of methods 1 to 4 opens OptionsE with its own Tag value.
                    If DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(1) Then
                        F5.Tag = 15
                        F5.ShowDialog(Me)
                    ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(2) Then
                        F5.Tag = 18
                        F5.ShowDialog(Me)
                    ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(3) Then
                        F5.Tag = 19
                        F5.ShowDialog(Me)
                    ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(4) Then
                        F5.Tag = 20
                        F5.ShowDialog(Me)
                    End If
                    ' Unless the dialog was cancelled, D_CodeB, D_Date, Amount, D_Money and CodeD
                    ' come back into columns 19 to 22 and 27.
                    If F5.DialogResult <> Windows.Forms.DialogResult.Cancel Then
                        DG.Item(19, DG.CurrentRow.Index).Value = F5.D_CodeB.Text
                        DG.Item(20, DG.CurrentRow.Index).Value = Format(F5.D_Date.Value, "dd/MM/yyyy")
                        DG.Item(21, DG.CurrentRow.Index).Value = Val(F5.Amount.Text)
                        DG.Item(22, DG.CurrentRow.Index).Value = F5.D_Money.Text
                        DG.Item(27, DG.CurrentRow.Index).Value = Val(F5.CodeD.Text)
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Enter moves on as in Text1_KeyDown, and Escape closes the picker without writing.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    If SaveRec(DG.CurrentRow.Index) Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                            DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                        End If
                        If DG.Item(19, DG.CurrentRow.Index).Value = "" Then
                            DG.Item(19, DG.CurrentRow.Index).Value = DG.Item(19, DG.CurrentRow.Index - 1).Value
                            DG.Item(20, DG.CurrentRow.Index).Value = DG.Item(20, DG.CurrentRow.Index - 1).Value
                            DG.Item(21, DG.CurrentRow.Index).Value = DG.Item(21, DG.CurrentRow.Index - 1).Value
                            DG.Item(22, DG.CurrentRow.Index).Value = DG.Item(22, DG.CurrentRow.Index - 1).Value
                        End If
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                If DG.CurrentCell.ColumnIndex = 3 Then
                    If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                        Activation_FrmAL01("", "", 0)
                    End If
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
                ElseIf DG.CurrentCell.ColumnIndex = 4 Then
                    Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Handles keys pressed on DG itself, and does nothing on an empty DG. F2 edits the current
    ''' value through pEditGrid, and F3 copies the cell above. F4 opens the editor or picker for
    ''' columns 0 to 4 and 9. Enter moves on as in the editors' handlers, including the OptionsE
    ''' step for column 10.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount <= 0 Then
        ElseIf e.KeyCode = Keys.F2 Then
            pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value straight across, without Check_Wafa and without marking the row.
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
            Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = Now.Date
            Else
                ' The date is parsed with the same dd/MM/yyyy pattern it was written in.
                TDate.Value = Date.ParseExact(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture)
            End If
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmAL01(DG.Item(1, DG.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01("", DG.Item(2, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
            Activation_Item(1)
            ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
            Read_MOfPay(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps DG from handling the Enter itself and from passing it on as a
            ' KeyPress.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                If SaveRec(DG.CurrentRow.Index) Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
                    End If
                    If DG.Item(19, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(19, DG.CurrentRow.Index).Value = DG.Item(19, DG.CurrentRow.Index - 1).Value
                        DG.Item(20, DG.CurrentRow.Index).Value = DG.Item(20, DG.CurrentRow.Index - 1).Value
                        DG.Item(21, DG.CurrentRow.Index).Value = DG.Item(21, DG.CurrentRow.Index - 1).Value
                        DG.Item(22, DG.CurrentRow.Index).Value = DG.Item(22, DG.CurrentRow.Index - 1).Value
                    End If
                End If
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            If DG.CurrentCell.ColumnIndex = 3 Then
                If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                    Activation_FrmAL01("", "", 0)
                End If
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                Activation_Item(1)
                ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
            ElseIf DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
            ElseIf DG.CurrentCell.ColumnIndex = 10 And DG.Item(9, DG.CurrentRow.Index).Value <> MethodOfPay2(0) Then
                Dim F5 As New OptionsE
                If DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(1) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                    F5.SCodeD = Cash_Rec.Code2
                ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(2) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                    If Users_CPOSBank = "" Then
                        F5.SCodeD = Cash_Rec.Code3
                    Else
                        F5.SCodeD = Users_CPOSBank
                    End If
                ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(3) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                    F5.SCodeD = Cash_Rec.Code4
                ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(4) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                    If Users_CPOSBank = "" Then
                        F5.SCodeD = Cash_Rec.Code3
                    Else
                        F5.SCodeD = Users_CPOSBank
                    End If
                Else
                    F5.SCodeD = Val(DG.Item(27, DG.CurrentRow.Index).Value)
                End If
                F5.D_CodeB.Text = DG.Item(19, DG.CurrentRow.Index).Value
                If DG.Item(20, DG.CurrentRow.Index).Value = "" Then
                    DG.Item(20, DG.CurrentRow.Index).Value = Format(Now.Date, "dd/MM/yyyy")
                End If
                F5.D_Date.Value = DG.Item(20, DG.CurrentRow.Index).Value
                F5.Amount.Text = Val(DG.Item(21, DG.CurrentRow.Index).Value)
                F5.SStock = DG.Item(22, DG.CurrentRow.Index).Value
                If DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(1) Then
                    F5.Tag = 15
                    F5.ShowDialog(Me)
                ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(2) Then
                    F5.Tag = 18
                    F5.ShowDialog(Me)
                ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(3) Then
                    F5.Tag = 19
                    F5.ShowDialog(Me)
                ElseIf DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay2(4) Then
                    F5.Tag = 20
                    F5.ShowDialog(Me)
                End If
                If F5.DialogResult <> Windows.Forms.DialogResult.Cancel Then
                    DG.Item(19, DG.CurrentRow.Index).Value = F5.D_CodeB.Text
                    DG.Item(20, DG.CurrentRow.Index).Value = Format(F5.D_Date.Value, "dd/MM/yyyy")
                    DG.Item(21, DG.CurrentRow.Index).Value = Val(F5.Amount.Text)
                    DG.Item(22, DG.CurrentRow.Index).Value = F5.D_Money.Text
                    DG.Item(27, DG.CurrentRow.Index).Value = Val(F5.CodeD.Text)
                End If
            End If
            ' DoEvents lets pending messages run after any dialog opened above has closed.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' A double-click opens the same editors and pickers as F4 for columns 0 to 4 and 9.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = Now.Date
            Else
                TDate.Value = Date.ParseExact(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture)
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmAL01(DG.Item(1, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01("", DG.Item(2, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
            Activation_Item(1)
            ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_MOfPay(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while an editor is open commits it to the cell it was opened on, not to the
        ' clicked cell.
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' A typed character starts an edit of the current cell through pEditGrid.
        If DG.RowCount > 0 Then
            pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        End If
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Color1 and Color2 are read as three 3-digit numbers at offsets 0, 5 and 10, so "255,
        ' 128, 064" gives red 255, green 128 and blue 64. Both colours are set again on every
        ' formatting event.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(Cash_Rec.Color1.Substring(0, 3), Cash_Rec.Color1.Substring(5, 3), Cash_Rec.Color1.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Cash_Rec.Color2.Substring(0, 3), Cash_Rec.Color2.Substring(5, 3), Cash_Rec.Color2.Substring(10, 3))
    End Sub
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        ' A right-click on a row that has an account code prepares PopMnu for that account. The
        ' menu texts and permissions follow Cash_Rec.TableType, and T_UUID and tCode receive the
        ' account's UUID and code.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click below the last row uses the current row.
        If R < 0 Then R = DG.CurrentRow.Index
        ' A row without an account code gets no menu.
        If DG.Item(1, R).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Cash_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TVoucher07(33)
                MoveAC.Text = TVoucher07(34)
            ElseIf Cash_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TVoucher07(35)
                MoveAC.Text = TVoucher07(36)
            ElseIf Cash_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TVoucher07(37)
                MoveAC.Text = TVoucher07(38)
            End If
            ' MoveAC depends on Users_CheckL(153) for every table type.
            MoveAC.Enabled = Users_CheckL(153)
            ' Show returns at once, so the lookup below sets T_UUID and tCode before a menu item's
            ' Click runs.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Quote_Value(DG.Item(1, R).Value) & "'", "ACC_A", DS)
            T_UUID = ""
            ' T_UUID stays empty when the code is not found in ACC_A.
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()
            tCode = DG.Item(1, R).Value
        End If
    End Sub
    ''' <summary>
    ''' Opens the account form matching MenuType after setting its slot in New_Edit, GSearch and
    ''' Is_Save: slots 0, 4 and 5 serve table types 0, 1 and 2. Users_Check(10) chooses a modeless
    ''' form over a modal one.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            With New FrmANE01
                New_Edit(0) = Users_CheckL(2)
                GSearch(0) = ""
                Is_Save(0) = False
                If Users_Check(10) Then
                    .Show(Me)
                Else
                    .ShowDialog(Me)
                End If
            End With
        ElseIf MenuType = 1 Then
            With New FrmANE02
                New_Edit(4) = Users_EmpChk(52)
                GSearch(1) = ""
                Is_Save(4) = False
                If Users_Check(10) Then
                    .Show(Me)
                Else
                    .ShowDialog(Me)
                End If
            End With
        ElseIf MenuType = 2 Then
            With New FrmANE03
                New_Edit(5) = Users_EmpChk(62)
                GSearch(2) = ""
                Is_Save(5) = False
                If Users_Check(10) Then
                    .Show(Me)
                Else
                    .ShowDialog(Me)
                End If
            End With
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        ' FrmAAE11 opens modeless when Users_Check(10) holds and modal otherwise.
        With New FrmAAE11
            If Users_Check(10) Then
                .Show(Me)
            Else
                .ShowDialog(Me)
            End If
        End With
    End Sub
End Class
