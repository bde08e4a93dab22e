''' <summary>
''' Edits a batch of invoice records of one invoice type in a grid, one row per Stock_F record, and
''' saves each row together with its voucher lines. Me_Load reads the type's settings into Hor_Rec,
''' which then drives the labels, the column layout and the rules in SumNumbers and S_Save. Cell
''' edits go through overlay editors (Text1, ACombo1, TDate) that Activation_Item opens and
''' PSetCellValue commits, mostly through Check_Wafa, which checks numbers and looks accounts up;
''' edits to amounts and accounts rerun SumNumbers(1, ...). S_Save walks each row that has an
''' account code, numbers it, creates or reloads its Stock_F and ACC_D records, builds voucher lines
''' in DG2, sums them with SumNumbers(2, ...) and writes everything back.
''' </summary>
Public Class FrmSMA08

    ''' <summary>
    ''' Ok carries the result of Is_Older and tells Sub_Exit whether S_Save went ahead; dano is
    ''' False while Ref sets the checkboxes, so Audit_CheckedChanged does not recalculate then;
    ''' SExit tells Me_FormClosing that the close is confirmed. DS is one DataSet shared by every
    ''' lookup, and the code clears it after each use.
    ''' </summary>
    Private CodeInv As Byte, NoInv As String, SExit As Boolean, DS As New DataSet, Ok As Boolean, dano As Boolean
    ''' <summary>
    ''' LSolM is a list kept parallel to SMoney, index for index, filled by Read_Money; its entry
    ''' for the chosen currency becomes SolM. MenuType records which account table the right-click
    ''' menu refers to (0, 1 or 2) for EditAC_Click.
    ''' </summary>
    Private Hor_Rec As Hor_Recs, LSolM As New ListBox, MenuType As Byte = 0
    ''' <summary>
    ''' Copies of the type's Hor_Rec.Code1 and Name1 as loaded; S_Save overwrites Hor_Rec.Code1 and
    ''' Name1 for each row, so only these copies still hold the type's own values.
    ''' </summary>
    Private Code1 As String, Name1 As String

    ''' <summary>
    ''' Per-column width, 1-based display position and header caption, where index n describes grid
    ''' column n; Get_Fields fills them and DG_Size applies them.
    ''' </summary>
    Private Width_List As New ListBox, Serial_List As New ListBox
    Private Caption_List As New ListBox
    ''' <summary>
    ''' Set by SomethingChanged and cleared by Ref and S_Save; Majed enables CmdSave only while it
    ''' is True.
    ''' </summary>
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True from the moment Activation_Item opens an overlay editor until PSetCellValue commits it
    ''' or Escape closes it; while True, DG_CellClick commits the editor and the pickers fill the
    ''' Row passed in.
    ''' </summary>
    Private bDoNotEdit As Boolean = False ' Verhindert das die momentane edit
    ''' <summary>
    ''' Sums of DG2 columns 0 and 1 and their absolute difference, worked out by SumNumbers(2, 0)
    ''' and stored in the ACC_D record by S_Save.
    ''' </summary>
    Private Maden As Double, Daen As Double, Betwen As Double

    ''' <summary>
    ''' LastCol and LastRow remember the cell that an open editor belongs to, so the value lands
    ''' there even after the grid's current cell moves; i is shared scratch for dialog results,
    ''' CCell results and Read_NumB_StockF.
    ''' </summary>
    Private LastCol As Integer, LastRow As Integer, i As Integer

    Public Sub New()
        InitializeComponent()
        AddHandler Load, AddressOf Me_Load
    End Sub
    ''' <summary>
    ''' Takes the invoice type from tNoInv and tCodeInv, set by the caller, reads its settings and
    ''' opens with 50 empty rows.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        NoInv = tNoInv
        CodeInv = tCodeInv
        ' Hor_Rec must be read first: C_Labels, Get_Fields and Ref use its settings.
        Read_Hor_Rec(0, NoInv, CodeInv, Hor_Rec)
        ' Rows saved without their own account (columns 17 and 18) take the type's default one.
        Code1 = Hor_Rec.Code1
        Name1 = Hor_Rec.Name1
        ' C_Labels takes every caption and tooltip from TInvoices10, so it comes after this call.
        Read_TInvoices(10)
        C_Labels()
        ' TPayE's list and the currency list, together with its parallel list LSolM, are filled
        ' before Ref sets their text.
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Money(SMoney, LSolM)
        ' Get_Fields must run before Ref, because Ref calls DG_Size, which applies the lists that
        ' Get_Fields fills.
        Get_Fields()
        Ref()
    End Sub

    ''' <summary>
    ''' Sets the captions from TInvoices10 and LCommand and replaces NoInv with Hor_Rec.Shortcut1;
    ''' from here on NoInv is the value written to the NoInv fields of Stock_F and ACC_D and matched
    ''' by Is_Older.
    ''' </summary>
    Private Sub C_Labels()
        NoInv = Hor_Rec.Shortcut1
        Text = Hor_Rec.Description1
        Label40.Text = TInvoices10(27) & " : " : Label39.Text = TInvoices10(29) & " : "
        Label5.Text = TInvoices10(6) & " : "
        SP.Text = TInvoices10(34) : Audit.Text = TInvoices10(35)
        RMoney10.Text = TInvoices10(36)

        EditAC.Text = TInvoices10(41) : MoveAC.Text = TInvoices10(42)

        CmdSave.Text = LCommand(3) : CmdExit.Text = LCommand(1) : CmdPrint.Text = LCommand(16)


        ToolTip1.SetToolTip(Qty, TInvoices10(15))
        ToolTip1.SetToolTip(Total, TInvoices10(38))
        ToolTip1.SetToolTip(MVAT, TInvoices10(39))

    End Sub

    ''' <summary>
    ''' Applies the column layout: widths through CCel_Size, then a caption and display position for
    ''' each entry. Serial_List holds 1-based positions, so a serial of 3 becomes DisplayIndex 2; On
    ''' Error Resume Next keeps a list longer than the column count from stopping the rest.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            CCel_Size(DG, Width_List)
            For n As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(n).HeaderText = Caption_List.Items(n)
                .Columns(n).DisplayIndex = Serial_List.Items(n) - 1
            Next

            ' Columns 6 and 12 show amounts in the user's number format.
            .Columns(6).DefaultCellStyle.Format = Users_Format : .Columns(12).DefaultCellStyle.Format = Users_Format
            ' Columns 10 and 11 can only be hidden here: a column that is already hidden stays
            ' hidden whatever Hor_Rec.Check(11) says.
            If .Columns(10).Visible Then .Columns(10).Visible = Hor_Rec.Check(11)
            If .Columns(11).Visible Then .Columns(11).Visible = Hor_Rec.Check(11)
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the three layout lists from Hor_Rec. The loop stops at Length - 2, so the last
    ''' ItemsText entry is left out; with 24 entries it takes indexes 0 to 22, one for each grid
    ''' column this form addresses. ItemsWidth and ItemsSerial must be at least that long.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        For n As Integer = 0 To Hor_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Hor_Rec.ItemsWidth(n))
            Caption_List.Items.Add(Hor_Rec.ItemsText(n))
            Serial_List.Items.Add(Hor_Rec.ItemsSerial(n))
        Next
    End Sub

    ''' <summary>
    ''' Resets the grid to 50 empty rows carrying the type's defaults, then recalculates and clears
    ''' the change flag.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        ' RowCount is read once when the loop starts, so removing row 0 that many times empties
        ' the grid.
        For n As Integer = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next
        ' dano stays False while the checkboxes below are set, so Audit_CheckedChanged does not
        ' run SumNumbers on a half-built grid.
        dano = False
        SP.Checked = Users_Check(19)
        SMoney.Text = Hor_Rec.Money
        TPayE.Text = Users_PartName
        DG_Size()
        DG.RowCount = DG.RowCount + 50
        ' Audit is checked when Hor_Rec.Check(12) is off; SumNumbers then treats column 6 as an
        ' amount without VAT, and with Audit unchecked as an amount with VAT included.
        RMoney10.Checked = Hor_Rec.Check(7) : Audit.Checked = Not Hor_Rec.Check(12)
        dano = True
        ' The recalculation also numbers the row headers; IsChanged is cleared afterwards so that
        ' Majed starts the form with CmdSave disabled.
        SumNumbers(1, 0)
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Applies text committed from an editor to cell (Col, Row) with checks that depend on the
    ''' column; columns without a rule get the trimmed text. Lookups use SqlText, which is the text
    ''' with single quotes doubled for the SQL literal.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer,
                           ByVal Row As Integer)
        On Error Resume Next
        Dim SqlText As String = Replace(TextValue, "'", "''")
        With DG
            ' Column 0: the number must not belong to another record of its group; Is_Older
            ' compares it with this row's record number in column 20.
            If Col = 0 And TextValue <> "" Then
                Is_Older(TextValue, Val(.Item(20, Row).Value))
                If Ok Then
                    .Item(Col, Row).Value = TextValue
                Else
                    ' On a clash the user may accept a suffixed number: letters from Chr(65) on
                    ' are tried in turn, so if 1005 and 1005A are both taken the row gets 1005B.
                    ' Answering No leaves Ok False and the cell unchanged.
                    If MsgBox(LMessage(169) & Chr(13) & LMessage(170), MsgBoxStyle.YesNo +
                              MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
                        Dim Last_Char As Byte = 64, Dp As Boolean = True
                        Do While Dp
                            Last_Char = Last_Char + 1
                            Is_Older(TextValue & Chr(Last_Char), Val(.Item(20, Row).Value))
                            If Ok Then Dp = False
                        Loop
                        TextValue = TextValue & Chr(Last_Char)
                        .Item(Col, Row).Value = TextValue.Trim
                    End If
                    DG.Focus()
                End If
                ' Only an accepted number fills the row's defaults: today's date if the date is
                ' empty, the pay type at ACombo1.Items(5) and the type's VAT rate, then totals are
                ' recalculated.
                If Ok Then
                    If .Item(1, Row).Value = "" Then .Item(1, Row).Value = Format(Now.Date, "yyyy/MM/dd")
                    .Item(14, Row).Value = ACombo1.Items(5)
                    .Item(10, Row).Value = Hor_Rec.VAT
                    SumNumbers(1, Col)
                End If
            ElseIf Col = 0 And TextValue = "" Then
                ' An emptied number is replaced by the next one from Read_NumB_StockF, which is
                ' relied on to write it back into TextValue.
                Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, i, TextValue)

                .Item(Col, Row).Value = TextValue.Trim
                If .Item(1, Row).Value = "" Then .Item(1, Row).Value = Format(Now.Date, "yyyy/MM/dd")
                .Item(14, Row).Value = ACombo1.Items(5)
                .Item(10, Row).Value = Hor_Rec.VAT
                SumNumbers(1, Col)


            ElseIf (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    ' The NoName filter is written as a bare boolean when DatabaseType is 1 and as
                    ' the quoted text 'False' otherwise; the text of SSP(0) is appended to the
                    ' condition.
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                Else
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                End If
                ' Only a single exact match fills the row directly, through Read_From_ACC_A with 1
                ' as its last argument; with Hor_Rec.Check(3) the account's own TPay also replaces
                ' column 14. No match or several matches open the picker, prefilled with the typed
                ' text.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                    If Hor_Rec.Check(3) Then .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
                    SumNumbers(1, Col)
                Else
                    If Col = 2 Then
                        DS.Clear()
                        Activation_FrmAL01(1, TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01(1, "", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" And .Columns(4).Visible Then
                If Col = 4 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    ' A single match flagged NoName is refused with a message, and the row is left
                    ' as it was.
                    If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                        MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_B(DG, Row, DS, 0, 1)
                    End If
                Else
                    If Col = 4 Then
                        DS.Clear()
                        Activation_FrmAL04(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 14 And ACombo1.FindString(TextValue) > -1 Then
                .Item(Col, Row).Value = TextValue
                SumNumbers(1, Col)
            ElseIf Col = 14 And ACombo1.FindString(TextValue) = -1 Then

            ElseIf (Col = 17 Or Col = 18) And TextValue <> "" Then
                If Col = 17 Then
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                Else
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                End If
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 3)
                Else
                    If Col = 17 Then
                        DS.Clear()
                        Activation_FrmAL01(3, TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01(3, "", TextValue, Row)
                    End If
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever overlay editor is showing into (Col, Row) and hides it; callers pass
    ''' LastCol and LastRow. Columns 6 to 13 go through Val, so 12abc is stored as 12 and text
    ''' without leading digits as 0; other text columns go through Check_Wafa.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col >= 6 And Col <= 13 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(1, Col)
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' A date for which Check_For_Quarter returns True is replaced by today before it
                ' is stored in yyyy/MM/dd form.
                If Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then

                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        ' Editing ends, and the form is flagged as changed whether or not the value differed.
        bDoNotEdit = False
        SomethingChanged()
    End Sub

    ''' <summary>
    ''' Places one overlay editor over the current cell (1 ACombo1, 2 Text1, 3 TDate) with the
    ''' cell's size and colours, and records the cell in LastCol and LastRow for the commit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim C As DataGridViewCell = DG.CurrentCell
            Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
            If LastCol = 14 Then ACombo1.MaxLength = 20
            ACombo1.Size = DG.CurrentCell.Size
            ' Left mirrors the cell's offset across the grid's width: with DG.Width 800, R.Left
            ' 100 and R.Width 150, the editor starts 550 pixels from the grid's left edge.
            ACombo1.Left = DG.Width - R.Width - R.Left + DG.Left
            ACombo1.Top = R.Top + DG.Top

            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor

            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim C As DataGridViewCell = DG.CurrentCell
            Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
            ' Text length limits by column: 15 for the two number columns 0 and 19, 9 for codes in
            ' 2 and 17, 50 for names, 20 for column 4, 255 for 5 and the note, and 12 for amounts
            ' and anything else.
            If LastCol = 0 Or LastCol = 19 Then
                Text1.MaxLength = 15
            ElseIf LastCol = 2 Or LastCol = 17 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 3 Or LastCol = 16 Or LastCol = 18 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 5 Or LastCol = 15 Then
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = DG.Width - R.Width - R.Left + DG.Left
            Text1.Top = R.Top + DG.Top

            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor

            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            Dim C As DataGridViewCell = DG.CurrentCell
            Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = DG.Width - R.Width - R.Left + DG.Left
            TDate.Top = R.Top + DG.Top

            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor

            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens an account picker and fills the row from the chosen record. Index 3 fills columns 17
    ''' and 18 and needs only Users_CheckL(1). Otherwise the picker depends on Hor_Rec.TableType and
    ''' its own permission. Unless an editor's text is being committed to Row, the current row is
    ''' filled, so callers pass 0.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal Index As Integer, ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Index = 3 Then

            If Users_CheckL(1) Then
                Dim F As New FrmALA01
                ' tCode and tName are shared fields set to the typed code or name before the
                ' picker opens.
                tCode = ttCode : tName = ttName
                i = F.ShowDialog(Me)
                ' 6 and 1 are the values of DialogResult.Yes and DialogResult.OK; any other result
                ' leaves the row untouched.
                If i = 6 Or i = 1 Then
                    If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                    SomethingChanged()
                    ' The chosen record is reloaded by the UUID in column 0 of the picker's
                    ' current row, and a record flagged NoName is not used.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & F.DG.Item(0, F.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                            Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 3)

                        End If
                    End If
                    DS.Clear()
                End If
                F.Dispose()
            End If
        ElseIf Users_CheckL(1) And Hor_Rec.TableType = 0 Then
            Dim F As New FrmALA01
            tCode = ttCode : tName = ttName
            i = F.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & F.DG.Item(0, F.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                        If Hor_Rec.Check(3) Then DG.Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
                    End If
                End If
                DS.Clear()
                ' Col 11 makes SumNumbers keep column 11 as computed from the rate, skipping both
                ' the discount scaling and the zeroing done when Hor_Rec.Check(11) is off.
                SumNumbers(1, 11)
            End If
            F.Dispose()
        ElseIf Users_EmpChk(51) And Hor_Rec.TableType = 1 Then
            Dim F As New FrmALA02
            tCode = ttCode : tName = ttName
            i = F.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & F.DG.Item(0, F.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                        If Hor_Rec.Check(3) Then DG.Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
                    End If
                End If
                DS.Clear()
                SumNumbers(1, 11)
            End If
            F.Dispose()
        ElseIf Users_EmpChk(61) And Hor_Rec.TableType = 2 Then
            Dim F As New FrmALA03
            tCode = ttCode : tName = ttName
            i = F.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & F.DG.Item(0, F.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                        If Hor_Rec.Check(3) Then DG.Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
                    End If
                End If
                DS.Clear()
                SumNumbers(1, 11)
            End If
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Activation_FrmAL01 for the ACC_B table, behind Users_EmpChk(71): the chosen
    ''' record fills the row through Read_From_ACC_B, but no pay type is copied and no totals are
    ''' recalculated.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) Then
            Dim F As New FrmALA04
            tCode = ttCode : tName = ttName
            i = F.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & F.DG.Item(0, F.DG.CurrentRow.Index).Value & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_B(DG, Row, DS, 0, 1)
                    End If
                End If
                DS.Clear()
            End If
            F.Dispose()
        End If
    End Sub

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Column 12 is never edited, since SumNumbers computes it; Enter and Escape open no
        ' editor.
        If Col = 12 Then Exit Sub
        With DG
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Chr(0) is the value DG_KeyDown passes for Keys.F2.
                If Asc(KeyCode) = 0 Then
                    If Col = 14 Then
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' {End} puts the caret after the existing text; the date picker gets no such
                    ' key.
                    If Col <> 1 Then SendKeys.Send("{End}")
                Else
                    ' For a typed key the editor opens empty and the key is sent again through
                    ' Key_Text, so it becomes the editor's first character; the date editor opens
                    ' on the cell's date, and the key itself is dropped.
                    If Col = 14 Then
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2) : Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If


            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets Ok to whether number NumInv is free for record NumRec. With an empty Hor_Rec.NumInv the
    ''' check spans a group of CodeInv values (33 and 36 share one group, 35 and 37 another, any
    ''' other code only itself); otherwise it spans records with the same NoInv.
    ''' </summary>
    Private Sub Is_Older(ByVal NumInv As String, ByVal NumRec As Integer)
        On Error Resume Next
        Dim SqlNumInv As String = Replace(NumInv, "'", "''")
        If Hor_Rec.NumInv = "" And (CodeInv = 33 Or CodeInv = 36) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 " &
                            "Or [CodeInv] = 33 Or [CodeInv] = 36) And [NumInv] = '" & SqlNumInv & "'", "Stock_F", DS)
        ElseIf Hor_Rec.NumInv = "" And (CodeInv = 35 Or CodeInv = 37) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 " &
                            "Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & SqlNumInv & "'", "Stock_F", DS)
        ElseIf Hor_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & SqlNumInv & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & SqlNumInv & "'", "Stock_F", DS)
        End If
        ' Only the first match is compared: a number found on record 12 is accepted when NumRec is
        ' 12, the row's own record, and refused for a new row, whose NumRec is 0.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then
            Ok = False
        End If
        DS.Tables("Stock_F").Clear()
    End Sub

    ''' <summary>
    ''' Saves every grid row that has an account code in column 2; rows without one are skipped even
    ''' when other cells are filled. When Check_Sync(True) returns True, nothing is written and Ok
    ''' is left False for Sub_Exit.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net()
        Cursor = Cursors.WaitCursor
        ' StrRMoney is nine zeros plus one digit for RMoney10, so it always has ten characters,
        ' for example 0000000001 when the box is checked.
        Dim SolPay As Double, StrRMoney$ = "000000000", NumB As Integer, VNumB As Integer,
            NumRstcok As Integer, UUIDRstock$
        If RMoney10.Checked Then StrRMoney += "1" Else StrRMoney += "0"
        Dim NumRec As Integer, PayTime As Integer
        With DG
            For R As Integer = 0 To .RowCount - 1
                ' A row with an account but no number first gets the next number.
                If .Item(0, R).Value = "" And .Item(2, R).Value <> "" Then
                    Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, .Item(0, R).Value)
                End If
                If .Item(0, R).Value <> "" And .Item(2, R).Value <> "" Then
                    ' Clashes are handled as in Check_Wafa, but without asking: the first free
                    ' letter suffix is taken.
                    Is_Older(.Item(0, R).Value, Val(.Item(20, R).Value))
                    If Not Ok Then
                        Dim Last_Char As Byte = 64, Dp As Boolean = True
                        Do While Dp
                            Last_Char = Last_Char + 1
                            Is_Older(.Item(0, R).Value & Chr(Last_Char), Val(.Item(20, R).Value))
                            If Ok Then Dp = False
                        Loop
                        .Item(0, R).Value = .Item(0, R).Value & Chr(Last_Char)
                    End If
                    ' Column 20 holds the Stock_F record number, with its UUID in the Tag, and 0
                    ' means the row has never been saved; the per-row values are reset here.
                    UUIDRstock = .Item(20, R).Tag : NumRstcok = Val(.Item(20, R).Value) : NumRec = 0 : SolPay = 0 : PayTime = 0

                    Last_UUID_History = UUIDRstock
                    History_Check(109, .Item(0, R).Value, Hor_Rec.Shortcut1, CStr(.Item(3, R).Value & " - " & Val(.Item(12, R).Value) & " " & SMoney.Text))
                    ' For a saved record its stored NumB, NumRec and SolPay are reloaded, and the
                    ' result of RemoveItemsAndAccountsBalance replaces SolPay before this row's
                    ' payment is added.
                    If NumRstcok <> 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUIDRstock & "'", "Stock_F", DS)
                        NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
                        NumRec = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
                        SolPay = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
                        SolPay = RemoveItemsAndAccountsBalance(UUIDRstock, VNumB, SolPay, False)
                        ' Column 21 holds the number as last saved; when the user changed it,
                        ' ACC_E rows of Type 0 that point at this UUID get the new number as
                        ' SNumDoc.
                        If .Item(21, R).Value <> .Item(0, R).Value And .Item(21, R).Value <> "" Then
                            DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(.Item(0, R).Value & "", "'", "''") & "'", " Where [Type] = 0 And NumDoc = '" & UUIDRstock & "'", .Item(21, R).Value, NoInv, 0, False)
                        End If
                    End If

                    ' A new row gets a Stock_F record, is also logged with History_Check 108, and
                    ' Add_Empty_Rec returns its number; UUIDRstock is relied on to hold its UUID
                    ' afterwards.
                    If NumRstcok = 0 Then
                        Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, "")
                        History_Check(108, .Item(0, R).Value, Hor_Rec.Shortcut1, CStr(.Item(3, R).Value & " - " & Val(.Item(12, R).Value) & " " & SMoney.Text))

                        NumRstcok = Add_Empty_Rec(13, "Stock_F", CodeInv, .Item(0, R).Value, NoInv, UUIDRstock)
                    End If
                    ' The matching ACC_D record is created when none is known yet, or when VNumB
                    ' is -1.
                    If NumRec = 0 Or VNumB = -1 Then
                        Read_NumB_ACC_D(13, "", "", "", VNumB, 0, "")
                        NumRec = Add_Empty_Rec(25, "ACC_D", 13, .Item(0, R).Value, NoInv, UUIDRstock)

                    End If

                    Dim CTPay$ = "", CNameD$ = "" : TDate.Value = Now.Date
                    ' Column 14 decides the payment: Items(0) or a numeric account code pays the
                    ' whole net, so column 13 takes column 12; Items(7) to Items(10) set PayTime
                    ' to 28, 45, 60 or 90; any other value changes neither.
                    If .Item(14, R).Value = ACombo1.Items(0) Or Val(.Item(14, R).Value) <> 0 Then
                        .Item(13, R).Value = .Item(12, R).Value
                    ElseIf .Item(14, R).Value = ACombo1.Items(7) Then
                        PayTime = 28
                    ElseIf .Item(14, R).Value = ACombo1.Items(8) Then
                        PayTime = 45
                    ElseIf .Item(14, R).Value = ACombo1.Items(9) Then
                        PayTime = 60
                    ElseIf .Item(14, R).Value = ACombo1.Items(10) Then
                        PayTime = 90
                    End If
                    ' A numeric pay type is looked up as an ACC_A code, and its code and name go
                    ' to the voucher lines as CTPay and CNameD.
                    If Val(.Item(14, R).Value) <> 0 Then
                        If DatabaseType = 1 Then
                            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(.Item(14, R).Value) & "' And [NoName] = False", "ACC_A", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(.Item(14, R).Value) & "' And [NoName] = 'False'", "ACC_A", DS)
                        End If
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            CTPay = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            CNameD = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        End If
                        DS.Tables("ACC_A").Clear()
                    End If

                    ' Nothing counts as paid when the row's own account is the paying account or
                    ' Hor_Rec.Code4.
                    If .Item(2, R).Value = CTPay Or .Item(2, R).Value = Hor_Rec.Code4 Then .Item(13, R).Value = 0
                    ' The first payment in column 13 is added only after the old record's amount
                    ' has been settled and the payment method applied above.
                    SolPay = SolPay + Val(.Item(13, R).Value)
                    ' An empty date is filled with today; TDate then holds the row's date for the
                    ' voucher lines, replacing the value set just above.
                    If .Item(1, R).Value = "" Then .Item(1, R).Value = Format(TDate.Value, "yyyy/MM/dd")
                    TDate.Value = .Item(1, R).Value
                    ' Voucher lines are built only when Hor_Rec.Check(6) is set; Hor_Rec.Code1 and
                    ' Name1 take the row's columns 17 and 18, which default to the type's own,
                    ' before Ins_To_Hor_Flex receives Hor_Rec.
                    If Hor_Rec.Check(6) Then
                        If .Item(17, R).Value = "" Then .Item(17, R).Value = Code1 : .Item(18, R).Value = Name1
                        Hor_Rec.Code1 = .Item(17, R).Value : Hor_Rec.Name1 = .Item(18, R).Value
                        Ins_To_Hor_Flex(DG2, Hor_Rec, CodeInv, Audit.Checked, Val(.Item(22, R).Value), Val(.Item(9, R).Value),
                                        Val(.Item(11, R).Value), Val(.Item(8, R).Value), Val(.Item(13, R).Value),
                                        .Item(2, R).Value, .Item(3, R).Value, .Item(4, R).Value, .Item(5, R).Value,
                                        CTPay, CNameD, SMoney.Text, Val(SolM.Text), TDate.Value, .Item(0, R).Value, UUIDRstock, Hor_Rec.Check(8))
                    End If
                    ' SumNumbers(2, 0) must follow the building of DG2, because the Maden, Daen
                    ' and Betwen written to ACC_D below are computed from DG2.
                    SumNumbers(2, 0) : NumP = 1
                    For U = 0 To DG2.RowCount - 1
                        ' Each DG2 line without a date takes the row's date; column 11 carries the
                        ' record's UUID only on lines whose column 10 is filled.
                        If DG2.Item(9, U).Value = "" And DG2.Item(2, U).Value <> "" Then DG2.Item(9, U).Value = Format(TDate.Value, "yyyy/MM/dd")
                        If Trim(DG2.Item(10, U).Value) = "" Then DG2.Item(11, U).Value = ""
                        If Trim(DG2.Item(10, U).Value) <> "" Then DG2.Item(11, U).Value = UUIDRstock
                        Save_Accounts_To_Vouchers(Val(DG2.Item(0, U).Value), Val(DG2.Item(1, U).Value),
                                                  DG2.Item(2, U).Value, DG2.Item(3, U).Value, DG2.Item(4, U).Value,
                                                  DG2.Item(5, U).Value, DG2.Item(6, U).Value, DG2.Item(7, U).Value,
                                                  Val(DG2.Item(8, U).Value), DG2.Item(13, U).Value, NoInv, CodeInv, DG2.Item(10, U).Value,
                                                  DG2.Item(11, U).Value, 0, DG2.Item(9, U).Value, UUIDRstock, .Item(0, R).Value, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked,
                                                  "", 0, "", 13)
                    Next
                    ' Both records are updated by UUID with values from the row, the currency,
                    ' SolM, the checkboxes and the user; Maden, Daen and Betwen go only to ACC_D.
                    DataUpDate("ACC_D", "[NumRec] = '" & Replace(.Item(0, R).Value & "", "'", "''") & "', " & "[Date] = '" & Format(TDate.Value, S_Date) & "', " &
                               "[NumB] = " & VNumB & ", [Code] = 13, " & "[NoInv] = '" & NoInv & "', [SSendE] = '', " &
                               "[NoInvE] = '" & Hor_Rec.Shortcut2 & "', " & "[NumInv] = " & NumRstcok & ", " &
                               "[Maden] = " & Maden & ", " & "[Daen] = " & Daen & ", " & "[Betwen] = " & Betwen & ", " &
                               "[Money] = '" & Replace(SMoney.Text, "'", "''") & "', " & "[SolM] = " & Val(SolM.Text) & ", " &
                               "[NameD] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', " & "[Note] = '" & Replace(.Item(15, R).Value & "", "'", "''") & "', " &
                               "[SP] = " & Module01.Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(RMoney10.Checked) & ", " &
                               "[UserName] = '" & Users_UserName & "', " &
                               "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                " Where [UUID] = '" & UUIDRstock & "'", .Item(0, R).Value, NoInv, 0, False)
                    DataUpDate("Stock_F", "[NumInv] = '" & Replace(.Item(0, R).Value & "", "'", "''") & "', " & "[NumOrder] = '" & Replace(.Item(19, R).Value & "", "'", "''") & "', " & "[Date] = '" &
            Format(TDate.Value, S_Date) & "', " & "[NumB] = " & NumB & ", [NumRec] = " & NumRec & ", " &
            "[SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" &
            Hor_Rec.Shortcut2 & "', " & "[Total] = " & Val(.Item(22, R).Value) & ", " &
            "[SolNet] = " & Val(.Item(12, R).Value) & ", " &
            "[SolH] = " & Val(.Item(8, R).Value) & ", " &
            "[SolOther] = " & Val(.Item(9, R).Value) & ", " &
            "[SolD] = " & Val(.Item(13, R).Value) & ", " &
            "[SolPay] = " & SolPay & ", " & "[MVAT] = " & Val(.Item(11, R).Value) & ", " & "[Discount] = " & Val(.Item(7, R).Value) &
            ", " & "[Payment] = " & Val(.Item(10, R).Value) & ", " &
            "[Money] = '" & Replace(SMoney.Text, "'", "''") & "', " & "[RMoney] = '" & StrRMoney & "', " &
            "[SolM] = " & Val(SolM.Text) & ", " & "[Code] = '" & Replace(.Item(2, R).Value & "", "'", "''") & "', " &
            "[Name] = '" & Replace(.Item(3, R).Value & "", "'", "''") & "', " & "[CCode] = '" & Replace(.Item(4, R).Value & "", "'", "''") & "', " &
            "[Customer] = '" & Replace(.Item(5, R).Value & "", "'", "''") & "', " & "[TPay] = '" & Replace(.Item(14, R).Value & "", "'", "''") & "', " &
            "[TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', " & "[PayTime] = " & PayTime & ", " &
            "[Note] = '" & Replace(.Item(15, R).Value & "", "'", "''") & "', " & "[SalesMan] = '" &
            Replace(.Item(16, R).Value & "", "'", "''") & "', " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[SP] = " &
            Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(RMoney10.Checked) & ", " &
            "[UserName] = '" & Users_UserName & "', " & "[LastDate] = '" &
                               Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUIDRstock & "'", .Item(0, R).Value, NoInv, 0, False)

                    Close_History()

                    ' Writing the UUID, record number and saved number back marks the row as
                    ' saved, so the next save takes the saved-record path.
                    .Item(20, R).Tag = UUIDRstock : .Item(20, R).Value = NumRstcok : .Item(21, R).Value = .Item(0, R).Value
                End If
            Next
        End With
        Close_Net()
        Cursor = Cursors.Default
        ' Slot 31 of Is_Save is set, the same slot that Majed reads from New_Edit.
        DS.Clear() : IsChanged = False : Is_Save(31) = True
        Majed()
    End Sub

    ''' <summary>
    ''' Refreshes button and field states from IsChanged and the user's permissions; CmdSave needs
    ''' both a change and New_Edit(31). Audit and RMoney10 follow Hor_Rec only while Users_CheckL(0)
    ''' is off, otherwise their enabled state stays as it is.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = New_Edit(31)
        Else
            CmdSave.Enabled = False
        End If
        SP.Visible = Users_CheckL(126) : MVAT.Visible = Hor_Rec.Check(11)
        TPayE.Enabled = Users_CheckL(130) : CmdPrint.Enabled = Users_CheckL(125)
        If Not Users_CheckL(0) Then
            Audit.Enabled = Hor_Rec.Check(4) : RMoney10.Enabled = Hor_Rec.Check(1)
        End If
    End Sub

    ''' <summary>
    ''' Index 1 recalculates every grid row and the Qty, Total and MVAT fields; any other index sums
    ''' the voucher lines in DG2 into Maden, Daen and Betwen. Col is the column just edited, and 11
    ''' keeps column 11 as calculated from the rate.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Col As Integer)
        On Error Resume Next
        If Index = 1 Then
            Qty.Text = 0 : Total.Text = 0 : MVAT.Text = 0
            With DG
                If .RowCount > 0 Then
                    For I1 = 0 To .RowCount - 1
                        ' VAT from the rate in column 10: with Audit checked, column 6 excludes
                        ' VAT, so 1000 at 15 gives 150; otherwise it includes VAT, so 1150 at 15
                        ' gives 1150 - 1150 / 1.15 = 150. A zero rate leaves column 11 as it was.
                        If Audit.Checked And Val(.Item(10, I1).Value) <> 0 Then
                            .Item(11, I1).Value = Math.Round(Val(.Item(6, I1).Value) * Val(.Item(10, I1).Value) / 100, Users_Digits)
                        ElseIf Not Audit.Checked And Val(.Item(10, I1).Value) <> 0 Then
                            .Item(11, I1).Value = Math.Round(Val(.Item(6, I1).Value) - Val(.Item(6, I1).Value) / (1 + (Val(.Item(10, I1).Value) / 100)), Users_Digits)
                        End If
                        ' Column 22 is the amount without VAT: 1000 in both examples above.
                        If Audit.Checked Then
                            .Item(22, I1).Value = Math.Round(Val(.Item(6, I1).Value), Users_Digits)
                        Else
                            .Item(22, I1).Value = Math.Round(Val(.Item(6, I1).Value) - Val(.Item(11, I1).Value), Users_Digits)
                        End If

                        ' Column 7 is a percentage of column 22, giving the amount in column 8: 10
                        ' on 1000 gives 100; a zero percentage leaves column 8 as it was.
                        If Val(.Item(7, I1).Value) <> 0 Then
                            .Item(8, I1).Value = Math.Round(Val(.Item(22, I1).Value) * Val(.Item(7, I1).Value) / 100, Users_Digits)
                        End If

                        ' Scales the VAT to the discounted base, adding expenses (column 9) when
                        ' Check(8) is set: (1000 - 100 + 50) * 150 / 1000 = 142.5. This is skipped
                        ' when column 22 is zero, so it never divides by zero, and for a zero rate,
                        ' whose VAT is kept as entered.
                        If Col <> 11 And Val(.Item(10, I1).Value) <> 0 And Val(.Item(22, I1).Value) <> 0 And Not Hor_Rec.Check(13) And Hor_Rec.Check(8) Then
                            .Item(11, I1).Value = Math.Round(((Val(.Item(22, I1).Value) - Val(.Item(8, I1).Value) + Val(.Item(9, I1).Value)) * Val(.Item(11, I1).Value)) / Val(.Item(22, I1).Value), Users_Digits)
                        ElseIf Col <> 11 And Val(.Item(10, I1).Value) <> 0 And Val(.Item(22, I1).Value) <> 0 And Not Hor_Rec.Check(13) And Not Hor_Rec.Check(8) Then
                            .Item(11, I1).Value = Math.Round(((Val(.Item(22, I1).Value) - Val(.Item(8, I1).Value)) * Val(.Item(11, I1).Value)) / Val(.Item(22, I1).Value), Users_Digits)
                        End If
                        ' With Hor_Rec.Check(11) off, VAT is forced to 0, except when Col is 11.
                        If Col <> 11 And Not Hor_Rec.Check(11) Then .Item(11, I1).Value = 0

                        ' Column 12 is the net: with Audit checked, 1000, rate 15, 10 percent
                        ' discount and Check(13) off, VAT scales to (1000 - 100) * 150 / 1000 =
                        ' 135 and the net is 1000 + 135 - 100 = 1035; Check(8) also adds column 9.
                        If Hor_Rec.Check(8) Then
                            .Item(12, I1).Value = Math.Round(Val(.Item(22, I1).Value) + Val(.Item(11, I1).Value) -
                                                             Val(.Item(8, I1).Value) + Val(.Item(9, I1).Value), Users_Digits)
                        Else
                            .Item(12, I1).Value = Math.Round(Val(.Item(22, I1).Value) + Val(.Item(11, I1).Value) -
                                                             Val(.Item(8, I1).Value), Users_Digits)
                        End If
                        ' The Items(0) pay type pays the whole net at once.
                        If .Item(14, I1).Value = ACombo1.Items(0) Then .Item(13, I1).Value = .Item(12, I1).Value
                        ' Qty counts only rows with an account code, but VAT and totals include
                        ' every row; each row header is numbered from 1.
                        If .Item(2, I1).Value <> "" Then Qty.Text = Val(Qty.Text) + 1
                        MVAT.Text = Val(MVAT.Text) + Val(.Item(11, I1).Value)
                        Total.Text = Val(Total.Text) + Val(.Item(12, I1).Value)
                        .Rows(I1).HeaderCell.Value = (I1 + 1).ToString
                    Next
                    MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits)
                    Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                End If
            End With
        Else
            Dim TStock As Double = 0
            Maden = 0 : Daen = 0 : Betwen = 0
            ' A zero or blank SolM is set to 1, so the divisions by SolM below are never by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            With DG2
                If .RowCount > 0 Then
                    For I2 = 0 To .RowCount - 1
                        If .Item(2, I2).Value <> "" Then
                            ' Lines in the form's currency, or with none, use SolM as their
                            ' factor, and others use their own column 8. With Users_Check(33) each
                            ' amount is multiplied by its factor and the sum divided by SolM,
                            ' otherwise the reverse: with SolM 2 and a line of 50 at factor 4,
                            ' Maden gains 200 and ends at 100.
                            If .Item(7, I2).Value = "" Or .Item(2, I2).Value = "" Or
                                 .Item(7, I2).Value = SMoney.Text Then
                                TStock = Val(SolM.Text)
                            Else
                                TStock = Val(.Item(8, I2).Value)
                            End If
                            If Users_Check(33) Then
                                Maden = Maden + (Val(.Item(0, I2).Value) * TStock)
                                Daen = Daen + (Val(.Item(1, I2).Value) * TStock)
                            Else
                                Maden = Maden + (Val(.Item(0, I2).Value) / TStock)
                                Daen = Daen + (Val(.Item(1, I2).Value) / TStock)
                            End If
                        End If
                    Next
                    If Users_Check(33) Then
                        Maden = Math.Round(Maden / Val(SolM.Text), Users_Digits)
                        Daen = Math.Round(Daen / Val(SolM.Text), Users_Digits)
                    Else
                        Maden = Math.Round(Maden * Val(SolM.Text), Users_Digits)
                        Daen = Math.Round(Daen * Val(SolM.Text), Users_Digits)
                    End If
                    ' Betwen is the absolute gap, so it is the same whichever sum is larger.
                    Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid with the row count and grand total in the footer and the form's caption in
    ''' the header; Footer and Header are set before Print_DataGridView runs.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Footer = TInvoices10(15) & " : " & Qty.Text & "    " & TInvoices10(38) & " : " & Total.Text
        Header = "* " & Text & " *" : ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Asks only when there are unsaved changes and Users_Check(3) is on. The style adds OkCancel
    ''' (1) and AbortRetryIgnore (2) to 3, the value of YesNoCancel: Cancel keeps the form open, No
    ''' closes without saving, and Yes saves and closes unless S_Save left Ok False.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub
            Ok = True : Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok : If Ok Then Me.Close()
        Else
            SExit = True : Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' SExit is cleared so that Sub_Exit decides again; Me.Close inside it re-enters Me_FormClosing
    ''' with SExit True, which lets the close through.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False : Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then CmdSave.PerformClick()
        If e.KeyCode = Keys.F12 Then CmdExit.PerformClick()
    End Sub

    ''' <summary>
    ''' A close from the title bar or from code also goes through Sub_Exit; the close is cancelled
    ''' unless SExit was set.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Only the first change after a save or reset calls Majed.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then IsChanged = True : Majed()
    End Sub

    ''' <summary>
    ''' Switching between amounts with and without VAT recalculates all rows, but not while Ref sets
    ''' the box with dano False.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If dano Then SumNumbers(1, 0)
    End Sub
    ''' <summary>
    ''' MSolM keeps the previous factor; LSolM moves to the index of the new currency, and its text
    ''' becomes the new SolM.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        MSolM = Val(SolM.Text) : LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub

    ''' <summary>
    ''' Enter commits and moves on: CCell gives the next column to visit, or -1 at the end of the
    ''' row, when the first column of the next row is taken and an empty date copies the row above.
    ''' Escape closes without storing; Up and Down commit and then send the arrow key to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")

        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown, without the arrow keys.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same handling as ACombo1_KeyDown; the arrow keys stay with the date picker.
    ''' </summary>
    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Return
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Keyboard commands on the grid: F2 edits with the current value, F3 copies the cell above, F4
    ''' opens the editor or picker for columns 1 to 5, 14, 17 and 18, F8 deletes the current row and
    ''' Enter moves as in Text1_KeyDown.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value =
                        DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = DG.Item(1, DG.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                ' Row 0 is passed because, with no editor open, the pickers fill the current row.
                Activation_FrmAL01(1, DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01(1, "", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 14 Then
                Activation_Item(1) : ACombo1.Text = DG.Item(14, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 17 Then
                Activation_FrmAL01(3, DG.Item(17, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 18 Then
                Activation_FrmAL01(3, "", DG.Item(18, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F8 Then
                ' Totals are recalculated with Col 11 after a deletion, and the form is marked as
                ' changed.
                DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers(1, 11)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Return Then
                ' SuppressKeyPress keeps the grid's own Enter handling from also moving down a
                ' row.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens the same editors and pickers as F4.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 1 Then
            Activation_Item(3)
            If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = Now.Date
            Else
                TDate.Value = DG.Item(1, DG.CurrentRow.Index).Value
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(1, DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01(1, "", DG.Item(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 14 Then
            Activation_Item(1) : ACombo1.Text = DG.Item(14, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 17 Then
            Activation_FrmAL01(3, DG.Item(17, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 18 Then
            Activation_FrmAL01(3, "", DG.Item(18, DG.CurrentRow.Index).Value, 0)
        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking the grid while an editor is open commits it to the cell it was opened on, not
        ' to the clicked one.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        ' Any typed character starts editing through pEditGrid.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object,
    ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Row colours come from Hor_Rec.Color1 and Color2, each read as three 3-digit fields at
        ' positions 0, 5 and 10, so 255, 128, 064 gives red 255, green 128 and blue 64. This runs
        ' on every cell-format event.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(Hor_Rec.Color1.Substring(0, 3), Hor_Rec.Color1.Substring(5, 3),
                                                       Hor_Rec.Color1.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Hor_Rec.Color2.Substring(0, 3), Hor_Rec.Color2.Substring(5, 3),
                                                                      Hor_Rec.Color2.Substring(10, 3))
    End Sub

    ''' <summary>
    ''' A right click first makes the cell under the pointer current. On columns 2 and 3, or 17 and
    ''' 18, nothing more happens when the row has no code in column 2 or 17.
    ''' </summary>
    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        If e.Button = MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then DG.CurrentCell = DG.Item(Hit.ColumnIndex, Hit.RowIndex)
        If DG.CurrentCell.ColumnIndex = 2 Or DG.CurrentCell.ColumnIndex = 3 Then
            If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 17 Or DG.CurrentCell.ColumnIndex = 18 Then
            If DG.Item(17, DG.CurrentRow.Index).Value = "" Then Exit Sub
        End If
        If e.Button = MouseButtons.Right Then
            ' On columns 2 and 3 the menu follows Hor_Rec.TableType, each type with its own
            ' captions and edit permission; other columns use type 0.
            If DG.CurrentCell.ColumnIndex = 2 Or DG.CurrentCell.ColumnIndex = 3 Then
                If Hor_Rec.TableType = 0 Then
                    MenuType = 0 : EditAC.Enabled = Users_CheckL(2)
                    EditAC.Text = TInvoices10(41) : MoveAC.Text = TInvoices10(42)
                ElseIf Hor_Rec.TableType = 1 Then
                    MenuType = 1 : EditAC.Enabled = Users_EmpChk(52)
                    EditAC.Text = TInvoices10(43) : MoveAC.Text = TInvoices10(44)
                ElseIf Hor_Rec.TableType = 2 Then
                    MenuType = 2 : EditAC.Enabled = Users_EmpChk(62)
                    EditAC.Text = TInvoices10(45) : MoveAC.Text = TInvoices10(46)
                End If
            Else
                MenuType = 0 : EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TInvoices10(41) : MoveAC.Text = TInvoices10(42)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' After the menu is shown, the row's account is looked up by code, and tCode and
            ' T_UUID are set for the menu commands; T_UUID stays empty when no account is found.
            If DG.CurrentCell.ColumnIndex = 2 Or DG.CurrentCell.ColumnIndex = 3 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(2, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                tCode = DG.Item(2, DG.CurrentRow.Index).Value
            ElseIf DG.CurrentCell.ColumnIndex = 17 Or DG.CurrentCell.ColumnIndex = 18 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(17, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                tCode = DG.Item(17, DG.CurrentRow.Index).Value
            End If
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit form for the account table chosen in DG_MouseDown, after setting its edit
    ''' right and clearing its search text and saved flag. With Users_Check(10) it opens without
    ''' blocking this form, otherwise as a dialog.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim F As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = "" : Is_Save(0) = False
            If Users_Check(10) Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim F As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = "" : Is_Save(4) = False
            If Users_Check(10) Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim F As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = "" : Is_Save(5) = False
            If Users_Check(10) Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA11 the same way, modeless or modal according to Users_Check(10).
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim F As New FrmAAA11
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
End Class
