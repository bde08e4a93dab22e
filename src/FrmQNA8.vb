''' <summary>
''' Edits a grid of payment lines, each tied to an account from ACC_A and optionally to a document
''' from Stock_F, and saves changed lines into ACC_D voucher records with matching Stock_D rows.
''' Me_Load reads the voucher settings into Cash_Rec and the column layout, and Ref then empties DG
''' and gives it 50 blank rows. Grid keys, clicks and double-clicks open one of three overlay
''' editors (ACombo1, Text1, TDate) through pEditGrid and Activation_Item, or they open a picker
''' dialog. Enter, the arrow keys or a grid click commit the open editor through PSetCellValue,
''' which passes typed codes and names to Check_Wafa for lookup. Column 23 holds "X" on rows waiting
''' to be saved, column 17 holds the ACC_D number that grouped rows share, with the record key in
''' its Tag, and IsChanged drives the Save button through Majed; every query reads into the one
''' DataSet DS, which callers clear after reading.
''' </summary>
Public Class FrmQNA8
    ''' <summary>
    ''' Result of the last SaveRec or S_Save. Sub_Exit presets it to True and only closes the form
    ''' when it is still True after an optional save.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Voucher code copied from tCodeInv. SaveRec uses the values 4 and 5 to put a line's amount on
    ''' the aMaden or the aDaen side of the ACC_D record.
    ''' </summary>
    Dim CodeInv As Byte
    ''' <summary>
    ''' Set from tNoInv on load, then replaced in Ref by Cash_Rec.Shortcut1. That value is what
    ''' SaveRec writes into the [NoInv] field of ACC_D and Stock_D.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' Me_FormClosing cancels the close unless this is True, so Sub_Exit sets it just before
    ''' calling Me.Close.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Shared by every query in the form. A caller that needs an empty table clears it first,
    ''' because a stale "ACC_A" or "Stock_F" table would otherwise still be there.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Key of the ACC_D record that SaveRec is writing. It is empty for a line that has not been
    ''' saved yet.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Hidden list kept in step with SMoney. The entry at the same index is the rate that
    ''' Money_SelectedIndexChanged copies into SolM.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Table type captured on right-click (0, 1 or 2). EditAC_Click uses it to choose which account
    ''' editor to open.
    ''' </summary>
    Dim MenuType As Byte = 0
    Dim Cash_Rec As MdlConnection.Cash_Recs
    ''' <summary>
    ''' Filled by Read_SNoInv together with ACombo1. The item at ACombo1's selected index is the
    ''' NoInv that Check_Wafa copies into column 14.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Parallel to ArNoInv. It gives the CodeInv for column 15, which Activation_FrmSL1 uses to
    ''' choose a document picker.
    ''' </summary>
    Dim LCodeInv As New ComboBox
    ''' <summary>
    ''' Width_List, Serial_List and Caption_List are filled together by Read_Flex_Records. Entry n
    ''' of each describes grid column n.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption_List As New ListBox
    ''' <summary>
    ''' True once any line has been edited since the last load or full save. Majed enables CmdSave
    ''' from it, and Sub_Exit asks before closing while Save is enabled.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open. Activation_Item sets it, and PSetCellValue and Escape
    ''' clear it. While it is True, DG_CellClick commits the editor and Activation_FrmAL01 writes to
    ''' the Row it is given instead of the current row.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Cell the open editor belongs to, captured when it opens. PSetCellValue writes there even
    ''' after the grid's current cell has moved.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Scratch value shared by several methods: it holds a dialog result in Activation_FrmAL01 and
    ''' the next column from CCell in the key handlers.
    ''' </summary>
    Dim i As Integer

    Public Sub New()
        InitializeComponent()
        ' Load is wired by AddHandler, so Me_Load runs once the form is shown, after the caller
        ' has set tNoInv and tCodeInv.
        AddHandler Load, AddressOf Me_Load
    End Sub
    ''' <summary>
    ''' Takes the voucher type from tNoInv and tCodeInv, set by the caller, reads its settings and
    ''' opens with 50 empty rows.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs before C_Labels, which takes every caption from MdlConnection.TVoucher07.
        Read_TVoucher(7)
        C_Labels()
        NoInv = tNoInv
        CodeInv = tCodeInv
        ' Cash_Rec must be read before Get_Fields and Ref, which use its columns and defaults.
        Read_Cash_Rec(0, NoInv, CodeInv, Cash_Rec)
        Read_PartName(NameD, "ACC_D", "NameD")
        ' Fills SMoney and LSolM together. Money_SelectedIndexChanged pairs the two lists by
        ' index.
        Read_Money(SMoney, LSolM)
        ' Must come before Ref, because Ref calls DG_Size, which reads the three layout lists that
        ' Get_Fields fills.
        Get_Fields()
        Ref()
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example
    ''' ab'c becomes ab''c. Concatenating with "" first turns Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return (Value & "").Replace("'", "''")
    End Function
    ''' <summary>
    ''' Sets the captions and tooltips from fixed positions in TVoucher07 and LCommand. The form
    ''' title set here is extended later by Ref.
    ''' </summary>
    Private Sub C_Labels()
        Text = MdlConnection.TVoucher07(21)
        Label40.Text = MdlConnection.TVoucher07(22) & " : "
        Label39.Text = MdlConnection.TVoucher07(23) & " : "
        Label5.Text = MdlConnection.TVoucher07(7) & " : "
        SP.Text = MdlConnection.TVoucher07(24)
        Audit.Text = MdlConnection.TVoucher07(25)
        Send.Text = MdlConnection.TVoucher07(26)
        EditAC.Text = MdlConnection.TVoucher07(33)
        MoveAC.Text = MdlConnection.TVoucher07(34)
        ToolTip1.SetToolTip(Qty, MdlConnection.TVoucher07(39))
        ToolTip1.SetToolTip(Total, MdlConnection.TVoucher07(19))
        ToolTip1.SetToolTip(Paid, MdlConnection.TVoucher07(20))
        CmdSave.Text = MdlConnection.LCommand(3)
        CmdExit.Text = MdlConnection.LCommand(1)
        CmdPrint.Text = MdlConnection.LCommand(16)
        CmdFields.Text = MdlConnection.LCommand(22)
    End Sub
    Private Sub DG_Size()
        ' Any failing statement is skipped, so a column that does not exist or a serial that is
        ' not numeric only leaves that one setting unchanged.
        On Error Resume Next
        With Me.DG
            ' Applies the widths from Width_List; the loop below applies the captions and the
            ' display order.
            CCel_Size(DG, Width_List)
            For iCol As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(iCol).HeaderText = Caption_List.Items(iCol)
                ' Serials are 1-based and DisplayIndex is 0-based, so a column with serial 3 is
                ' shown in position 2.
                .Columns(iCol).DisplayIndex = CInt(Serial_List.Items(iCol) - 1)
            Next
            ' Whatever Caption_List said, the headers of columns 1 and 2 are replaced by a
            ' TableType-specific pair. Any other TableType keeps the layout captions.
            If (Cash_Rec.TableType = 0) Then
                .Columns(1).HeaderText = MdlConnection.TVoucher07(27)
                .Columns(2).HeaderText = MdlConnection.TVoucher07(28)
            ElseIf (Cash_Rec.TableType = 1) Then
                .Columns(1).HeaderText = MdlConnection.TVoucher07(29)
                .Columns(2).HeaderText = MdlConnection.TVoucher07(30)
            ElseIf (Cash_Rec.TableType = 2) Then
                .Columns(1).HeaderText = MdlConnection.TVoucher07(31)
                .Columns(2).HeaderText = MdlConnection.TVoucher07(32)
            End If
        End With
    End Sub
    Private Sub Get_Fields()
        ' Cleared first so a reload after CmdFields replaces the entries instead of appending to
        ' them.
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' 38 matches the T_NumRec that CmdFields_Click passes to the layout dialog.
        Read_Flex_Records(Serial_List, Caption_List, Width_List, 38)
    End Sub
    Private Sub Ref()
        ' Errors are skipped, so a failed row removal does not stop the reset.
        On Error Resume Next
        Dim i1 As Integer
        With DG
            ' Removes row 0 as many times as there were rows, because the remaining rows shift up
            ' after each removal.
            For i1 = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' From here on NoInv is Cash_Rec.Shortcut1, not the tNoInv read on load.
            NoInv = Cash_Rec.Shortcut1
            Text &= " - " & Cash_Rec.Shortcut1
            ' Send starts from Cash_Rec.Check(0), SP from a user setting, and Audit is always
            ' unchecked.
            Send.Checked = Cash_Rec.Check(0)
            DG_Size()
            SMoney.Text = Cash_Rec.Money
            SP.Checked = Users_Check(19)
            NameD.Text = MdlConnection.Users_PartName
            Audit.Checked = False
            ' Gives 50 empty rows. Rows are added nowhere else in this form, so lines beyond these
            ' cannot be entered.
            .RowCount += 50
        End With
        ' Recomputes totals over the empty grid, then clears IsChanged so Majed disables Save.
        SumNumbers()
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Commits typed text into column Col of Row. Columns 1 and 2 look up an account by code or by
    ''' name, column 3 picks a document type, column 4 finds a document of that type, column 9 picks
    ''' a payment method, and every other column stores the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG

            ' Empty text in column 1 or 2 skips the lookup and ends in the final Else, which
            ' clears the cell.
            If ((Col = 1 Or Col = 2) And TextValue <> "") Then
                If Col = 1 Then
                    ' When DatabaseType is 1 the NoName test compares with a bare False; otherwise
                    ' it compares with the quoted text 'False'.
                    If (DatabaseType = 1) Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(TextValue) & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(TextValue) & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                Else
                    If (DatabaseType = 1) Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(TextValue) & "' And [NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(TextValue) & "' And [NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                End If
                ' A single match fills the row directly. No match and several matches both open
                ' the account picker with the typed text as a starting filter.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                Else
                    If Col = 1 Then
                        ' Cleared before the picker because Activation_FrmAL01 reads its own
                        ' "ACC_A" table into the same DS.
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 3) And (ACombo1.FindString(TextValue) = -1) Then
                Exit Sub
            ElseIf (Col = 3) And (ACombo1.FindString(TextValue) > -1) Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Choosing a different type clears the row's document fields (4 to 8, 11, 13 to
                ' 16, 18, 25, 26) and resets the method to MethodOfPay1(0). Choosing the same type
                ' again keeps them.
                If (.Item(3, Row).Value <> TextValue) Then
                    .Item(4, Row).Value = ""
                    .Item(5, Row).Value = ""
                    .Item(6, Row).Value = ""
                    .Item(7, Row).Value = ""
                    .Item(8, Row).Value = ""
                    .Item(9, Row).Value = MethodOfPay1(0)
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
                ' ArNoInv and LCodeInv were filled in the same order as ACombo1 by Read_SNoInv, so
                ' the selected index finds the matching NoInv and CodeInv.
                .Item(14, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)                       ' NoInv
                .Item(15, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)                      'CodeInv
                .Item(3, Row).Value = TextValue
                SumNumbers()
            ElseIf (Col = 4) And (TextValue.Trim() = "") Then
                Exit Sub
            ElseIf ((Col = 4) And (.Item(3, Row).Value <> "") And (TextValue <> "")) Then
                ' Column 18 is saved before the lookup because a picker may overwrite it. The
                ' saved value decides whether the connection is switched back afterwards.
                Dim RowData As String = Convert.ToString(.Item(18, Row).Value)
                ' Column 18 names the database the row's document came from. If it differs from
                ' DataName, the lookup runs against that database first.
                If (.Item(18, Row).Value <> DataName) And (.Item(18, Row).Value <> "") Then
                    Check_DatabaseName(.Item(18, Row).Value, True)
                End If
                ' The LIKE pattern matches the text anywhere in NumInv, limited to the row's NoInv
                ' from column 14; typing 12 matches both 112 and 120.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & SqlText(TextValue) & "%' And [NoInv] = '" & SqlText(.Item(14, Row).Value) & "'", "Stock_F", DS)
                ' Only a single match is loaded directly; otherwise the document picker opens for
                ' the row's type.
                If DS.Tables("Stock_F").Rows.Count = 1 Then
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                    SumNumbers()
                Else
                    DS.Clear()
                    Activation_FrmSL1(TextValue, Row)
                End If
                DS.Clear()
                If (RowData <> DataName) And (RowData <> "") Then
                    ' Returns to the form's own database after a lookup in another one.
                    GeneralConnection(DataName, False)
                End If
            ElseIf (Col = 9) And (ACombo1.FindString(TextValue) = -1) Then
                Exit Sub
            ElseIf (Col = 9) And (ACombo1.FindString(TextValue) > -1) Then
                ' A typed prefix takes the first method it starts; a whole name takes that method.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                .Item(9, Row).Value = TextValue
            Else
                ' Stored trimmed. This also clears a column 1 or 2 cell when its text is empty.
                .Item(Col, Row).Value = TextValue.Trim()
            End If
        End With
    End Sub
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' Only one editor is handled per call, checked in the order Text1, TDate, ACombo1. Errors
        ' are skipped, so bDoNotEdit is still cleared at the end.
        On Error Resume Next
        With DG
            ' Kept as text to compare with the new value, so only a real change marks the row.
            Dim OldValue As String = Convert.ToString(.Item(Col, Row).Value)
            If Text1.Visible = True Then
                ' The amount in column 8 is capped by column 16 converted at the row rate (column
                ' 7) against SolM; Users_Check(33) chooses the direction. With 100 in column 16, a
                ' rate of 2 and SolM 4, the cap is 100*(2/4) = 50 here. Entering 50 sets column 12
                ' to LMessage(75), 30 sets LMessage(78), and 60 shows LMessage(131) and puts 50 in
                ' the cell.
                If (Col = 8) And (Users_Check(33)) Then
                    ' A zero rate becomes 1 so the conversion below never divides by zero.
                    If Val(.Item(7, Row).Value) = 0 Then
                        .Item(7, Row).Value = 1
                    End If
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
                ElseIf (Col = 8) And Not (Users_Check(33)) Then
                    If (Val(.Item(7, Row).Value)) = 0 Then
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
                    ' Every column except 8 goes through Check_Wafa for lookup or plain storage.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' A date for which Check_For_Quarter returns True is replaced by today.
                If MdlConnection.Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                ' Dates are kept in the grid as yyyy/MM/dd text. SaveRec and the Enter handlers
                ' read that text back into TDate.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' A changed value marks its row for saving, as SomethingChanged does for the pickers.
            If Convert.ToString(.Item(Col, Row).Value) <> OldValue Then
                If Not IsChanged Then IsChanged = True : Majed()
                If .Item(23, Row).Value = "" Then .Item(23, Row).Value = "X"
            End If
        End With
        ' Cleared even when no editor was visible, so a stray grid click does not commit again.
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Opens an overlay editor over the current cell: 1 for the ACombo1 list, 2 for the Text1 box,
    ''' 3 for the TDate picker. The editor stays open until a key handler or a grid click commits or
    ''' cancels it.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        ' Set before anything else so a grid click while the editor is open commits it to the cell
        ' captured below.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' The document type in column 3 allows 15 characters and the payment method in
                ' column 9 allows 20.
                If LastCol = 3 Then
                    ACombo1.MaxLength = 15
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 20
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ' The left edge is mirrored within the grid: with DG.Width 800, a cell at left 100
                ' and width 150, the editor goes to 550 plus DG.Left.
                ACombo1.Left = DG.Width - rect.Width - rect.Left + DG.Left
                ACombo1.Top = rect.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Text limits: account code 9, name 50, document number 15, columns 10 and 12 get
                ' 255, any other column 12.
                If LastCol = 1 Then
                    Text1.MaxLength = 9
                ElseIf LastCol = 2 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 15
                ElseIf (LastCol = 10 Or LastCol = 12) Then
                    Text1.MaxLength = 255
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = DG.Width - rect.Width - rect.Left + DG.Left
                Text1.Top = rect.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate.Size = DG.CurrentCell.Size
                TDate.Left = DG.Width - rect.Width - rect.Left + DG.Left
                TDate.Top = rect.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor
                TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the account picker chosen by Cash_Rec.TableType, behind that table's permission. The
    ''' tCode and tName globals prefill the picker. A result of 6 (Yes) or 1 (OK) loads the chosen
    ''' account into the current row, or into Row while an editor's value is being committed,
    ''' unless that account is flagged NoName.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' Only the branch for the current TableType can run, and only if the user has that table's
        ' permission; otherwise nothing opens.
        If Users_CheckL(1) And (Cash_Rec.TableType = 0) Then
            Dim FrmALA01 As New FrmALA01()
            tCode = ttCode
            tName = ttName
            i = FrmALA01.ShowDialog(Me)
            If (i = 6 Or i = 1) Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                ' Column 0 of the picker's current row holds the account key used to reload the
                ' full ACC_A record.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & FrmALA01.DG.Item(0, FrmALA01.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' NoName is read as text and converted with CBool, so a flagged account is
                    ' found but not loaded into the row.
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString()) Then Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                End If
                DS.Clear()
                SumNumbers()
                ' Marks the grid's current row for saving and enables Save.
                SomethingChanged()
            End If
        ElseIf Users_EmpChk(51) And (Cash_Rec.TableType = 1) Then
            Dim FrmALA02 As New FrmALA02()
            tCode = ttCode
            tName = ttName
            i = FrmALA02.ShowDialog(Me)
            If (i = 6 Or i = 1) Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & FrmALA02.DG.Item(0, FrmALA02.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString()) Then Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                End If
                DS.Clear()
                SumNumbers()
                SomethingChanged()
            End If

        ElseIf Users_EmpChk(61) And Cash_Rec.TableType = 2 Then
            Dim FrmALA03 As New FrmALA03()
            tCode = ttCode
            tName = ttName
            i = FrmALA03.ShowDialog(Me)
            If (i = 6 Or i = 1) Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & FrmALA03.DG.Item(0, FrmALA03.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString()) Then Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 2)
                End If
                DS.Clear()
                SumNumbers()
                SomethingChanged()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a document picker for the current row, chosen by the type code in column 15: 1 or 3, 0
    ''' or 2, 4 to 6, 23 to 26, or 33 to 37, each with its own permission. The chosen Stock_F record
    ''' is loaded into the row, and column 18 records which database it came from.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        ' Nothing opens until the row has a document type in column 3.
        If DG.Item(3, DG.CurrentRow.Index).Value = "" Then Exit Sub
        ' The Row argument is replaced by the current row, so callers may pass 0.
        Row = DG.CurrentRow.Index
        ' These globals are set from the row just before a picker opens: the typed number, the
        ' row's NoInv and CodeInv, and its account code and name.
        gStr = SNumInv
        tGroup = ""
        tCodeR = ""
        tNoInv = DG.Item(14, Row).Value
        tCodeInv = Val(DG.Item(15, Row).Value)
        tCode = DG.Item(1, Row).Value
        tName = DG.Item(2, Row).Value
        If (Val(DG.Item(15, Row).Value) = 1 Or Val(DG.Item(15, Row).Value) = 3) And Users_CheckL(61) Then
            Dim FrmSLA11 As New FrmSLA11()
            ' The picker's Tag carries the database name from column 18, if any.
            FrmSLA11.Tag = DG.Item(18, Row).Value.ToString()
            If FrmSLA11.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & FrmSLA11.DG.Item(0, FrmSLA11.DG.CurrentRow.Index).Value & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                ' An empty LastDataBase leaves column 18 blank. Otherwise the connection returns
                ' to DataName and column 18 keeps the other database's name for later lookups in
                ' Check_Wafa.
                If FrmSLA11.LastDataBase.Text = "" Then
                    DG.Item(18, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(18, Row).Value = FrmSLA11.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf (Val(DG.Item(15, Row).Value) = 0 Or Val(DG.Item(15, Row).Value) = 2) And Users_CheckL(51) Then
            Dim FrmSLA12 As New FrmSLA12()
            FrmSLA12.Tag = DG.Item(18, Row).Value.ToString()
            If FrmSLA12.ShowDialog(Me) = DialogResult.OK Then

                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & FrmSLA12.DG.Item(0, FrmSLA12.DG.CurrentRow.Index).Value & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                If FrmSLA12.LastDataBase.Text = "" Then
                    DG.Item(18, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(18, Row).Value = FrmSLA12.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf Val(DG.Item(15, Row).Value) >= 4 And Val(DG.Item(15, Row).Value) <= 6 And Users_CheckL(71) Then
            Dim FrmSLA13 As New FrmSLA13()
            FrmSLA13.Tag = DG.Item(18, Row).Value.ToString()
            If FrmSLA13.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & FrmSLA13.DG.Item(0, FrmSLA13.DG.CurrentRow.Index).Value & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                If FrmSLA13.LastDataBase.Text = "" Then
                    DG.Item(18, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(18, Row).Value = FrmSLA13.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf Val(DG.Item(15, Row).Value) >= 23 And Val(DG.Item(15, Row).Value) <= 26 And Users_CheckL(121) Then
            Dim FrmSLA61 As New FrmSLA61()
            FrmSLA61.Tag = DG.Item(18, Row).Value.ToString()
            If FrmSLA61.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & FrmSLA61.DG.Item(0, FrmSLA61.DG.CurrentRow.Index).Value & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                If FrmSLA61.LastDataBase.Text = "" Then
                    DG.Item(18, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(18, Row).Value = FrmSLA61.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf Val(DG.Item(15, Row).Value) >= 33 And Val(DG.Item(15, Row).Value) <= 37 And Users_CheckL(121) Then
            Dim FrmSLA70 As New FrmSLA70()
            FrmSLA70.Tag = DG.Item(18, Row).Value.ToString()
            If FrmSLA70.ShowDialog(Me) = DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & FrmSLA70.DG.Item(0, FrmSLA70.DG.CurrentRow.Index).Value & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 2)
                If FrmSLA70.LastDataBase.Text = "" Then
                    DG.Item(18, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(18, Row).Value = FrmSLA70.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        End If
        ' A single clear after whichever branch ran, including when no picker was shown.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Turns a key on the grid into an open editor for column Col of Row. F2 (passed as Chr(0))
    ''' edits the current text, and any other character starts a new value with that character.
    ''' Enter and Escape are ignored here.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Columns 5 to 7 and 11 cannot be edited from the keyboard.
        If (Col >= 5 And Col <= 7) Or Col = 11 Then Exit Sub
        If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
            If (Asc(KeyCode) = 0) Then            ' F2 Pressed
                If Col = 3 Then
                    ' The type list and its parallel NoInv and CodeInv lists are reloaded each
                    ' time, before the editor opens.
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    If Col = 0 Then
                        Activation_Item(3)
                        If (DG.Item(Col, Row).Value = "") Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = DG.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = DG.Item(Col, Row).Value
                    End If
                End If
                ' Moves the caret to the end of the kept text. The date picker is skipped because
                ' it has no caret.
                If Col <> 0 Then
                    SendKeys.Send("{End}")
                End If
            Else
                ' The editor opens empty and the pressed character is replayed into it with
                ' SendKeys, so it becomes the first character of the new value.
                If Col = 3 Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    ' A typed character on the date column only opens the picker at the cell's
                    ' date; the character itself is not used.
                    If Col = 0 Then
                        Activation_Item(3)
                        If (DG.Item(Col, Row).Value = "") Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = DG.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves one marked row and every row that shares its ACC_D number in column 17, then returns
    ''' Ok. It returns False when Check_Sync is True or column 13 is empty, and True without writing
    ''' when the row has no "X" in column 23.
    ''' </summary>
    Private Function SaveRec(ByVal Row As Integer) As Boolean
        ' With On Error Resume Next a failing statement is skipped and the next one runs, so
        ' reaching the end still sets Ok to True.
        On Error Resume Next
        Dim aTPay As String
        Dim aNumB As Integer, aNumCodeD As Integer
        Dim aMaden As Double, aBalance As Double, aDaen As Double, aBetwen As Double
        If Check_Sync(True) Then
            Ok = False
        Else
            If DG.Item(23, Row).Value = "X" Then
                If DG.Item(13, Row).Value = "" Then
                    MsgBox(LMessage(149), vbExclamation, STitle)
                    DG.Focus()
                    Ok = False
                Else
                    ' Column 17 holds the ACC_D number, and its Tag holds that record's key; 0
                    ' means the line has no record yet.
                    Dim Number As Integer = Val(DG.Item(17, Row).Value)
                    NumP = 1
                    Me.Cursor = Cursors.WaitCursor
                    Open_Net()
                    UUID = DG.Item(17, Row).Tag.ToString
                    ' A new line (column 17 is 0) that repeats the line above in account code,
                    ' method and columns 19 to 22 joins that line's record: it copies the number
                    ' and key, and column 24 becomes the line above's value plus 1.
                    If Row > 0 Then
                        If (DG.Item(1, Row).Value = DG.Item(1, Row - 1).Value) And (DG.Item(9, Row).Value = DG.Item(9, Row - 1).Value) And
                    (DG.Item(19, Row).Value = DG.Item(19, Row - 1).Value) And (DG.Item(20, Row).Value = DG.Item(20, Row - 1).Value) And (DG.Item(21, Row).Value = DG.Item(21, Row - 1).Value) And (DG.Item(22, Row).Value = DG.Item(22, Row - 1).Value) And (Val(DG.Item(17, Row).Value) = 0) Then
                            UUID = DG.Item(17, Row - 1).Tag.ToString
                            Number = Val(DG.Item(17, Row - 1).Value)
                            DG.Item(17, Row).Tag = DG.Item(17, Row - 1).Tag
                            DG.Item(17, Row).Value = Val(DG.Item(17, Row - 1).Value)
                            DG.Item(24, Row).Value = Val(DG.Item(24, Row - 1).Value) + 1
                        End If
                    End If

                    ' A line without a record gets a fresh record further down. An existing
                    ' record's NumRec is read first for the history entry.
                    If Number = 0 Then
                        UUID = ""
                        tTPay = ""
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & UUID & "'", "ACC_D", DS)
                        If DS.Tables("ACC_D").Rows.Count Then
                            tTPay = DS.Tables("ACC_D").Rows(0)("NumRec").ToString()
                        Else
                            tTPay = ""
                        End If
                        DS.Tables("ACC_D").Clear()
                    End If
                    Last_UUID_History = UUID
                    History_Check(62, tTPay, Cash_Rec.Shortcut1, DG.Item(2, Row).Value & " - " & DG.Item(8, Row).Value & " " & DG.Item(6, Row).Value)
                    ' Receives the record key before anything is rewritten. Its return value
                    ' becomes aTPay, which is the NumRec used for a new record.
                    aTPay = RemoveVouchersAccountsBalance(UUID, 0, "")
                    ' For an existing record, its 'AA' rows in Stock_D are deleted and its NumB,
                    ' NumRec and NumCodeD are reread so the update below keeps them.
                    If Number <> 0 Then
                        DataDelete("Stock_D", " Where [CodeA] = 'AA' And [NumInv] = '" & UUID & "'", aTPay, NoInv, 0, False)
                        Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & UUID & "'", "ACC_D", DS)
                        aNumB = CInt(DS.Tables("ACC_D").Rows(0)("NumB").ToString())
                        aTPay = DS.Tables("ACC_D").Rows(0)("NumRec").ToString()
                        aNumCodeD = CInt(DS.Tables("ACC_D").Rows(0)("NumCodeD").ToString())
                    End If
                    aBalance = 0
                    DS.Clear()
                    TDate.Value = Now.Date
                    ' The record total is the sum of column 8 over every line carrying the same
                    ' nonzero number; lines numbered 7 with 100 and 50 give 150.
                    For iRow As Integer = 0 To DG.RowCount - 1
                        If Number = Val(DG.Item(17, iRow).Value) And Val(DG.Item(17, iRow).Value) <> 0 Then
                            aBalance += Val(DG.Item(8, iRow).Value)
                        End If
                    Next
                    ' For a new line the loop finds nothing, because Number is 0, so its own
                    ' column 8 amount is used.
                    If aBalance = 0 Then aBalance = Val(DG.Item(8, Row).Value)
                    If Number = 0 Then
                        ' A new line is numbered by Read_NumB_ACC_D and gets an empty record from
                        ' Add_Empty_Rec. The returned number and the key left in UUID are written
                        ' into column 17 and its Tag.
                        Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, aNumB, aNumCodeD, aTPay)
                        History_Check(61, aTPay, Cash_Rec.Shortcut1, DG.Item(2, Row).Value & " - " & DG.Item(8, Row).Value & " " & DG.Item(6, Row).Value)
                        Number = Add_Empty_Rec(12, "ACC_D", CodeInv, aTPay, NoInv, UUID)
                        DG.Item(17, Row).Value = Number
                        DG.Item(17, Row).Tag = UUID
                    End If
                    ' TDate was reset to today above, so a line with no date gets today's date.
                    If DG.Item(0, Row).Value = "" Then DG.Item(0, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                    TDate.Value = DG.Item(0, Row).Value
                    Dim SMethodOfPay As String = 0
                    ' Column 27 holds the contra account. Passing it through Val makes an empty
                    ' cell read as "0", meaning not set.
                    Dim sCodeD As String = Val(DG.Item(27, Row).Value)
                    ' With column 27 unset, the account comes from Cash_Rec by method: Code1 for
                    ' method 0 unless Users_CPOSBox is set, Code2 for 1, Code3 for 2 and 4 unless
                    ' Users_CPOSBank is set, and Code4 for 3. It is written back so later saves
                    ' reuse it.
                    If (DG.Item(9, Row).Value = MethodOfPay1(0)) And (sCodeD = "0") Then
                        If (Users_CPOSBox = "") Then
                            sCodeD = Cash_Rec.Code1
                        Else
                            sCodeD = Users_CPOSBox
                        End If
                        DG.Item(27, Row).Value = sCodeD
                        SMethodOfPay = 0
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(1)) And (sCodeD = "0") Then
                        sCodeD = Cash_Rec.Code2
                        DG.Item(27, Row).Value = sCodeD
                        SMethodOfPay = 1
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(2)) And (sCodeD = "0") Then
                        If (Users_CPOSBank = "") Then
                            sCodeD = Cash_Rec.Code3
                        Else
                            sCodeD = Users_CPOSBank
                        End If
                        DG.Item(27, Row).Value = sCodeD
                        SMethodOfPay = 2
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(3)) And (sCodeD = "0") Then
                        sCodeD = Cash_Rec.Code4
                        DG.Item(27, Row).Value = sCodeD
                        SMethodOfPay = 3
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(4)) And (sCodeD = "0") Then
                        If (Users_CPOSBank = "") Then
                            sCodeD = Cash_Rec.Code3
                        Else
                            sCodeD = Users_CPOSBank
                        End If
                        DG.Item(27, Row).Value = sCodeD
                        SMethodOfPay = 4
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(0)) And (sCodeD <> "0") Then
                        SMethodOfPay = 0
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(1)) And (sCodeD <> "0") Then
                        SMethodOfPay = 1
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(2)) And (sCodeD <> "0") Then
                        SMethodOfPay = 2
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(3)) And (sCodeD <> "0") Then
                        SMethodOfPay = 3
                    ElseIf (DG.Item(9, Row).Value = MethodOfPay1(4)) And (sCodeD <> "0") Then
                        SMethodOfPay = 4
                    End If

                    ' Voucher code 4 puts the total in aMaden with aBetwen positive, and 5 puts it
                    ' in aDaen with aBetwen negative; 150 gives 150/0/150 or 0/150/-150. Any other
                    ' code leaves all three at 0.
                    If CodeInv = 4 Then
                        aMaden = aBalance
                        aDaen = 0
                        aBetwen = aMaden
                    ElseIf CodeInv = 5 Then
                        aDaen = aBalance
                        aMaden = 0
                        aBetwen = -aDaen
                    End If
                    ' Rewrites the whole header of the record with the totals, the currency and
                    ' rate, the contra account, the first line's note and the three check boxes.
                    DataUpDate("ACC_D", "[NumB] = " & aNumB & ", [Code] = " & CodeInv & ", [NumRec] = '" & SqlText(aTPay) & "', [NumCodeD] = " & aNumCodeD & ", [Date] = '" & Format(TDate.Value, S_Date) & "', [NoInv] = '" & SqlText(NoInv) & "', [SSendE] = '', [NoInvE] = '" & SqlText(Cash_Rec.Shortcut2) & "', [Maden] = " & aMaden & ", [Daen] = " & aDaen & ", [Betwen] = " & aBetwen & ", [Money] = '" & SqlText(SMoney.Text.Trim()) & "', [SolM] = " & Val(SolM.Text) & ", [CodeD] = '" & SqlText(sCodeD) & "', [NameD] = '" & SqlText(NameD.Text) & "', [Note] = '" & SqlText((DG.Item(12, Row).Value & "").Trim()) & "', " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[Send] = " & Change_To_String(Send.Checked) & ", " & "[UserName] = '" & SqlText(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(UUID) & "'", aTPay, NoInv, 0, False)
                    Dim aRowCount As Integer
                    ' The two Cash_Rec flags map to a mode passed to each line's save: off/off -1,
                    ' off/on 0, on/off 1, on/on 2.
                    If Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = False Then
                        aRowCount = -1
                    ElseIf Cash_Rec.Check(2) = False And Cash_Rec.Check(3) = True Then
                        aRowCount = 0
                    ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = False Then
                        aRowCount = 1
                    ElseIf Cash_Rec.Check(2) = True And Cash_Rec.Check(3) = True Then
                        aRowCount = 2
                    End If
                    With DG
                        ' Each line of the record is written again with its own amount on the side
                        ' chosen by CodeInv, and its save mark is cleared.
                        For iRow As Integer = 0 To .RowCount - 1
                            If Number = Val(.Item(17, iRow).Value) And Val(.Item(17, iRow).Value) <> 0 Then
                                If CodeInv = 4 Then
                                    aMaden = Val(.Item(8, iRow).Value)
                                    aDaen = 0
                                ElseIf CodeInv = 5 Then
                                    aDaen = Val(.Item(8, iRow).Value)
                                    aMaden = 0
                                End If

                                .Item(23, iRow).Value = ""
                                .Item(24, iRow).Value = NumP
                                ' A line without a description gets "type - document number" from
                                ' columns 3 and 4.
                                If .Item(10, iRow).Value = "" Then
                                    .Item(10, iRow).Value = .Item(3, iRow).Value & " - " & .Item(4, iRow).Value
                                End If
                                Save_Accounts_To_Vouchers(aDaen, aMaden, .Item(1, iRow).Value, .Item(2, iRow).Value, .Item(25, iRow).Value, .Item(26, iRow).Value, .Item(10, iRow).Value, SMoney.Text, Val(SolM.Text), "", .Item(14, iRow).Value, Val(.Item(15, iRow).Value), .Item(4, iRow).Value, .Item(13, iRow).Value, 0, TDate.Value, UUID, aTPay, NoInv, SMoney.Text, SolM.Text, Send.Checked, sCodeD, aRowCount, .Item(18, iRow).Value, CodeInv)
                            End If
                        Next
                    End With
                    ' Only MethodOfPay1(1) keeps columns 19, 21 and 22; for any other method they
                    ' are cleared before the Stock_D row is written.
                    If DG.Item(9, Row).Value <> MethodOfPay1(1) Then
                        DG.Item(19, Row).Value = ""
                        DG.Item(21, Row).Value = ""
                        DG.Item(22, Row).Value = ""
                    End If
                    ' A line without a value in column 20 takes the line's date.
                    If DG.Item(20, Row).Value = "" Then
                        DG.Item(20, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                    End If
                    TDate.Value = DG.Item(20, Row).Value
                    ' Adds one 'AA' Stock_D row keyed by the record, holding column 19, the column
                    ' 20 date, column 22 and the method index.
                    DataInsert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & UUID & "', '" & "AA" & "', '" & SqlText(DG.Item(19, Row).Value) & "', '" & Format(TDate.Value, S_Date) & "', 0, '" & SqlText(DG.Item(22, Row).Value) & "', " & SMethodOfPay & ", ''", aTPay, NoInv, 0, False)
                    DG.Item(23, Row).Value = ""
                    Close_Net()
                    Me.Cursor = Cursors.Default
                    Ok = True
                End If
            Else
                Ok = True
            End If
        End If
        Return Ok
    End Function
    ''' <summary>
    ''' Saves every marked line from the top down. The first line that fails becomes the current row
    ''' and stops the loop; full success clears IsChanged, sets Is_Save(32) and disables Save.
    ''' </summary>
    Private Sub S_Save()
        If Check_Sync(True) Then
            Ok = False
        Else
            Ok = True
            With DG
                For iRow As Integer = 0 To .RowCount - 1
                    If .Item(23, iRow).Value = "X" Then
                        If Not SaveRec(iRow) Then
                            ' CCell(DG, -1) gives the first editable column, so the cursor lands
                            ' at the start of the failed line.
                            .CurrentCell = .Rows(iRow).Cells(CCell(DG, -1))
                            Ok = False
                            Exit For
                        End If
                    End If
                Next
                If Ok Then
                    IsChanged = False
                    Is_Save(32) = True
                    Majed()
                End If
            End With
        End If
    End Sub
#Region "Majed"
    ''' <summary>
    ''' Enables Save from IsChanged and the other controls from user permissions. It runs on load,
    ''' on the first change and after a full save.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = True
        Else
            CmdSave.Enabled = False
        End If
        SP.Enabled = Users_CheckL(36)
        ' When Users_CheckL(0) is True, Send and Audit keep whatever enabled state they already
        ' had.
        If Not Users_CheckL(0) Then
            Send.Enabled = Cash_Rec.Check(4)
            Audit.Enabled = Users_CheckL(36)
        End If
        NameD.Enabled = Users_CheckL(40)
        CmdPrint.Enabled = Users_CheckL(35)
    End Sub
#End Region
#Region "SumNumbers "
    ''' <summary>
    ''' Recounts Qty (lines with a document number in column 4), Total (column 5 converted to the
    ''' form's currency) and Paid (the sum of column 8), rounded to Users_Digits.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim tBuyPrice As Double = 0
        ' Setting SolM.Text fires SolM_TextChanged, which calls this method again with a rate of 1
        ' before this run continues.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Qty.Text = 0
        Total.Text = 0
        Paid.Text = 0
        With DG
            If .RowCount > 0 Then
                For i1 = 0 To .RowCount - 1
                    If .Item(4, i1).Value <> "" Then
                        Qty.Text = Val(Qty.Text) + 1
                        ' A line already in the form's currency (column 6 equal to SMoney) uses
                        ' SolM as its rate; any other line uses its own rate from column 7.
                        If .Item(6, i1).Value = SMoney.Text Then
                            tBuyPrice = Val(SolM.Text)
                        Else
                            tBuyPrice = Val(.Item(7, i1).Value)
                        End If
                        ' With Users_Check(33) on, 100 at rate 2 adds 200, and dividing by SolM 4
                        ' gives 50. With it off, 100/2 = 50 is added, and multiplying by 4 gives
                        ' 200.
                        If Users_Check(33) Then
                            Total.Text = Val(Total.Text) + (Val(.Item(5, i1).Value) * tBuyPrice)
                        Else
                            Total.Text = Val(Total.Text) + (Val(.Item(5, i1).Value) / tBuyPrice)
                        End If
                        Paid.Text = Val(Paid.Text) + Val(.Item(8, i1).Value)
                    End If
                    ' Numbers each row header from 1, whether or not the row has data.
                    .Rows(i1).HeaderCell.Value = (i1 + 1).ToString()
                Next
                If Users_Check(33) Then
                    Total.Text = Math.Round(Val(Total.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Total.Text = Math.Round(Val(Total.Text) * Val(SolM.Text), Users_Digits)
                End If
                Paid.Text = Math.Round(Val(Paid.Text), Users_Digits)
            End If
        End With
    End Sub
#End Region
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Footer and Header are set before printing, with the three totals in the footer and the
        ' form title in the header.
        Footer = MdlConnection.TVoucher07(39) & " : " & Qty.Text & "    " & MdlConnection.TVoucher07(19) & " : " & Total.Text & "    " & MdlConnection.TVoucher07(20) & " : " & Paid.Text
        Header = "* " & Text & " *"
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' 38 is the same layout number that Get_Fields reads. When PassGo is set after the dialog,
        ' the layout is reloaded and the cursor moves to the first cell.
        T_NumRec = 38
        FrmFixedA.ShowDialog(Me)
        If PassGo Then Get_Fields() : DG_Size() : DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Closes the form, first asking about unsaved lines when Save is enabled and Users_Check(3) is
    ''' set. Cancel (2) keeps the form open, Yes (6) saves and closes only if the save succeeded,
    ''' and No closes without saving because Ok stays True.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(MdlConnection.LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, MdlConnection.STitle)
            If (Answer = 2) Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If (Answer = 6) Then S_Save()
            Me.Cursor = Cursors.Default
            ' Set before Close so Me_FormClosing lets this close through instead of asking again.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Reset so the unsaved-changes question is asked even after an earlier cancelled close.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while Save is enabled, and F12 goes through the same path as the Exit
        ' button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf (e.KeyCode = Keys.F12) Then
            CmdExit.PerformClick()
        End If
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close from anywhere else, such as the window's close box, runs the same question. The
        ' close is cancelled unless Sub_Exit set SExit.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    ''' <summary>
    ''' Marks the grid's current row with "X" and enables Save. The pickers call it after loading a
    ''' record into a row.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then IsChanged = True : Majed()
        If DG.Item(23, DG.CurrentRow.Index).Value = "" Then DG.Item(23, DG.CurrentRow.Index).Value = "X" '"X => Change
    End Sub
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The rate list is kept in SMoney's order, so the same index gives the chosen currency's
        ' rate, and setting SolM recomputes the totals.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        SumNumbers()
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Commits to the cell the editor was opened on. CCell then gives the next column,
                ' or -1 after the last one.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' At the end of a line the line is saved, and on success the cursor moves to
                    ' the next row. That row inherits the date and columns 19 to 22 from the line
                    ' above when they are blank.
                    If SaveRec(DG.CurrentRow.Index) Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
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
                ' Landing on column 3 first offers the account picker if the row has no name yet,
                ' then opens the type list. Landing on column 4 opens the document picker.
                If (DG.CurrentCell.ColumnIndex = 3) Then
                    If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                        ' Row 0 is not used: PSetCellValue has just cleared bDoNotEdit, so the
                        ' picker writes to the current row.
                        Activation_FrmAL01("", "", 0)
                    End If
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
                ElseIf (DG.CurrentCell.ColumnIndex = 4) Then
                    Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Commits, then sends the arrow key to the grid so the cursor moves as it would
            ' without an editor.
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
    ''' Handles Enter and Escape in the list editor in the same way as Text1_KeyDown. It also opens
    ''' the payment details dialog when the cursor lands on column 10 of a line whose method is not
    ''' MethodOfPay1(0).
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    If SaveRec(DG.CurrentRow.Index) Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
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
                If (DG.CurrentCell.ColumnIndex = 3) Then
                    If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                        Activation_FrmAL01("", "", 0)
                    End If
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
                ElseIf (DG.CurrentCell.ColumnIndex = 4) Then
                    Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
                ElseIf (DG.CurrentCell.ColumnIndex = 10) And DG.Item(9, DG.CurrentRow.Index).Value <> MethodOfPay1(0) Then
                    Dim FrmOptionsA As New OptionsA()
                    ' When column 27 is unset, the dialog is seeded with the same default account
                    ' that SaveRec would pick for the method; otherwise with column 27.
                    If (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(1)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        FrmOptionsA.SCodeD = Cash_Rec.Code2
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(2)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        If Users_CPOSBank = "" Then
                            FrmOptionsA.SCodeD = Cash_Rec.Code3
                        Else
                            FrmOptionsA.SCodeD = Users_CPOSBank
                        End If
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(3)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        FrmOptionsA.SCodeD = Cash_Rec.Code4
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(4)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        If Users_CPOSBank = "" Then
                            FrmOptionsA.SCodeD = Cash_Rec.Code3
                        Else
                            FrmOptionsA.SCodeD = Users_CPOSBank
                        End If
                    Else
                        FrmOptionsA.SCodeD = Val(DG.Item(27, DG.CurrentRow.Index).Value)
                    End If
                    FrmOptionsA.D_CodeB.Text = DG.Item(19, DG.CurrentRow.Index).Value
                    ' A blank column 20 gets today's date first, so the dialog's date picker
                    ' receives a valid date.
                    If DG.Item(20, DG.CurrentRow.Index).Value = "" Then DG.Item(20, DG.CurrentRow.Index).Value = Format(Now.Date, "yyyy/MM/dd")
                    FrmOptionsA.D_Date.Value = DG.Item(20, DG.CurrentRow.Index).Value
                    FrmOptionsA.Amount.Text = Val(DG.Item(21, DG.CurrentRow.Index).Value)
                    FrmOptionsA.SStock = DG.Item(22, DG.CurrentRow.Index).Value
                    If (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(1)) Then
                        FrmOptionsA.Tag = 15
                        FrmOptionsA.ShowDialog(Me)
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(2)) Then
                        FrmOptionsA.Tag = 18
                        FrmOptionsA.ShowDialog(Me)
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(3)) Then
                        FrmOptionsA.Tag = 19
                        FrmOptionsA.ShowDialog(Me)
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(4)) Then
                        FrmOptionsA.Tag = 20
                        FrmOptionsA.ShowDialog(Me)
                    End If
                    ' Any result other than Cancel copies the dialog's code, date, amount,
                    ' currency and account back into columns 19 to 22 and 27.
                    If Not (FrmOptionsA.DialogResult = DialogResult.Cancel) Then
                        DG.Item(19, DG.CurrentRow.Index).Value = FrmOptionsA.D_CodeB.Text
                        DG.Item(20, DG.CurrentRow.Index).Value = Format(FrmOptionsA.D_Date.Value, "yyyy/MM/dd")
                        DG.Item(21, DG.CurrentRow.Index).Value = Val(FrmOptionsA.Amount.Text)
                        DG.Item(22, DG.CurrentRow.Index).Value = FrmOptionsA.D_Money.Text
                        DG.Item(27, DG.CurrentRow.Index).Value = Val(FrmOptionsA.CodeD.Text)
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same commit-and-advance steps as Text1_KeyDown for the date picker, without the column 10
    ''' details dialog.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    If SaveRec(DG.CurrentRow.Index) Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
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
                If (DG.CurrentCell.ColumnIndex = 3) Then
                    If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                        Activation_FrmAL01("", "", 0)
                    End If
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
                ElseIf (DG.CurrentCell.ColumnIndex = 4) Then
                    Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If (DG.RowCount > 0) Then
            If (e.KeyCode = Keys.F2) Then
                ' F2 passes Chr(0), which pEditGrid treats as "edit the existing value".
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf (e.KeyCode = Keys.F3) And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column of the row above.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf (e.KeyCode = Keys.F4) And DG.CurrentCell.ColumnIndex = 0 Then
                Activation_Item(3)
                If (DG.Item(0, DG.CurrentRow.Index).Value = "") Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = DG.Item(0, DG.CurrentRow.Index).Value
                End If
            ElseIf (e.KeyCode = Keys.F4) And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmAL01(DG.Item(1, DG.CurrentRow.Index).Value, "", 0)
            ElseIf (e.KeyCode = Keys.F4) And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL01("", DG.Item(2, DG.CurrentRow.Index).Value, 0)
            ElseIf (e.KeyCode = Keys.F4) And DG.CurrentCell.ColumnIndex = 3 Then
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                Activation_Item(1)
                ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
            ElseIf (e.KeyCode = Keys.F4) And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
            ElseIf (e.KeyCode = Keys.F4) And DG.CurrentCell.ColumnIndex = 9 Then
                Read_MOfPay(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
            ElseIf (e.KeyCode = Keys.Enter) Then
                ' The key is suppressed so the grid does not move down a row itself. The
                ' commit-and-advance steps below decide where the cursor goes.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    If SaveRec(DG.CurrentRow.Index) Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = DG.Item(0, DG.CurrentRow.Index - 1).Value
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
                If (DG.CurrentCell.ColumnIndex = 3) Then
                    If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                        Activation_FrmAL01("", "", 0)
                    End If
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
                ElseIf (DG.CurrentCell.ColumnIndex = 4) Then
                    Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
                ElseIf (DG.CurrentCell.ColumnIndex = 10) And DG.Item(9, DG.CurrentRow.Index).Value <> MethodOfPay1(0) Then
                    Dim FrmOptionsA As New OptionsA()
                    If (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(1)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        FrmOptionsA.SCodeD = Cash_Rec.Code2
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(2)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        If Users_CPOSBank = "" Then
                            FrmOptionsA.SCodeD = Cash_Rec.Code3
                        Else
                            FrmOptionsA.SCodeD = Users_CPOSBank
                        End If
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(3)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        FrmOptionsA.SCodeD = Cash_Rec.Code4
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(4)) And Val(DG.Item(27, DG.CurrentRow.Index).Value) = 0 Then
                        If Users_CPOSBank = "" Then
                            FrmOptionsA.SCodeD = Cash_Rec.Code3
                        Else
                            FrmOptionsA.SCodeD = Users_CPOSBank
                        End If
                    Else
                        FrmOptionsA.SCodeD = Val(DG.Item(27, DG.CurrentRow.Index).Value)
                    End If
                    FrmOptionsA.D_CodeB.Text = DG.Item(19, DG.CurrentRow.Index).Value
                    If DG.Item(20, DG.CurrentRow.Index).Value = "" Then DG.Item(20, DG.CurrentRow.Index).Value = Format(Now.Date, "yyyy/MM/dd")
                    FrmOptionsA.D_Date.Value = DG.Item(20, DG.CurrentRow.Index).Value
                    FrmOptionsA.Amount.Text = Val(DG.Item(21, DG.CurrentRow.Index).Value)
                    FrmOptionsA.SStock = DG.Item(22, DG.CurrentRow.Index).Value
                    If (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(1)) Then
                        FrmOptionsA.Tag = 15
                        FrmOptionsA.ShowDialog(Me)
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(2)) Then
                        FrmOptionsA.Tag = 18
                        FrmOptionsA.ShowDialog(Me)
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(3)) Then
                        FrmOptionsA.Tag = 19
                        FrmOptionsA.ShowDialog(Me)
                    ElseIf (DG.Item(9, DG.CurrentRow.Index).Value = MethodOfPay1(4)) Then
                        FrmOptionsA.Tag = 20
                        FrmOptionsA.ShowDialog(Me)
                    End If
                    If Not (FrmOptionsA.DialogResult = DialogResult.Cancel) Then
                        DG.Item(19, DG.CurrentRow.Index).Value = FrmOptionsA.D_CodeB.Text
                        DG.Item(20, DG.CurrentRow.Index).Value = Format(FrmOptionsA.D_Date.Value, "yyyy/MM/dd")
                        DG.Item(21, DG.CurrentRow.Index).Value = Val(FrmOptionsA.Amount.Text)
                        DG.Item(22, DG.CurrentRow.Index).Value = FrmOptionsA.D_Money.Text
                        DG.Item(27, DG.CurrentRow.Index).Value = Val(FrmOptionsA.CodeD.Text)
                    End If
                End If
                Application.DoEvents()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking opens the same editor or picker as F4 for columns 0 to 4 and 9; other
    ''' columns do nothing.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_Item(3)
            If (DG.Item(0, DG.CurrentRow.Index).Value = "") Then
                TDate.Value = Now.Date
            Else
                TDate.Value = DG.Item(0, DG.CurrentRow.Index).Value
            End If
        ElseIf (DG.CurrentCell.ColumnIndex = 1) Then
            Activation_FrmAL01(DG.Item(1, DG.CurrentRow.Index).Value, "", 0)
        ElseIf (DG.CurrentCell.ColumnIndex = 2) Then
            Activation_FrmAL01("", DG.Item(2, DG.CurrentRow.Index).Value, 0)
        ElseIf (DG.CurrentCell.ColumnIndex = 3) Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 0)
            Activation_Item(1)
            ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
        ElseIf (DG.CurrentCell.ColumnIndex = 4) Then
            Activation_FrmSL1(DG.Item(4, DG.CurrentRow.Index).Value, 0)
        ElseIf (DG.CurrentCell.ColumnIndex = 9) Then
            Read_MOfPay(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking the grid while an editor is open commits it to the cell it was opened on, not
        ' the clicked cell.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Typed characters reach pEditGrid here, while F2 arrives through DG_KeyDown.
        If (DG.RowCount > 0) Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Color1 and Color2 are read as three 3-digit numbers at offsets 0, 5 and 10; "255, 128,
        ' 064" gives red 255, green 128 and blue 64. The colours are set again for every cell
        ' formatted.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Cash_Rec.Color1.Substring(0, 3)), CInt(Cash_Rec.Color1.Substring(5, 3)), CInt(Cash_Rec.Color1.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Cash_Rec.Color2.Substring(0, 3)), CInt(Cash_Rec.Color2.Substring(5, 3)), CInt(Cash_Rec.Color2.Substring(10, 3)))

    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' A click outside the rows falls back to the current row. Rows without an account code in
        ' column 1 get no menu.
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG.CurrentRow.Index
        If (DG.Item(1, R).Value = "") Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu captions and the Edit permission follow TableType, and MenuType records
            ' which account editor EditAC_Click should open.
            If Cash_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = MdlConnection.TVoucher07(33)
                MoveAC.Text = MdlConnection.TVoucher07(34)
            ElseIf Cash_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = MdlConnection.TVoucher07(35)
                MoveAC.Text = MdlConnection.TVoucher07(36)
            ElseIf Cash_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = MdlConnection.TVoucher07(37)
                MoveAC.Text = MdlConnection.TVoucher07(38)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The clicked row's account key and code are stored in T_UUID and tCode for the menu
            ' actions.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(1, R).Value) & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString()
            DS.Clear()
            tCode = DG.Item(1, R).Value
        End If
    End Sub

    ''' <summary>
    ''' Opens the account editor for the table saved in MenuType, after setting that table's
    ''' New_Edit, GSearch and Is_Save slots. When Users_Check(10) is set the editor opens non-modal;
    ''' otherwise it opens as a dialog.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim FrmANA01 As New FrmANA01()
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then FrmANA01.Show(Me) Else FrmANA01.ShowDialog(Me)
        ElseIf MenuType = 1 Then
            Dim FrmANA02 As New FrmANA02()
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then FrmANA02.Show(Me) Else FrmANA02.ShowDialog(Me)
        ElseIf MenuType = 2 Then
            Dim FrmANA03 As New FrmANA03()
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then FrmANA03.Show(Me) Else FrmANA03.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmAAA11 As New FrmAAA11()
        ' Opens non-modal or as a dialog under the same Users_Check(10) setting as EditAC_Click.
        If Users_Check(10) Then FrmAAA11.Show(Me) Else FrmAAA11.ShowDialog(Me)
    End Sub

End Class
