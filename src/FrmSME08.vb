''' <summary>
''' Edits a batch of invoice rows in DG, one Stock_F record per row, and saves each row with its
''' accounting entries. Typed keys, F2, F4 and double-clicks open an overlay editor (Text1, ACombo1
''' or TDate) over the cell, or a picker dialog. Enter, arrows or a click commit through
''' PSetCellValue and Check_Wafa, which check numbers and accounts and rerun SumNumbers(1) for the
''' row amounts and totals. S_Save walks the rows that have a number and an account, makes each
''' number unique, creates or reloads the Stock_F and ACC_D records, builds entries in DG2 and
''' writes them. Ok, bDoNotEdit with LastCol/LastRow, and IsChanged are the shared flags linking
''' these steps.
''' </summary>
Public Class FrmSME08
    Dim CodeInv As Byte
    ''' <summary>
    ''' C_Labels replaces the caller's NoInv with Hor_Rec.Shortcut1, so every query and write after
    ''' loading uses that value, not the one Read_Hor_Rec was called with.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' The form may close only when this is True: Me_FormClosing cancels the close while it is
    ''' False, and Sub_Exit sets it from Ok after the optional save.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Scratch DataSet shared by every lookup in the form; each caller reads the table it filled
    ''' and clears it straight after, so a result must be used before the next query runs.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok is the result flag set by Is_Older (True when the number is free or held by the same
    ''' record) and by Sub_Exit, and S_Save sets it False when Check_Sync(True) returns True. dano
    ''' stays False while Ref resets the form, so Audit_CheckedChanged does not recalculate a
    ''' half-built DG.
    ''' </summary>
    Dim Ok As Boolean, dano As Boolean
    ''' <summary>
    ''' Settings of the invoice type. S_Save overwrites its Code1 and Name1 for each row before
    ''' passing it to Ins_To_Hor_Flex, which is why Me_Load keeps the defaults in the fields Code1
    ''' and Name1.
    ''' </summary>
    Dim Hor_Rec As Hor_Recs
    ''' <summary>
    ''' Holds values parallel to SMoney's items; Money_SelectedIndexChanged takes the entry at
    ''' SMoney's selected index into SolM, so both lists must keep the same order.
    ''' </summary>
    Private LSolM As New ListBox
    ''' <summary>
    ''' Picks the edit form EditAC_Click opens: 0, 1 or 2, set from Hor_Rec.TableType on a right
    ''' click over columns 2 or 3, and 0 elsewhere.
    ''' </summary>
    Private MenuType As Byte = 0
    Private Code1 As String, Name1 As String
    ''' <summary>
    ''' Per-column layout filled by Get_Fields and applied in DG_Size; caption and serial item A
    ''' belong to DG column A.
    ''' </summary>
    Private Width_List As New ListBox, Serial_List As New ListBox, Caption_List As New ListBox
    ''' <summary>
    ''' IsChanged enables CmdSave through Majed. bDoNotEdit is True from the moment an overlay
    ''' editor opens until it is committed or escaped; while set, DG_CellClick commits to
    ''' LastCol/LastRow and the pickers fill the row passed to them instead of the current row.
    ''' </summary>
    Private IsChanged As Boolean = False, bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Totals of the entry rows in DG2, computed by SumNumbers(2) and written into the ACC_D record
    ''' by S_Save; Betwen is the absolute difference of the other two.
    ''' </summary>
    Private Maden As Double, Daen As Double, Betwen As Double
    ''' <summary>
    ''' LastCol and LastRow are the cell the open editor belongs to. i is a scratch integer reused
    ''' for dialog results and CCell results.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, i As Integer
    Public Sub New()
        InitializeComponent()
        ' Me_Load has no Handles clause, so this AddHandler is what makes it run when the form
        ' loads.
        AddHandler Load, AddressOf Me_Load
    End Sub
    ''' <summary>
    ''' Takes the invoice type from tNoInv and tCodeInv, set by the caller, reads its settings and
    ''' opens with 50 empty rows.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' tNoInv and tCodeInv are copied once here; changes made to them later do not reach this
        ' form.
        NoInv = tNoInv
        CodeInv = tCodeInv
        ' Hor_Rec must be read first: C_Labels, Get_Fields and Ref use its settings.
        Read_Hor_Rec(0, NoInv, CodeInv, Hor_Rec)
        ' Rows saved without their own account (columns 17 and 18) take the type's default one.
        Code1 = Hor_Rec.Code1
        Name1 = Hor_Rec.Name1
        ' Runs before C_Labels, which reads its captions from TInvoices10.
        Read_TInvoices(10)
        C_Labels()
        ' Fills TPayE's choices; Ref then sets its text to Users_PartName.
        Read_PartName(TPayE, "Stock_F", "TPayE")
        ' Money_SelectedIndexChanged expects LSolM's items to line up with SMoney's by index.
        Read_Money(SMoney, LSolM)
        ' Get_Fields must run before Ref, because Ref calls DG_Size, which reads the three lists
        ' Get_Fields fills.
        Get_Fields()
        Ref()
    End Sub
    ''' <summary>
    ''' Applies the invoice type's texts: the form title from Hor_Rec, labels and tooltips from
    ''' TInvoices10, and button captions from LCommand.
    ''' </summary>
    Private Sub C_Labels()
        NoInv = Hor_Rec.Shortcut1
        Me.Text = Hor_Rec.Description2
        Label40.Text = TInvoices10(27) & " : "
        Label39.Text = TInvoices10(29) & " : "
        Label5.Text = TInvoices10(6) & " : "
        SP.Text = TInvoices10(34)
        Audit.Text = TInvoices10(35)
        RMoney10.Text = TInvoices10(36)
        EditAC.Text = TInvoices10(41)
        MoveAC.Text = TInvoices10(42)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        ToolTip1.SetToolTip(Qty, TInvoices10(15))
        ToolTip1.SetToolTip(Total, TInvoices10(38))
        ToolTip1.SetToolTip(MVAT, TInvoices10(39))
    End Sub
    ''' <summary>
    ''' Applies the stored widths, captions and display order to DG's columns, sets the user number
    ''' format on columns 6 and 12, and lets Hor_Rec.Check(11) hide columns 10 and 11.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            CCel_Size(DG, Width_List)
            For A As Integer = 0 To Caption_List.Items.Count - 1
                .Columns(A).HeaderText = Caption_List.Items(A)
                ' Serial values start at 1 while DisplayIndex starts at 0, so a column with serial
                ' 1 is shown first.
                .Columns(A).DisplayIndex = Serial_List.Items(A) - 1
            Next
            .Columns(6).DefaultCellStyle.Format = Users_Format
            .Columns(12).DefaultCellStyle.Format = Users_Format
            ' Hor_Rec.Check(11) can only hide these two columns; a column the stored layout
            ' already hid stays hidden.
            If .Columns(10).Visible = True Then .Columns(10).Visible = Hor_Rec.Check(11)
            If .Columns(11).Visible = True Then .Columns(11).Visible = Hor_Rec.Check(11)
        End With
    End Sub
    ''' <summary>
    ''' Copies width, caption and serial of each configured column from Hor_Rec into the three
    ''' lists, keeping one index per column.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' The loop stops one short of ItemsText's last index: with 24 texts, items 0 to 22 are
        ' copied and entry 23 gets no column.
        For R As Integer = 0 To Hor_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Hor_Rec.ItemsWidth(R))
            Caption_List.Items.Add(Hor_Rec.ItemsText(R))
            Serial_List.Items.Add(Hor_Rec.ItemsSerial(R))
        Next
    End Sub
    ''' <summary>
    ''' Resets the form to an empty batch: clears DG, restores the defaults from Hor_Rec and the
    ''' user settings, applies the column layout and adds fresh rows.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        ' Removes row 0 once for each row counted at the start, which empties DG.
        For i As Integer = 0 To DG.RowCount - 1 : DG.Rows.RemoveAt(0) : Next
        dano = False
        SP.Checked = Users_Check(19)
        SMoney.Text = Hor_Rec.Money
        TPayE.Text = Users_PartName
        DG_Size()
        With DG
            ' The batch starts with 50 empty rows. DG_KeyDown's F8 deletes rows, and no code here
            ' adds them back.
            .RowCount += 50
        End With
        ' Audit is checked when Hor_Rec.Check(12) is False.
        RMoney10.Checked = Hor_Rec.Check(7)
        Audit.Checked = Not Hor_Rec.Check(12)
        dano = True
        ' dano is set before this first recalculation so later Audit changes recalculate. On empty
        ' rows it numbers the row headers and sets Qty, Total and MVAT to 0.
        SumNumbers(1)
        ' Cleared after the recalculation so the reset does not count as a change; Majed then
        ' disables CmdSave.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Commits TextValue to column Col of Row, with checks per column: 0 is the document number,
    ''' 2/3 an ACC_A code or name, 4/5 an ACC_B code or name, 14 an ACombo1 entry, and 17/18 a
    ''' second ACC_A account. Any other column, or an empty 2–5 or 17/18, stores the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 0 And TextValue <> "" Then
                ' Column 20 carries the version S_Save stored for the row (0 before the first
                ' save), so a row can keep the number its own record already holds.
                Is_Older(TextValue, Val(.Item(20, Row).Value))
                If Ok Then
                    .Item(Col, Row).Value = TextValue
                Else
                    If MsgBox(LMessage(169) & Chr(13) & LMessage(170),
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                        ' After a Yes, letters from A upward are appended until Is_Older finds a
                        ' free number: with 1005 and 1005A taken, 1005B is stored. After a No, Ok
                        ' stays False and the cell keeps its old value.
                        Dim K As Byte = Asc("@"c)
                        Dim XC As Boolean = True
                        Do While XC
                            K += 1
                            Is_Older(TextValue & Chr(K), Val(.Item(20, Row).Value))
                            If Ok Then XC = False
                        Loop
                        TextValue += Chr(K)
                        .Item(Col, Row).Value = TextValue.Trim
                    End If
                    DG.Focus()
                End If
                ' Only an accepted number fills the defaults: today's date when column 1 is empty,
                ' ACombo1 item 5 in column 14 and Hor_Rec.VAT as the rate in column 10.
                If Ok Then
                    If .Item(1, Row).Value = "" Then
                        .Item(1, Row).Value = Format(Now.Date, "dd/MM/yyyy")
                    End If
                    .Item(14, Row).Value = ACombo1.Items(5)
                    .Item(10, Row).Value = Hor_Rec.VAT
                    SumNumbers(1, Col)
                End If
            ElseIf Col = 0 And TextValue = "" Then
                ' An emptied number is replaced by the one Read_NumB_StockF places in TextValue,
                ' and the same defaults follow without any uniqueness check.
                Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, i, TextValue)
                .Item(Col, Row).Value = TextValue.Trim
                If .Item(1, Row).Value = "" Then
                    .Item(1, Row).Value = Format(Now.Date, "dd/MM/yyyy")
                End If
                .Item(14, Row).Value = ACombo1.Items(5)
                .Item(10, Row).Value = Hor_Rec.VAT
                SumNumbers(1, Col)
            ElseIf (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    ' DatabaseType 1 compares NoName with a Boolean literal; any other database
                    ' compares it with the quoted text 'False'.
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                Else
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                End If
                ' Exactly one match fills the row through Read_From_ACC_A in mode 1. No match or
                ' several open the picker, with the typed code or name passed through tCode or
                ' tName.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                    ' With Hor_Rec.Check(3), column 14 takes the account's own TPayE value instead
                    ' of the default.
                    If Hor_Rec.Check(3) = True Then
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                    End If
                    SumNumbers(1, Col)
                Else
                    If Col = 2 Then
                        ' DS is cleared before the dialog because Activation_FrmAL01 reads its own
                        ' result into the same ACC_A table.
                        DS.Clear()
                        Activation_FrmAL01(1, TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01(1, "", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" And .Columns(4).Visible = True Then
                If Col = 4 Then
                    ' LIKE '%text%' matches anywhere in the value, so 12 also finds 120 and 312;
                    ' only a single match is taken directly.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText(TextValue) & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    ' A single ACC_B match whose NoName reads True is refused with a message, and
                    ' the cell keeps its old value.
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
                Exit Sub
            ElseIf (Col = 17 Or Col = 18) And TextValue <> "" Then
                If Col = 17 Then
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = 'False'" & SSP(0), "ACC_A", DS)
                    End If
                Else
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = False" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(TextValue) & "' And " &
                                        "[NoName] = 'False'" & SSP(0), "ACC_A", DS)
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
    ''' Moves the open editor's value into cell Col/Row, hides that editor, clears bDoNotEdit and
    ''' marks the form changed. Editors are checked in the order Text1, TDate, ACombo1, and only the
    ''' first visible one is committed.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                ' Columns 6 to 13 hold numbers: Val keeps the leading number, so 12.5x stores 12.5
                ' and plain text stores 0, and the totals are recomputed at once.
                If Col >= 6 And Col <= 13 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(1, Col)
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' When Check_For_Quarter returns True for the chosen date, today's date is stored
                ' instead.
                If Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        bDoNotEdit = False
        SomethingChanged()
    End Sub
    ''' <summary>
    ''' Places one overlay editor over DG's current cell (1 ACombo1, 2 Text1, 3 TDate), matching its
    ''' size and colours. Adding DG's Left and Top to the cell rectangle puts the editor in the
    ''' form's coordinates.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        ' The target cell is recorded before the editor takes focus, because the current cell can
        ' move before the commit and PSetCellValue writes to LastCol/LastRow.
        bDoNotEdit = True : LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim C As DataGridViewCell = DG.CurrentCell
            Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
            If LastCol = 14 Then ACombo1.MaxLength = 20
            ACombo1.Size = DG.CurrentCell.Size : ACombo1.Left = R.Left + DG.Left : ACombo1.Top = R.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor : ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True : ACombo1.Focus()
        ElseIf A = 2 Then
            Dim C As DataGridViewCell = DG.CurrentCell
            Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
            ' Text length caps by column: 15 for 0 and 19, 9 for 2 and 17, 50 for 3, 16 and 18, 20
            ' for 4, 255 for 5 and 15, and 12 for the rest, including the number columns 6 to 13.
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
            Text1.Size = DG.CurrentCell.Size : Text1.Left = R.Left + DG.Left : Text1.Top = R.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor : Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True : Text1.Focus()
        ElseIf A = 3 Then
            Dim c As DataGridViewCell = DG.CurrentCell
            Dim r As Rectangle = DG.GetCellDisplayRectangle(c.ColumnIndex, c.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size : TDate.Left = r.Left + DG.Left : TDate.Top = r.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor : TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True : TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens an account picker with ttCode/ttName passed through tCode/tName. When it closes with
    ''' result 6 (Yes) or 1 (OK), the ACC_A record whose UUID is in the picker's first column is
    ''' read again and fills the row, but only if its NoName reads False. Index 3 fills columns
    ''' 17/18 in mode 3; other indexes fill the main account in mode 1.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal Index As Integer, ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Index = 3 Then
            If Users_CheckL(1) Then
                Dim FrmScr03 As New FrmALE01
                tCode = ttCode
                tName = ttName
                i = FrmScr03.ShowDialog(Me)
                If i = 6 Or i = 1 Then
                    ' Unless an editor's text is being committed to Row, the current row is filled,
                    ' so callers passing 0 fill the row in focus.
                    If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                    SomethingChanged()
                    ' The record is read again by UUID rather than taken from the picker, so the
                    ' row gets the stored values.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & FrmScr03.DG(0, FrmScr03.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 3)
                    End If
                    DS.Clear()
                End If
                FrmScr03.Dispose()
            End If
        Else
            ' For index 1 the picker depends on Hor_Rec.TableType and its permission: 0 uses
            ' FrmALE01 with Users_CheckL(1), 1 uses FrmALE02 with Users_EmpChk(51), 2 uses
            ' FrmALE03 with Users_EmpChk(61). Without the permission nothing opens.
            If Users_CheckL(1) And Hor_Rec.TableType = 0 Then
                Dim FrmScr03 As New FrmALE01
                tCode = ttCode
                tName = ttName
                i = FrmScr03.ShowDialog(Me)
                If i = 6 Or i = 1 Then
                    If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                    SomethingChanged()
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & FrmScr03.DG(0, FrmScr03.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                            Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                            If Hor_Rec.Check(3) = True Then
                                DG.Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                            End If
                        End If
                    End If
                    ' Passing 11 recalculates the totals without rescaling or zeroing column 11.
                    DS.Clear() : SumNumbers(1, 11)
                End If
                FrmScr03.Dispose()
            Else
                If Users_EmpChk(51) And Hor_Rec.TableType = 1 Then
                    Dim FrmScr03 As New FrmALE02
                    tCode = ttCode
                    tName = ttName
                    i = FrmScr03.ShowDialog(Me)
                    If i = 6 Or i = 1 Then
                        If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                        SomethingChanged()
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & FrmScr03.DG(0, FrmScr03.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                                Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                                If Hor_Rec.Check(3) = True Then
                                    DG.Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                                End If
                            End If
                        End If
                        DS.Clear() : SumNumbers(1, 11)
                    End If
                    FrmScr03.Dispose()
                ElseIf Users_EmpChk(61) And Hor_Rec.TableType = 2 Then
                    Dim FrmScr03 As New FrmALE03
                    tCode = ttCode
                    tName = ttName
                    i = FrmScr03.ShowDialog(Me)
                    If i = 6 Or i = 1 Then
                        If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                        SomethingChanged()
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & FrmScr03.DG(0, FrmScr03.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                                Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 1)
                                If Hor_Rec.Check(3) = True Then
                                    DG.Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                                End If
                            End If
                        End If
                        DS.Clear() : SumNumbers(1, 11)
                    End If
                    FrmScr03.Dispose()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow for the ACC_B columns 4 and 5: FrmALE04 opens only when Users_EmpChk(71) holds,
    ''' and a record with NoName False fills the row through Read_From_ACC_B, with no recalculation.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) Then
            Dim FrmScr06 As New FrmALE04
            tCode = ttCode
            tName = ttName
            i = FrmScr06.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & FrmScr06.DG(0, FrmScr06.DG.CurrentRow.Index).Value &
                                "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString = False Then Read_From_ACC_B(DG, Row, DS, 0, 1)
                End If
                DS.Clear()
            End If
            FrmScr06.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor for column Col when a key reaches DG: ACombo1 for 14, TDate for 1, Text1
    ''' for the rest. Column 12 gets no editor; SumNumbers overwrites it on every recalculation.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 12 Then Exit Sub
        ' Enter (13) and Escape (27) open nothing, so DG_KeyDown can handle Enter as cell
        ' navigation.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Chr(0) is F2 as passed by DG_KeyDown. F2 keeps the cell's text and puts the
            ' caret at its end.
            If Asc(KeyCode) = 0 Then
                ' F2 on column 14 or a text column loads the cell's text into the editor; column 1
                ' loads its date, or today when the cell is empty.
                If Col = 14 Then
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    If Col = 1 Then
                        Activation_Item(3)
                        If DG.Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = DG.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2)
                        Text1.Text = DG.Item(Col, Row).Value
                    End If
                End If
                If Col <> 1 Then SendKeys.Send("{End}")
            Else
                ' A typed key starts a fresh value: the editor is cleared and the key, as
                ' converted by Key_Text, is sent to it with SendKeys, so the first keystroke lands
                ' in the editor.
                If Col = 14 Then
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    ' Column 1 ignores the typed key and opens TDate on the cell's date, or on
                    ' today when the cell is empty.
                    If Col = 1 Then
                        Activation_Item(3)
                        If DG.Item(Col, Row).Value = "" Then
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
    ''' Sets Ok True when NumInv is unused or held by a record whose Number equals NumRec, and False
    ''' when another record holds it. Without Hor_Rec.NumInv, the search covers CodeInv, or the
    ''' listed group of codes for CodeInv 33/36 and 35/37; with it, the search covers NoInv only.
    ''' </summary>
    Private Sub Is_Older(ByVal NumInv As String, ByVal NumRec As Integer)
        On Error Resume Next
        If Hor_Rec.NumInv = "" And (CodeInv = 33 Or CodeInv = 36) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or " &
                            "[CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [NumInv] = '" & SqlText(NumInv) & "'", "Stock_F", DS)
        ElseIf Hor_Rec.NumInv = "" And (CodeInv = 35 Or CodeInv = 37) Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or " &
                            "[CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or " &
                            "[CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & SqlText(NumInv) & "'", "Stock_F", DS)
        Else
            If Hor_Rec.NumInv = "" Then
                Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & SqlText(NumInv) & "'", "Stock_F", DS)
            Else
                Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & SqlText(NumInv) & "'", "Stock_F", DS)
            End If
        End If
        ' Only the first row returned is compared with NumRec.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf CDbl(DS.Tables("Stock_F").Rows(0).Item("Number").ToString) = NumRec Then
            Ok = True
        ElseIf CDbl(DS.Tables("Stock_F").Rows(0).Item("Number").ToString) <> NumRec Then
            Ok = False
        End If
        ' Only the Stock_F table is emptied, so Is_Older leaves any other table in DS as it was.
        DS.Tables("Stock_F").Clear()
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value fits inside a quoted SQL literal: a'b becomes a''b.
    ''' Nothing gives an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        If Value Is Nothing Then Return ""
        Return Value.ToString.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Saves each DG row that has both a number and an account code in column 2. For each row it
    ''' settles the number, creates or reloads the Stock_F and ACC_D records keyed by the UUID in
    ''' column 20's Tag, builds entries in DG2 and writes both records by that UUID.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        With DG
            ' Returns with Ok False when Check_Sync(True) returns True, so Sub_Exit keeps the form
            ' open and nothing is written.
            If Check_Sync(True) Then Ok = False : Exit Sub
            Open_Net()
            Me.Cursor = Cursors.WaitCursor
            Dim Stocks As String, SolPay As Double, Rmoney As String, Version As Integer, NumB As Integer, AccNumB As Integer
            Dim NumC As Integer, Acc As Integer, Acc1 As String, Acc2 As String
            ' RMoney is nine 0 characters plus one for RMoney10, giving 0000000001 when it is
            ' checked.
            Rmoney = "000000000"
            If RMoney10.Checked Then Rmoney += "1" Else Rmoney += "0"
            For Row As Integer = 0 To .RowCount - 1
                ' A row with an account but no number first gets the next number from
                ' Read_NumB_StockF.
                If .Item(0, Row).Value = "" And .Item(2, Row).Value <> "" Then
                    Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, .Item(0, Row).Value)
                End If
                If .Item(0, Row).Value <> "" And .Item(2, Row).Value <> "" Then
                    Is_Older(.Item(0, Row).Value, Val(.Item(20, Row).Value))
                    If Not Ok Then
                        ' Unlike Check_Wafa, a taken number gets its letter suffix here without
                        ' asking.
                        Dim K As Byte = Asc("@"c)
                        Dim XC As Boolean = True
                        Do While XC
                            K += 1
                            Is_Older(.Item(0, Row).Value & Chr(K), Val(.Item(20, Row).Value))
                            If Ok Then XC = False
                        Loop
                        .Item(0, Row).Value &= Chr(K)
                    End If
                    ' Column 20's Tag holds the record UUID and its Value the version; 0 means the
                    ' row has no saved record yet.
                    Stocks = .Item(20, Row).Tag : Version = Val(.Item(20, Row).Value) : NumC = 0 : SolPay = 0 : Acc = 0
                    ' History_Check 109 runs for every saved row, 108 also for new rows, and
                    ' Close_History ends each row's history after both table writes.
                    Last_UUID_History = Stocks : History_Check(109, .Item(0, Row).Value, Hor_Rec.Shortcut2, .Item(3, Row).Value & " - " & Val(.Item(12, Row).Value) & " " & SMoney.Text)
                    ' For a row saved before, the stored NumB, NumRec and SolPay are read, and
                    ' RemoveItemsAndAccountsBalance's result replaces SolPay before this row's
                    ' amount is added again.
                    If Version <> 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Stocks & "'", "Stock_F", DS)
                        NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
                        NumC = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
                        SolPay = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
                        SolPay = RemoveItemsAndAccountsBalance(Stocks, AccNumB, SolPay, False)
                        ' Column 21 holds the number saved last time; when it differs from the
                        ' current one, ACC_E rows for this document are updated with the new
                        ' number.
                        If .Item(21, Row).Value <> .Item(0, Row).Value And .Item(21, Row).Value <> "" Then
                            DataUpDate("ACC_E", "[SNumDoc] = '" & SqlText(.Item(0, Row).Value) & "'", " Where [Type] = 0 And NumDoc = '" &
                                       Stocks & "'", .Item(21, Row).Value, NoInv, 0, False)
                        End If
                    End If
                    ' A new row gets a number sequence and an empty Stock_F record through
                    ' Add_Empty_Rec, whose result becomes the version; Stocks, passed in, is the
                    ' UUID the later writes target.
                    If Version = 0 Then
                        Read_NumB_StockF(CodeInv, NoInv, Hor_Rec.NumInv, Hor_Rec.SInvQty, NumB, "")
                        History_Check(108, .Item(0, Row).Value, Hor_Rec.Shortcut2, .Item(3, Row).Value & " - " & Val(.Item(12, Row).Value) & " " & SMoney.Text)
                        Version = Add_Empty_Rec(13, "Stock_F", CodeInv, .Item(0, Row).Value, NoInv, Stocks)
                    End If
                    ' An ACC_D record is added when none is linked yet (NumC 0) or AccNumB is -1.
                    If NumC = 0 Or AccNumB = -1 Then
                        Read_NumB_ACC_D(13, "", "", "", AccNumB, 0, "") : NumC = Add_Empty_Rec(25, "ACC_D", 13, .Item(0, Row).Value, NoInv, Stocks)
                    End If
                    Acc1 = "" : Acc2 = "" : TDate.Value = Now.Date
                    ' ACombo1 item 0 in column 14, or a number there, puts the whole net from
                    ' column 12 into column 13. Items 7 to 10 set PayTime to 28, 45, 60 or 90.
                    If .Item(14, Row).Value = ACombo1.Items(0) Or Val(.Item(14, Row).Value) <> 0 Then
                        .Item(13, Row).Value = .Item(12, Row).Value
                    Else
                        If .Item(14, Row).Value = ACombo1.Items(7) Then
                            Acc = 28
                        ElseIf .Item(14, Row).Value = ACombo1.Items(8) Then
                            Acc = 45
                        ElseIf .Item(14, Row).Value = ACombo1.Items(9) Then
                            Acc = 60
                        ElseIf .Item(14, Row).Value = ACombo1.Items(10) Then
                            Acc = 90
                        End If
                    End If
                    ' A number in column 14 is read as an ACC_A code, and that account's code and
                    ' name become Acc1 and Acc2 for the entries.
                    If Val(.Item(14, Row).Value) <> 0 Then
                        If DatabaseType = 1 Then
                            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(.Item(14, Row).Value) & "' And " &
                                                "[NoName] = False", "ACC_A", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(.Item(14, Row).Value) & "' And " &
                                                "[NoName] = 'False'", "ACC_A", DS)
                        End If
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            Acc1 = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            Acc2 = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        End If
                        DS.Tables("ACC_A").Clear()
                    End If
                    ' Column 13 is zeroed when the row's own account equals Acc1 or Hor_Rec.Code4.
                    If .Item(2, Row).Value = Acc1 Or .Item(2, Row).Value = Hor_Rec.Code4 Then .Item(13, Row).Value = 0
                    ' SolPay adds column 13 to the earlier value; a new row starts from 0.
                    SolPay = SolPay + Val(.Item(13, Row).Value)
                    If .Item(1, Row).Value = "" Then .Item(1, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                    ' TDate is reused as a date holder here, so the row's date reaches
                    ' Ins_To_Hor_Flex and the writes as a Date.
                    TDate.Value = .Item(1, Row).Value
                    If Hor_Rec.Check(6) Then
                        ' In this single-line If both assignments depend on the test: an empty
                        ' column 17 takes both default account fields, otherwise column 18 stays
                        ' as it is.
                        If .Item(17, Row).Value = "" Then .Item(17, Row).Value = Code1 : .Item(18, Row).Value = Name1
                        Hor_Rec.Code1 = .Item(17, Row).Value : Hor_Rec.Name1 = .Item(18, Row).Value
                        Ins_To_Hor_Flex(DG2, Hor_Rec, CodeInv, Audit.Checked, Val(.Item(22, Row).Value), Val(.Item(9, Row).Value),
                                        Val(.Item(11, Row).Value), Val(.Item(8, Row).Value), Val(.Item(13, Row).Value),
                                        .Item(2, Row).Value, .Item(3, Row).Value, .Item(4, Row).Value, .Item(5, Row).Value,
                                        Acc1, Acc2, SMoney.Text, Val(SolM.Text), TDate.Value, .Item(0, Row).Value, Stocks, Hor_Rec.Check(8))
                    End If
                    ' SumNumbers(2) turns the DG2 entries into Maden, Daen and Betwen for the
                    ' ACC_D write; NumP is reset to 1 before the entries are saved.
                    SumNumbers(2) : NumP = 1
                    For A As Integer = 0 To DG2.RowCount - 1
                        ' Entries without a date take the row's date. Column 11 is set to Stocks
                        ' when column 10 has text and cleared otherwise.
                        If DG2.Item(9, A).Value = "" And DG2.Item(2, A).Value <> "" Then DG2.Item(9, A).Value = Format(TDate.Value, "dd/MM/yyyy")
                        If Trim(DG2.Item(10, A).Value) = "" Then DG2.Item(11, A).Value = ""
                        If Trim(DG2.Item(10, A).Value) <> "" Then DG2.Item(11, A).Value = Stocks
                        Save_Accounts_To_Vouchers(Val(DG2.Item(0, A).Value), Val(DG2.Item(1, A).Value), DG2.Item(2, A).Value, DG2.Item(3, A).Value,
                                               DG2.Item(4, A).Value, DG2.Item(5, A).Value, DG2.Item(6, A).Value, DG2.Item(7, A).Value,
                                               Val(DG2.Item(8, A).Value), DG2.Item(13, A).Value, NoInv, CodeInv, DG2.Item(10, A).Value,
                                               DG2.Item(11, A).Value, 0, DG2.Item(9, A).Value, Stocks, .Item(0, Row).Value,
                                               NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 13)
                    Next
                    ' Writes the ACC_D header for this document, with the DG2 totals and the
                    ' version, by the UUID in Stocks.
                    DataUpDate("ACC_D", "[NumRec] = '" & SqlText(.Item(0, Row).Value) & "', [Date] = '" & Format(TDate.Value, S_Date) & "', " &
                                "[NumB] = " & AccNumB & ", [Code] = 13, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" &
                                Hor_Rec.Shortcut2 & "', [NumInv] = " & Version & ", [Maden] = " & Maden & ", " &
                                "[Daen] = " & Daen & ", [Betwen] = " & Betwen & ", [Money] = '" & SMoney.Text & "', [SolM] = " &
                                Val(SolM.Text) & ", [NameD] = '" & SqlText(TPayE.Text.Trim) & "', [Note] = '" & SqlText(.Item(15, Row).Value) &
                                "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) &
                                ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                               " Where [UUID] = '" & Stocks & "'", .Item(0, Row).Value, NoInv, 0, False)
                    ' Writes every Stock_F field from the row's cells and the form's options,
                    ' including the accumulated SolPay and the PayTime chosen above.
                    DataUpDate("Stock_F", "[NumInv] = '" & SqlText(.Item(0, Row).Value) & "', [NumOrder] = '" & SqlText(.Item(19, Row).Value) & "', [Date] = '" &
                               Format(TDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumC & ", " &
                               "[SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Hor_Rec.Shortcut2 &
                               "', [Total] = " & Val(.Item(22, Row).Value) & ", [SolNet] = " & Val(.Item(12, Row).Value) & ", " &
                               "[SolH] = " & Val(.Item(8, Row).Value) & ", [SolOther] = " & Val(.Item(9, Row).Value) & ", " &
                               "[SolD] = " & Val(.Item(13, Row).Value) & ", [SolPay] = " & SolPay & ", [MVAT] = " &
                               Val(.Item(11, Row).Value) & ", [Discount] = " & Val(.Item(7, Row).Value) & ", [Payment] = " &
                               Val(.Item(10, Row).Value) & ", [Money] = '" & SMoney.Text & "', [RMoney] = '" & Rmoney &
                      "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SqlText(.Item(2, Row).Value) & "', [Name] = '" &
                      SqlText(.Item(3, Row).Value) & "', [CCode] = '" & SqlText(.Item(4, Row).Value) & "', [Customer] = '" &
                      SqlText(.Item(5, Row).Value) & "', [TPay] = '" & Convert_TPay(.Item(14, Row).Value, "A") & "', [TPayE] = '" &
                      SqlText(TPayE.Text.Trim) & "', [PayTime] = " & Acc & ", [Note] = '" & SqlText(.Item(15, Row).Value) & "', " &
                      "[SalesMan] = '" & SqlText(.Item(16, Row).Value) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", " &
                      "[SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", " &
                      "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                               " Where [UUID] = '" & Stocks & "'", .Item(0, Row).Value, NoInv, 0, False)
                    Close_History()
                    ' The row now carries its UUID, version and saved number, so the next save
                    ' updates this record and can detect a renumbering.
                    .Item(20, Row).Tag = Stocks : .Item(20, Row).Value = Version : .Item(21, Row).Value = .Item(0, Row).Value
                End If
            Next
            Close_Net()
            Me.Cursor = Cursors.Default
            DS.Clear() : IsChanged = False : Is_Save(31) = True
            Majed()
        End With
    End Sub
    ''' <summary>
    ''' Refreshes which controls are available: CmdSave only when something changed and New_Edit(31)
    ''' allows it. Audit and RMoney10 follow Hor_Rec only when Users_CheckL(0) is False.
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then
            CmdSave.Enabled = New_Edit(31)
        Else
            CmdSave.Enabled = False
        End If
        SP.Visible = Users_CheckL(126)
        MVAT.Visible = Hor_Rec.Check(11)
        TPayE.Enabled = Users_CheckL(130)
        CmdPrint.Enabled = Users_CheckL(125)
        If Not Users_CheckL(0) Then
            Audit.Enabled = Hor_Rec.Check(4)
            RMoney10.Enabled = Hor_Rec.Check(1)
        End If
    End Sub
    ''' <summary>
    ''' Index 1 recomputes every DG row and the Qty, Total and MVAT boxes; any other index totals
    ''' DG2 into Maden, Daen and Betwen. Col defaults to 0, so SumNumbers(1) runs every step.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, Optional ByVal Col As Integer = Nothing)
        On Error Resume Next
        If Index = 1 Then
            Qty.Text = 0 : Total.Text = 0 : MVAT.Text = 0
            With DG
                If .RowCount > 0 Then
                    For Row As Integer = 0 To .RowCount - 1
                        ' Column 10 is a percentage rate applied to column 6. With Audit checked,
                        ' column 6 excludes VAT: 100 at 15 gives 15. Unchecked, it includes VAT:
                        ' 115 at 15 gives 115 - 115 / 1.15 = 15. A zero rate leaves column 11 as
                        ' entered.
                        If Audit.Checked And Val(.Item(10, Row).Value) <> 0 Then
                            .Item(11, Row).Value = Math.Round(Val(.Item(6, Row).Value) * Val(.Item(10, Row).Value) / 100, Users_Digits)
                        ElseIf Not Audit.Checked And Val(.Item(10, Row).Value) <> 0 Then
                            .Item(11, Row).Value = Math.Round(Val(.Item(6, Row).Value) - Val(.Item(6, Row).Value) / (1 + Val(.Item(10, Row).Value) / 100), Users_Digits)
                        End If
                        ' Column 22 is the base without VAT, 100 in both examples above.
                        If Audit.Checked Then
                            .Item(22, Row).Value = Math.Round(Val(.Item(6, Row).Value), Users_Digits)
                        Else
                            .Item(22, Row).Value = Math.Round(Val(.Item(6, Row).Value) - Val(.Item(11, Row).Value), Users_Digits)
                        End If
                        ' Column 7 is a discount percentage of column 22, stored in column 8: 10
                        ' on 100 gives 10. A zero percentage leaves column 8 as it was.
                        If Val(.Item(7, Row).Value) <> 0 Then .Item(8, Row).Value =
                                    Math.Round(Val(.Item(22, Row).Value) * Val(.Item(7, Row).Value) / 100, Users_Digits)
                        ' Rescales VAT to the discounted base, plus expenses when
                        ' Hor_Rec.Check(8). For example, base 100, VAT 15 and discount 10 give 15
                        ' * 90 / 100 = 13.5. The guard on column 22 avoids dividing by zero.
                        ' Passing Col 11 skips this step and the zeroing below. A zero rate keeps
                        ' the VAT as entered.
                        If Col <> 11 And Val(.Item(10, Row).Value) <> 0 And Val(.Item(22, Row).Value) <> 0 And Not Hor_Rec.Check(13) And Hor_Rec.Check(8) Then
                            .Item(11, Row).Value = Math.Round((Val(.Item(22, Row).Value) - Val(.Item(8, Row).Value) + Val(.Item(9, Row).Value)) *
                                Val(.Item(11, Row).Value) / Val(.Item(22, Row).Value), Users_Digits)
                        ElseIf Col <> 11 And Val(.Item(10, Row).Value) <> 0 And Val(.Item(22, Row).Value) <> 0 And Not Hor_Rec.Check(13) And Not Hor_Rec.Check(8) Then
                            .Item(11, Row).Value = Math.Round((Val(.Item(22, Row).Value) - Val(.Item(8, Row).Value)) *
                                Val(.Item(11, Row).Value) / Val(.Item(22, Row).Value), Users_Digits)
                        End If
                        ' Unless Col is 11, column 11 is zeroed when Hor_Rec.Check(11) is off, so
                        ' VAT then adds nothing to the net.
                        If Col <> 11 And Not Hor_Rec.Check(11) Then .Item(11, Row).Value = 0
                        ' Net column 12 = base + VAT - discount, plus column 9 when
                        ' Hor_Rec.Check(8): 100 + 13.5 - 10 = 103.5.
                        If Hor_Rec.Check(8) Then .Item(12, Row).Value =
                                Math.Round(Val(.Item(22, Row).Value) + Val(.Item(11, Row).Value) - Val(.Item(8, Row).Value) + Val(.Item(9, Row).Value), Users_Digits) Else _
                                .Item(12, Row).Value = Math.Round(Val(.Item(22, Row).Value) + Val(.Item(11, Row).Value) - Val(.Item(8, Row).Value), Users_Digits)
                        ' With ACombo1 item 0 in column 14, column 13 follows the net.
                        If .Item(14, Row).Value = ACombo1.Items(0) Then .Item(13, Row).Value = .Item(12, Row).Value
                        ' Qty counts rows with an account code, while MVAT and Total add up every
                        ' row, including those without one.
                        If .Item(2, Row).Value <> "" Then Qty.Text = Val(Qty.Text) + 1
                        MVAT.Text = Val(MVAT.Text) + Val(.Item(11, Row).Value)
                        Total.Text = Val(Total.Text) + Val(.Item(12, Row).Value)
                        ' Row headers are renumbered from 1 on each pass, so they stay in order
                        ' after F8 deletes a row.
                        .Rows(Row).HeaderCell.Value = (Row + 1).ToString
                    Next
                    MVAT.Text = Math.Round(Val(MVAT.Text), Users_Digits) : Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                End If
            End With
        Else
            ' Each DG2 row with column 2 set is converted by a rate: SolM when column 7 is empty
            ' or equals SMoney.Text, otherwise the row's own column 8.
            Dim XC As Double = 0
            Maden = 0 : Daen = 0 : Betwen = 0
            ' An empty or zero SolM is set to 1, which keeps the divisions below from dividing by
            ' zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            If DG2.RowCount > 0 Then
                For Row As Integer = 0 To DG2.RowCount - 1
                    If DG2.Item(2, Row).Value <> "" Then
                        If DG2.Item(7, Row).Value = "" Or DG2.Item(2, Row).Value = "" Or DG2.Item(7, Row).Value = SMoney.Text Then
                            XC = Val(SolM.Text)
                        Else
                            XC = Val(DG2.Item(8, Row).Value)
                        End If
                        ' Users_Check(33) chooses whether rates multiply or divide, and the sums
                        ' are brought back by SolM the opposite way. Dividing, amount 50 at rate 2
                        ' with SolM 4 gives 50 / 2 * 4 = 100.
                        If Users_Check(33) Then
                            Maden = Maden + (Val(DG2.Item(0, Row).Value) * XC)
                            Daen = Daen + (Val(DG2.Item(1, Row).Value) * XC)
                        Else
                            Maden = Maden + (Val(DG2.Item(0, Row).Value) / XC)
                            Daen = Daen + (Val(DG2.Item(1, Row).Value) / XC)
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
                Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the shared Footer and Header texts from the totals and the form title before
    ''' ClassPrinterE prints DG.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        Footer = TInvoices10(15) & " : " & Qty.Text & "    " & TInvoices10(38) & " : " & Total.Text
        Header = "* " & Me.Text & " *"
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' With unsaved changes and Users_Check(3), asks Yes/No/Cancel: Cancel (2) keeps the form open,
    ''' Yes (6) saves, No closes without saving. Without them the form closes at once.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Answer = 2 Then Exit Sub
            ' Ok is set True before the optional save, so No closes and only a save that sets Ok
            ' False keeps the form open.
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If Answer = 6 Then S_Save()
            Me.Cursor = Cursors.Default : SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True : Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' SExit is reset so Sub_Exit decides again, even after an earlier approval.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False : Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while CmdSave is enabled; F12 runs the exit button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then CmdSave.PerformClick() Else If e.KeyCode = Keys.F12 Then CmdExit.PerformClick()
    End Sub
    ''' <summary>
    ''' Any close runs Sub_Exit unless it already approved. Its own Me.Close re-enters here with
    ''' SExit True and goes through.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Majed runs only on the first change, when CmdSave can become enabled.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then IsChanged = True : Majed()
    End Sub
    ''' <summary>
    ''' Recalculates because Audit changes how column 11 and column 22 are derived from column 6.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If dano Then SumNumbers(1)
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' The previous SolM is kept in MSolM before SolM takes the LSolM value at SMoney's new
        ' index.
        MSolM = Val(SolM.Text) : LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub
    ''' <summary>
    ''' Enter commits and moves to the column CCell returns; -1 moves to CCell(DG, -1) in the next
    ''' row and copies the previous row's date into an empty date. Up and Down commit, then move
    ''' with SendKeys; Escape drops the text.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up : PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown but without Up and Down, so arrow keys stay
    ''' with the list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling; arrow keys stay with TDate and change its value.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' F2 edits keeping the text, F3 copies the value from the row above, F4 opens the column's
    ''' editor or picker, F8 deletes the current row, and Enter moves like the editors do.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = DG.Item(1, DG.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                ' Row 0 is passed, but bDoNotEdit is False here, so the picker fills the current
                ' row.
                Activation_FrmAL01(1, DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01(1, "", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 14 Then
                Activation_Item(1)
                ACombo1.Text = DG.Item(14, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 17 Then
                Activation_FrmAL01(3, DG.Item(17, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 18 Then
                Activation_FrmAL01(3, "", DG.Item(18, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 recalculates without rescaling column 11 and marks the form changed.
                DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers(1, 11) : SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress keeps DG's own Enter move from running as well as the move
                ' below.
                e.SuppressKeyPress = True : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" Then DG.Item(1, DG.CurrentRow.Index).Value = DG.Item(1, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors F4 in DG_KeyDown for the same columns, with no permission checks of its own.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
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
            Activation_Item(1)
            ACombo1.Text = DG.Item(14, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 17 Then
            Activation_FrmAL01(3, DG.Item(17, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 18 Then
            Activation_FrmAL01(3, "", DG.Item(18, DG.CurrentRow.Index).Value, 0)
        End If
    End Sub
    ''' <summary>
    ''' A click while an editor is open commits it to its own cell, LastCol/LastRow, not to the
    ''' clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every typed character reaches pEditGrid, which opens the column's editor and replays the
        ' key into it.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Color1 and Color2 hold three 3-digit parts at offsets 0, 5 and 10, so 255, 240, 200 gives
    ''' red 255, green 240, blue 200. Both are set again on each formatted cell.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object,
                                  ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(Hor_Rec.Color1.Substring(0, 3), Hor_Rec.Color1.Substring(5, 3), Hor_Rec.Color1.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Hor_Rec.Color2.Substring(0, 3), Hor_Rec.Color2.Substring(5, 3), Hor_Rec.Color2.Substring(10, 3))
    End Sub
    ''' <summary>
    ''' A right click makes the clicked cell current. Over a filled account (columns 2/3 or 17/18)
    ''' or any other column, it sets MenuType and the menu texts, shows PopMnu, and then stores that
    ''' account's code in tCode and its UUID in T_UUID for the menu actions.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Hit As DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        If e.Button = Windows.Forms.MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then DG.CurrentCell = DG.Item(Hit.ColumnIndex, Hit.RowIndex)
        ' Columns 3 and 18 test the code columns 2 and 17, so an account without a code shows no
        ' menu.
        If DG.CurrentCell.ColumnIndex = 2 Or DG.CurrentCell.ColumnIndex = 3 Then
            If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 17 Or DG.CurrentCell.ColumnIndex = 18 Then
            If DG.Item(17, DG.CurrentRow.Index).Value = "" Then Exit Sub
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If DG.CurrentCell.ColumnIndex = 2 Or DG.CurrentCell.ColumnIndex = 3 Then
                If Hor_Rec.TableType = 0 Then
                    MenuType = 0
                    EditAC.Enabled = Users_CheckL(2)
                    EditAC.Text = TInvoices10(41)
                    MoveAC.Text = TInvoices10(42)
                ElseIf Hor_Rec.TableType = 1 Then
                    MenuType = 1
                    EditAC.Enabled = Users_EmpChk(52)
                    EditAC.Text = TInvoices10(43)
                    MoveAC.Text = TInvoices10(44)
                ElseIf Hor_Rec.TableType = 2 Then
                    MenuType = 2
                    EditAC.Enabled = Users_EmpChk(62)
                    EditAC.Text = TInvoices10(45)
                    MoveAC.Text = TInvoices10(46)
                End If
            Else
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TInvoices10(41)
                MoveAC.Text = TInvoices10(42)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DG.CurrentCell.ColumnIndex = 2 Or DG.CurrentCell.ColumnIndex = 3 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(2, DG.CurrentRow.Index).Value) & "'",
                    "ACC_A", DS) : tCode = DG.Item(2, DG.CurrentRow.Index).Value
            ElseIf DG.CurrentCell.ColumnIndex = 17 Or DG.CurrentCell.ColumnIndex = 18 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(17, DG.CurrentRow.Index).Value) & "'",
                    "ACC_A", DS) : tCode = DG.Item(17, DG.CurrentRow.Index).Value
            End If
            ' T_UUID is cleared first, so an account code not found in ACC_A leaves it empty.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Opens the account edit form for MenuType, setting New_Edit, GSearch and Is_Save in slot 0, 4
    ''' or 5 beforehand; Users_Check(10) chooses modeless Show over modal ShowDialog.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim FrmEA As New FrmANE01
            New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False
            If Users_Check(10) Then FrmEA.Show(Me) Else FrmEA.ShowDialog(Me)
        ElseIf MenuType = 1 Then
            Dim FrmEA As New FrmANE02
            New_Edit(4) = Users_EmpChk(52) : GSearch(1) = "" : Is_Save(4) = False
            If Users_Check(10) Then FrmEA.Show(Me) Else FrmEA.ShowDialog(Me)
        ElseIf MenuType = 2 Then
            Dim FrmEA As New FrmANE03
            New_Edit(5) = Users_EmpChk(62) : GSearch(2) = "" : Is_Save(5) = False
            If Users_Check(10) Then FrmEA.Show(Me) Else FrmEA.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmAAE11, modeless when Users_Check(10) holds, otherwise modal.
    ''' </summary>
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim FrmSP As New FrmAAE11
        If Users_Check(10) Then FrmSP.Show(Me) Else FrmSP.ShowDialog(Me)
    End Sub
End Class
